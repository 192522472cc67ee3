' Builds a ready-to-print sales document: it applies the printer name, margins and orientation
' from Sales_Print_Ini, resets the shared page counter, and attaches the per-page and end-of-print
' handlers before returning it to the caller to print.
Imports Newtonsoft.Json
Imports Relax_Support
Partial Public Class Cls_Print

#Region "Sales WinPrint"




    Private Function Sales_WinPrint_Job_26() As System.Drawing.Printing.PrintDocument

        Dim Print_Document As New System.Drawing.Printing.PrintDocument


        ' Shared counter is reset here so each new job starts counting pages from zero.
        More_Page_Sno = 0


        ' An empty name leaves the system default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            Print_Document.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If


        Dim PageBounds As RectangleF = Printable_Area(Print_Document)


        Dim bit As New Bitmap(CInt(Math.Floor(PageBounds.Width)), CInt(Math.Floor(PageBounds.Height)))
        Dim g As Graphics = Graphics.FromImage(bit)


        Dim RCT_PrintableArea As New Rectangle(CInt(PageBounds.X), CInt(PageBounds.Y), CInt(PageBounds.Width), CInt(PageBounds.Height))
        Dim RCT_LogicalPageSize As New Rectangle(CInt(PageBounds.X), CInt(PageBounds.Y), CInt(PageBounds.Width), CInt(PageBounds.Height))
        Dim pagesetting As New System.Drawing.Printing.PageSettings


        Print_Document.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Print_Document.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Print_Document.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        Print_Document.PrintController = New System.Drawing.Printing.StandardPrintController

        Print_Document.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape

        ' Handler drawing coordinates then start at the margin corner, so the margins above shift
        ' all output.
        Print_Document.OriginAtMargins = True

        g.Dispose()
        bit.Dispose()
        ' Handlers are attached to a freshly created document, so repeated calls never stack
        ' duplicates.
        AddHandler Print_Document.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_26
        AddHandler Print_Document.EndPrint, AddressOf Save_PrintPage_Sales

        Return Print_Document

    End Function


#End Region

End Class
