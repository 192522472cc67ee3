' Builds and returns a PrintDocument for the sales print job, configured from the Sales_Print_Ini
' settings (printer, left/top/right margins, orientation). Nothing is printed here: the caller
' must call Print. Page drawing then falls to Print_PrintPage_Sales_WinPrint_Job_41, and
' Save_PrintPage_Sales runs when the job ends.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports RawPrint

Partial Public Class Cls_Print


    Private Function Sales_WinPrint_Job_41() As PrintDocument
        Dim printDoc As New PrintDocument
        ' Reset to zero each time a document is built, so state shared with the page handler
        ' starts fresh for this job.
        More_Page_Sno = 0
        ' An empty name leaves the document on the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then printDoc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name

        Dim userPageArea As RectangleF = Printable_Area(printDoc)
        Dim bmp As New Bitmap(CInt(Math.Floor(userPageArea.Width)), CInt(Math.Floor(userPageArea.Height)))
        Dim gh = Graphics.FromImage(bmp)
        gh.Dispose()
        bmp.Dispose()
        Dim picr = New Rectangle(CInt(userPageArea.X), CInt(userPageArea.Y), CInt(userPageArea.Width), CInt(userPageArea.Height))
        Dim BBBB = New Rectangle(CInt(userPageArea.X), CInt(userPageArea.Y), CInt(userPageArea.Width), CInt(userPageArea.Height))
        Dim uu = New PageSettings()

        printDoc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        printDoc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        printDoc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        printDoc.PrintController = New StandardPrintController()
        printDoc.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        ' Drawing coordinates in the page handler start at the margin corner, so the configured
        ' margins shift all output.
        printDoc.OriginAtMargins = True

        AddHandler printDoc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_41

        ' EndPrint fires once after the last page.
        AddHandler printDoc.EndPrint, AddressOf Save_PrintPage_Sales
        Return printDoc
    End Function

End Class
