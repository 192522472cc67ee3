' Builds a PrintDocument from the Sales_Print_Ini settings and returns it without printing; the
' caller starts the job, Print_PrintPage_Sales_WinPrint_Job_20 draws each page, and
' Save_PrintPage_Sales runs once printing ends.
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Partial Public Class Cls_Print

    Private Function Sales_WinPrint_Job_20() As PrintDocument
        Dim docToPrint As New PrintDocument()
        ' Resets the shared More_Page_Sno counter to 0 before the page handlers are attached.
        More_Page_Sno = 0
        ' An empty name leaves the system default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            docToPrint.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If
        Dim pagebounds As RectangleF = Printable_Area(docToPrint)
        Dim printbitmap As New Bitmap(Convert.ToInt32(Math.Floor(pagebounds.Width)), Convert.ToInt32(Math.Floor(pagebounds.Height)))
        Dim bmpGraphics As Graphics = Graphics.FromImage(printbitmap)
        Dim rect As New Rectangle(CInt(pagebounds.X), CInt(pagebounds.Y), CInt(pagebounds.Width), CInt(pagebounds.Height))
        Dim rect1 As New Rectangle(CInt(pagebounds.X), CInt(pagebounds.Y), CInt(pagebounds.Width), CInt(pagebounds.Height))


        Dim Landscape As New PageSettings

        ' Only the left, top and right margins are set, so the bottom margin keeps the printer's
        ' default.
        docToPrint.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        docToPrint.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        docToPrint.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        ' StandardPrintController prints without showing the progress dialog.
        docToPrint.PrintController = New System.Drawing.Printing.StandardPrintController
        docToPrint.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        ' PrintPage drawing coordinates then start at the margin corner instead of the page
        ' corner.
        docToPrint.OriginAtMargins = True
        bmpGraphics.Dispose()
        printbitmap.Dispose()
        AddHandler docToPrint.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_20
        AddHandler docToPrint.EndPrint, AddressOf Save_PrintPage_Sales

        Return docToPrint
    End Function

End Class
