' Builds a sales PrintDocument without starting it, taking the printer, margins and orientation
' from Sales_Print_Ini and wiring handlers that draw each page and run once the job ends.
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient

Partial Public Class Cls_Print
    Private Function Sales_WinPrint_Job_24() As PrintDocument
        Sales_WinPrint_Job_24 = New PrintDocument
        ' Resets the shared More_Page_Sno before any handler runs for this document.
        More_Page_Sno = 0
        ' With an empty name, the system default printer stays selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            Sales_WinPrint_Job_24.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        Dim rect As RectangleF = Printable_Area(Sales_WinPrint_Job_24)
        Dim bmp As New Bitmap(Convert.ToInt32(Math.Floor(rect.Width)), Convert.ToInt32(Math.Floor(rect.Height)))
        Dim G As Graphics = Graphics.FromImage(bmp)
        Dim rect1 = New Rectangle(CType(rect.X, Integer), CType(rect.Y, Integer), CType(rect.Width, Integer), CType(rect.Height, Integer))
        Dim rect2 = New Rectangle(CType(rect.X, Integer), CType(rect.Y, Integer), CType(rect.Width, Integer), CType(rect.Height, Integer))
        Dim printPageSettings As New Printing.PageSettings
        With Sales_WinPrint_Job_24
            .DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
            .DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
            .DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
            ' StandardPrintController prints without the progress dialog the default controller
            ' shows.
            .PrintController = New Printing.StandardPrintController
            .DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
            ' PrintPage drawing coordinates then start at the margin corner, not the page edge.
            .OriginAtMargins = True
            AddHandler .PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_24
            ' EndPrint fires once after the last page, so saving runs after printing.
            AddHandler Sales_WinPrint_Job_24.EndPrint, AddressOf Save_PrintPage_Sales
        End With
        G.Dispose()
        bmp.Dispose()
    End Function
End Class
