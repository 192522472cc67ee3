' Builds and returns a configured PrintDocument for the purchase return print job without printing
' it. The printer name and margins come from PurchaseRet_Print_Ini, and the shared page total
' accumulators are reset first. A PrintPage handler is attached, and pages are drawn only when the
' caller calls Print.
Imports System.Data.SqlClient
Imports System.Math
Imports Bpartner.ModPublic
Imports Bpartner.ModPrintVariables
Imports System.Drawing.Printing
Partial Public Class Cls_Print

    '############ Purchase Return - Win Print ( Job - 02 )

    Private Function Purchase_Return_WinPrint_Job_02() As PrintDocument

        Dim PpDoc As New PrintDocument

        ' An empty printer name keeps the system default printer.
        If PurchaseRet_Print_Ini.Printer_Name <> String.Empty Then
            PpDoc.PrinterSettings.PrinterName = PurchaseRet_Print_Ini.Printer_Name
        End If

        Dim PkSize1 As RectangleF = Printable_Area(PpDoc)

        Dim bm As New Bitmap(CInt(Floor(PkSize1.Width)), CInt(Floor(PkSize1.Height)))
        Dim dg As Graphics = Graphics.FromImage(bm)
        Dim source_all As Rectangle = New System.Drawing.Rectangle(PkSize1.X, PkSize1.Y, PkSize1.Width, PkSize1.Height)
        Dim dest_all As Rectangle = New System.Drawing.Rectangle(PkSize1.X, PkSize1.Y, PkSize1.Width, PkSize1.Height)

        Dim ps1 As New PageSettings

        '' Page Total Calculation Variables
        Page_Tot_Qty = 0
        ' These page totals are shared state, so zeroing them here keeps the previous job's totals
        ' out of this one.
        Page_Tot_FreeQty = 0
        Page_Tot_Dis_Amt = 0
        Page_Tot_Vat_Amt = 0
        Page_Tot_Net_Amt = 0
        Page_Tot_Sal_Amt = 0
        Page_Tot_Taxable_Net_Amt = 0
        Page_Tot_Taxable_Sal_Amt = 0

        PpDoc.DefaultPageSettings.Margins.Left = PurchaseRet_Print_Ini.Margin_left
        PpDoc.DefaultPageSettings.Margins.Top = PurchaseRet_Print_Ini.Margin_Top
        PpDoc.DefaultPageSettings.Margins.Right = PurchaseRet_Print_Ini.Margin_Right

        ' StandardPrintController prints without the default status dialog.
        PpDoc.PrintController = New StandardPrintController
        ' The handler's drawing coordinates then start at the margins set above.
        PpDoc.OriginAtMargins = True
        dg.Dispose()
        bm.Dispose()
        AddHandler PpDoc.PrintPage, AddressOf Print_PrintPage_Purchase_Return_WinPrint_Job_02
        Return PpDoc
    End Function


End Class
