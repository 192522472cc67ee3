' Builds the delivery-note PrintDocument from the shared SalesDn_Print_Ini settings. For roll
' paper, the page handler is first run once on an off-screen bitmap, and the paper is then sized
' from Document_Width and PC_Height. The same handler is then attached for the real print.
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class Cls_Print


#Region "Sales DeliveryNote"
    Private Function Sales_DeliveryNote_WinPrint_Job_03() As PrintDocument
        Dim pd As System.Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument()

        ' An empty name leaves the system default printer selected.
        If Not ModPrintVariables.SalesDn_Print_Ini.Printer_Name = String.Empty Then
            pd.PrinterSettings.PrinterName = ModPrintVariables.SalesDn_Print_Ini.Printer_Name
        End If

        Dim defaultPageSettings As Drawing.Printing.PageSettings = pd.DefaultPageSettings

        Dim printableArea As Drawing.RectangleF = Printable_Area(pd)

        ' Floor keeps the bitmap inside the printable area. A zero width or height makes the
        ' Bitmap constructor throw.
        Dim bm As System.Drawing.Bitmap = New System.Drawing.Bitmap(Convert.ToInt32(Floor(printableArea.Width)), Convert.ToInt32(Floor(printableArea.Height)))
        Dim gfx As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bm)

        Dim marginBounds As Rectangle = New Rectangle(CInt(printableArea.X), CInt(printableArea.Y), CInt(printableArea.Width), CInt(printableArea.Height))
        Dim pageBounds As Drawing.Rectangle = New Rectangle(CInt(printableArea.X), CInt(printableArea.Y), CInt(printableArea.Width), CInt(printableArea.Height))
        Dim pageSettings As System.Drawing.Printing.PageSettings = New System.Drawing.Printing.PageSettings()

        pd.DefaultPageSettings.Margins.Left = ModPrintVariables.SalesDn_Print_Ini.Margin_left
        pd.DefaultPageSettings.Margins.Top = ModPrintVariables.SalesDn_Print_Ini.Margin_Top
        pd.DefaultPageSettings.Margins.Right = ModPrintVariables.SalesDn_Print_Ini.Margin_Right

        ' Suppresses the progress dialog that the default print controller shows.
        pd.PrintController = New System.Drawing.Printing.StandardPrintController()
        pd.OriginAtMargins = True

        If ModPrintVariables.SalesDn_Print_Ini.RollSheet Then

            ' A zero width falls back to the paper width and is written back to the shared
            ' settings, so later jobs keep it.
            If ModPrintVariables.SalesDn_Print_Ini.Document_Width = 0 Then
                ModPrintVariables.SalesDn_Print_Ini.Document_Width = pd.DefaultPageSettings.PaperSize.Width
            End If

            ' This dry run draws onto the bitmap's graphics instead of a printer page.
            Print_PrintPage_Sales_DeliveryNote_WinPrint_Job_03(pd, New System.Drawing.Printing.PrintPageEventArgs(gfx, marginBounds, pageBounds, pageSettings))
            ' Set after the dry run, so it uses PC_Height as it stands once the handler has drawn.
            pd.DefaultPageSettings.PaperSize = New Printing.PaperSize("Custom Paper Size", ModPrintVariables.SalesDn_Print_Ini.Document_Width, CInt(PC_Height))
        End If
        gfx.Dispose()
        bm.Dispose()

        ' The caller's Print call raises PrintPage, which runs this same handler for each printed
        ' page.
        AddHandler pd.PrintPage, AddressOf Print_PrintPage_Sales_DeliveryNote_WinPrint_Job_03
        Return pd
    End Function


#End Region


End Class
