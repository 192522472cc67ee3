' Builds a sales PrintDocument: it selects the configured printer, applies the left, top and right
' margins from the print settings, prints without a progress dialog, and attaches the page-drawing
' and end-of-print handlers, which run only when the caller prints the returned document.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class Cls_Print
#Region "pos print for 3 inch"
    'Pos Print for 3 inch
#Region "Print_Thermal_1"
    Private Function Sales_WinPrint_Job_12() As PrintDocument

        Dim objPrintDocument1 As New PrintDocument()

        More_Page_Sno = 0

        ' An empty name leaves the system default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then objPrintDocument1.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name

        Dim R As RectangleF = Printable_Area(objPrintDocument1)

        Dim bmp As New System.Drawing.Bitmap(CInt(Floor(R.Width)), CInt(Floor(R.Height)))

        Dim g As Graphics = Graphics.FromImage(bmp)

        Dim printArea As New Rectangle(CInt(R.X), CInt(R.Y), CInt(R.Width), CInt(R.Height))

        Dim SaveArea As New Rectangle(CInt(R.X), CInt(R.Y), CInt(R.Width), CInt(R.Height))

        Dim PageSettings As New PageSettings

        ' Margins are in hundredths of an inch, and the bottom margin keeps its default.
        objPrintDocument1.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        objPrintDocument1.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        objPrintDocument1.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        ' StandardPrintController prints without the status dialog that the default controller
        ' shows.
        objPrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController

        ' Drawing coordinates in the PrintPage handler then start at the top-left margin instead
        ' of the page corner.
        objPrintDocument1.OriginAtMargins = True

        g.Dispose()
        bmp.Dispose()
        AddHandler objPrintDocument1.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_12

        ' EndPrint fires once, after the last PrintPage call.
        AddHandler objPrintDocument1.EndPrint, AddressOf Save_PrintPage_Sales

        Return objPrintDocument1

    End Function
#End Region

#End Region
End Class
