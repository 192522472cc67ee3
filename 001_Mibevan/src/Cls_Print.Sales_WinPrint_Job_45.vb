' Builds and returns a PrintDocument configured from the Sales_Print_Ini settings, with page
' drawing and end-of-job handling attached as event handlers; printing starts only when the caller
' calls Print on the returned document.
Imports System.Drawing.Printing

Partial Public Class Cls_Print


    Private Function Sales_WinPrint_Job_45() As PrintDocument
        Dim objPrintDocument_DO As New PrintDocument()
        ' More_Page_Sno is class-level state, reset here before any page event of this job runs.
        More_Page_Sno = 0
        ' An empty name leaves the system default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then objPrintDocument_DO.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        Dim recPrint = Printable_Area(objPrintDocument_DO)
        Dim PrnBitmap As New Bitmap(Convert.ToInt32(Math.Floor(recPrint.Width)), Convert.ToInt32(Math.Floor(recPrint.Height)))
        Dim printgraphic = Graphics.FromImage(PrnBitmap)
        printgraphic.Dispose()
        PrnBitmap.Dispose()
        Dim rectDest = New Rectangle(CInt(recPrint.X), CInt(recPrint.Y), CInt(recPrint.Width), CInt(recPrint.Height))
        Dim rectSrc = New Rectangle(CInt(recPrint.X), CInt(recPrint.Y), CInt(recPrint.Width), CInt(recPrint.Height))
        Dim pagesettings = New PageSettings()
        objPrintDocument_DO.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        objPrintDocument_DO.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        objPrintDocument_DO.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        objPrintDocument_DO.PrintController = New StandardPrintController()
        objPrintDocument_DO.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        ' Page-handler coordinates start at the margin corner, so the margins set above shift all
        ' drawing; the bottom margin keeps its default.
        objPrintDocument_DO.OriginAtMargins = True
        AddHandler objPrintDocument_DO.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_45
        ' EndPrint fires once, after the last page.
        AddHandler objPrintDocument_DO.EndPrint, AddressOf Save_PrintPage_Sales
        Return objPrintDocument_DO
    End Function

End Class
