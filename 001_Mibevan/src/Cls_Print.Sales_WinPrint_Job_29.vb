' Builds an unstarted PrintDocument for a sales job, taking printer name, margins and orientation
' from Sales_Print_Ini, and wires a page-drawing handler plus an end-of-print handler before
' returning it.
Imports System.Drawing.Printing

Partial Public Class Cls_Print

    Private Function Sales_WinPrint_Job_29() As System.Drawing.Printing.PrintDocument

        Dim WinPrint As New System.Drawing.Printing.PrintDocument
        ' Reset to zero each time a new document is built.
        More_Page_Sno = 0
        ' An empty name leaves the system's default printer in place.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            WinPrint.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If
        ' Measured after the printer name is set, so it reflects the chosen printer.
        Dim pr As RectangleF = Printable_Area(WinPrint)

        Dim raw_printer As New Bitmap(Convert.ToInt32(Math.Floor(pr.Width)), Convert.ToInt32(Math.Floor(pr.Height)))
        Dim g As Graphics = Graphics.FromImage(raw_printer)
        g.Dispose()
        raw_printer.Dispose()
        Dim source As New Rectangle(CInt(pr.X), CInt(pr.Y), CInt(pr.Width), CInt(pr.Height))
        Dim destinationRect As New Rectangle(CInt(pr.X), CInt(pr.Y), CInt(pr.Width), CInt(pr.Height))

        Dim PgSet As New System.Drawing.Printing.PageSettings
        WinPrint.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        WinPrint.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        WinPrint.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without the usual progress dialog.
        WinPrint.PrintController = New System.Drawing.Printing.StandardPrintController
        WinPrint.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        ' Page drawing coordinates then start at the margins.
        WinPrint.OriginAtMargins = True

        AddHandler WinPrint.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_29
        ' EndPrint is raised once, after the last page.
        AddHandler WinPrint.EndPrint, AddressOf Save_PrintPage_Sales
        Return WinPrint

    End Function
End Class
