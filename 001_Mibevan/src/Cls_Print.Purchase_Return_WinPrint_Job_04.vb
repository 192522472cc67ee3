' Builds a landscape PrintDocument for a purchase return, taking printer name and margins from
' PurchaseRet_Print_Ini, and returns it without printing. The shared page totals are zeroed first,
' and drawing is left to Print_PrintPage_Purchase_Return_WinPrint_Job_04, which runs once the
' caller invokes Print.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class Cls_Print

    Private Function Purchase_Return_WinPrint_Job_04() As PrintDocument
        Dim WinPrintDoc As New PrintDocument
        ' An empty name keeps the system default printer.
        If PurchaseRet_Print_Ini.Printer_Name <> String.Empty Then
            WinPrintDoc.PrinterSettings.PrinterName = PurchaseRet_Print_Ini.Printer_Name
        End If

        Dim PrintAreaBounds_NoMargin As RectangleF = Printable_Area(WinPrintDoc)
        Dim BitMap As New Bitmap(CInt(Math.Floor(PrintAreaBounds_NoMargin.Width)), CInt(Math.Floor(PrintAreaBounds_NoMargin.Height)))
        Dim g As Graphics = Graphics.FromImage(BitMap)
        Dim PrinterBounds As New Rectangle(CInt(PrintAreaBounds_NoMargin.X),
                               CInt(PrintAreaBounds_NoMargin.Y),
                              CInt(PrintAreaBounds_NoMargin.Width),
                              CInt(PrintAreaBounds_NoMargin.Height))
        Dim rectBounds As New Rectangle(CInt(PrintAreaBounds_NoMargin.X),
                               CInt(PrintAreaBounds_NoMargin.Y),
                              CInt(PrintAreaBounds_NoMargin.Width),
                              CInt(PrintAreaBounds_NoMargin.Height))

        Dim PgSet As New System.Drawing.Printing.PageSettings

        ' These totals are class fields, so they are reset before the document is returned and a
        ' new job does not start from an earlier job's values.
        Page_Tot_Qty = 0
        Page_Tot_FreeQty = 0
        Page_Tot_Dis_Amt = 0
        Page_Tot_Vat_Amt = 0
        Page_Tot_Net_Amt = 0
        Page_Tot_Sal_Amt = 0
        Page_Tot_Taxable_Net_Amt = 0
        Page_Tot_Taxable_Sal_Amt = 0

        WinPrintDoc.DefaultPageSettings.Margins.Left = PurchaseRet_Print_Ini.Margin_left
        WinPrintDoc.DefaultPageSettings.Margins.Top = PurchaseRet_Print_Ini.Margin_Top
        WinPrintDoc.DefaultPageSettings.Margins.Right = PurchaseRet_Print_Ini.Margin_Right
        ' StandardPrintController sends pages without showing a printing status dialog.
        WinPrintDoc.PrintController = New System.Drawing.Printing.StandardPrintController
        ' Drawing coordinates then start at the Left and Top margins set above.
        WinPrintDoc.OriginAtMargins = True
        WinPrintDoc.DefaultPageSettings.Landscape = True


        g.Dispose()
        BitMap.Dispose()
        AddHandler WinPrintDoc.PrintPage, AddressOf Print_PrintPage_Purchase_Return_WinPrint_Job_04
        Return WinPrintDoc
    End Function

End Class
