' Builds a PrintDocument for a tax invoice job without printing it. It resets the shared
' More_Page_Sno counter, selects the configured printer, applies margins from TaxInvoice_Print_Ini
' and attaches the page-drawing handler. The caller prints the returned document, after which
' Print_PrintPage_TaxInvoice_WinPrint_Job_01 runs for each page.
Imports System.Drawing.Printing
Imports RawPrint
Imports System.Math

Partial Public Class Cls_Print

    Private Function TaxInvoice_WinPrint_Job_01() As Drawing.Printing.PrintDocument
        Dim ThisPrintDocument As New Drawing.Printing.PrintDocument()
        More_Page_Sno = 0
        ' An empty Printer_Name leaves the system default printer selected.
        If Not TaxInvoice_Print_Ini.Printer_Name = String.Empty Then
            ThisPrintDocument.PrinterSettings.PrinterName = TaxInvoice_Print_Ini.Printer_Name
        End If
        ' This must follow the printer selection because the printable area depends on which
        ' printer is chosen.
        Dim ThisPrintDocument_PrintableArea As RectangleF = Printable_Area(ThisPrintDocument)
        ' Floor drops fractional units, so a width of 827.6 becomes 827.
        Dim ThisPrintDocument_Bitmap = New Bitmap(CInt(Floor(ThisPrintDocument_PrintableArea.Width)), CInt(Floor(ThisPrintDocument_PrintableArea.Height)))
        Dim ThisPrintDocument_Graphics As Graphics = Graphics.FromImage(ThisPrintDocument_Bitmap)
        ThisPrintDocument_Graphics.Dispose()
        ThisPrintDocument_Bitmap.Dispose()
        Dim ThisPrintDocument_PageBounds As New Rectangle(ThisPrintDocument_PrintableArea.X, ThisPrintDocument_PrintableArea.Y, ThisPrintDocument_PrintableArea.Width, ThisPrintDocument_PrintableArea.Height)
        Dim ThisPrintDocument_ClipBounds As New Rectangle(ThisPrintDocument_PrintableArea.X, ThisPrintDocument_PrintableArea.Y, ThisPrintDocument_PrintableArea.Width, ThisPrintDocument_PrintableArea.Height)
        Dim ThisPrintDocument_PageSettings As New Drawing.Printing.PageSettings()


        ThisPrintDocument.DefaultPageSettings.Margins.Left = TaxInvoice_Print_Ini.Margin_left
        ThisPrintDocument.DefaultPageSettings.Margins.Top = TaxInvoice_Print_Ini.Margin_Top
        ThisPrintDocument.DefaultPageSettings.Margins.Right = TaxInvoice_Print_Ini.Margin_Right
        ' StandardPrintController prints without showing the default progress dialog.
        ThisPrintDocument.PrintController = New StandardPrintController()
        ' Drawing coordinates in the handler start at the left and top margins.
        ThisPrintDocument.OriginAtMargins = True
        AddHandler ThisPrintDocument.PrintPage, AddressOf Print_PrintPage_TaxInvoice_WinPrint_Job_01
        Return ThisPrintDocument
    End Function

End Class
