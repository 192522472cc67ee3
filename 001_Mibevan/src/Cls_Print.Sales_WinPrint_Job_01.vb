' Builds a sales-receipt PrintDocument using the printer, margins and paper settings in
' Sales_Print_Ini. For roll paper it first runs Print_PrintPage_Sales_WinPrint_Job_01 once on an
' offscreen bitmap, then sets the paper height from PC_Height. The same handler draws the real
' pages, and Save_PrintPage_Sales runs when printing ends.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Imports System.Drawing.Imaging

Partial Public Class Cls_Print



    Private Function Sales_WinPrint_Job_01() As PrintDocument
        Dim doc As New PrintDocument
        ' An empty name leaves the system default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then doc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        Dim Page_Bounds As RectangleF = Printable_Area(doc)
        Dim bmp As New Bitmap(CInt(Math.Floor(Page_Bounds.Width)), CInt(Math.Floor(Page_Bounds.Height)))
        Dim Graph As System.Drawing.Graphics = Graphics.FromImage(bmp)
        Dim Rectangle_01 As Rectangle = New Rectangle(CInt(Page_Bounds.X), CInt(Page_Bounds.Y), CInt(Page_Bounds.Width), CInt(Page_Bounds.Height))
        Dim Rectangle_02 As Rectangle = New Rectangle(CInt(Page_Bounds.X), CInt(Page_Bounds.Y), CInt(Page_Bounds.Width), CInt(Page_Bounds.Height))
        Dim Page_Settings As Drawing.Printing.PageSettings = New PageSettings
        doc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        doc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        doc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' PaperSize uses hundredths of an inch, so 120 * 100 = 12000 gives a 120-inch sheet at the
        ' current width.
        If Sales_Print_Ini.RollSheet = False Then doc.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", doc.DefaultPageSettings.PaperSize.Width, 120 * 100)


        ' Prints without the standard progress dialog.
        doc.PrintController = New StandardPrintController
        doc.OriginAtMargins = True


        If Sales_Print_Ini.RollSheet = True Then
            ' A zero width falls back to the default paper width.
            If Sales_Print_Ini.Document_Width = 0 Then Sales_Print_Ini.Document_Width = doc.DefaultPageSettings.PaperSize.Width
            ' Dry run on bitmap graphics, so nothing reaches the printer.
            Print_PrintPage_Sales_WinPrint_Job_01(doc, New Drawing.Printing.PrintPageEventArgs(Graph, Rectangle_01, Rectangle_02, Page_Settings))
            doc.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height))

        End If

        Graph.Dispose()
        bmp.Dispose()
        ' Handlers are attached only after the dry run.
        AddHandler doc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_01
        AddHandler doc.EndPrint, AddressOf Save_PrintPage_Sales

        Return doc
    End Function


End Class
