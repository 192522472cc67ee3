' Builds a sales PrintDocument that takes its printer, margins and orientation from
' Sales_Print_Ini and attaches the page-drawing and end-of-print handlers, which run once the
' caller prints it.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Newtonsoft.Json
Imports Microsoft.VisualBasic.FileIO
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class Cls_Print

    Private Function Sales_WinPrint_Job_23() As PrintDocument

        Dim Gm As New PrintDocument

        ' Resets the shared More_Page_Sno to zero for each new document.
        More_Page_Sno = 0

        ' An empty name keeps the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            Gm.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        Dim pagesetup = Gm.DefaultPageSettings
        Dim area = Printable_Area(Gm)

        Dim bitmap = New Bitmap(Convert.ToInt32(Math.Floor(area.Width)), Convert.ToInt32(Math.Floor(area.Height)))
        Dim Grap = Graphics.FromImage(bitmap)
        Dim r As New Rectangle(area.X, area.Y, area.Width, area.Height)
        Dim r1 As New Rectangle(area.X, area.Y, area.Width, area.Height)
        Dim P As PageSettings = New PageSettings

        Gm.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Gm.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Gm.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right


        ' StandardPrintController prints without the default progress dialog.
        Gm.PrintController = New StandardPrintController
        Gm.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        ' Drawing coordinates in the page handler then start at the margins set above.
        Gm.OriginAtMargins = True

        Grap.Dispose()
        bitmap.Dispose()
        ' The handlers are attached last and run only when Print is called on the returned
        ' document.
        AddHandler Gm.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_23
        AddHandler Gm.EndPrint, AddressOf Save_PrintPage_Sales

        Return Gm

    End Function



End Class
