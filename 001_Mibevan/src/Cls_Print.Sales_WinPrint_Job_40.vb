' Builds, but does not start, a PrintDocument for sales printing. It resets the shared page
' counter, sets the printer, margins and orientation from Sales_Print_Ini, then attaches the
' page-drawing and end-of-print handlers.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing
Imports System.Data.Sql
Imports System.Drawing.Drawing2D
Partial Public Class Cls_Print
    Private Function Sales_WinPrint_Job_40() As PrintDocument
        Dim WinPrint As New PrintDocument
        ' Reset here because the field belongs to the class and would otherwise carry over from an
        ' earlier job.
        More_Page_Sno = 0

        ' An empty name leaves the system default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            WinPrint.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        Dim pagearea As RectangleF = Printable_Area(WinPrint)
        Dim bit As New Bitmap(CInt(Math.Floor(pagearea.Width)), CInt(Math.Floor(pagearea.Height))) 'create printing area
        Dim g_Graphic As Graphics = Nothing
        g_Graphic = Graphics.FromImage(bit)
        g_Graphic.Dispose()
        bit.Dispose()

        'with graphic form to create other form size
        Dim mpnotecutRect As New Rectangle(pagearea.X, pagearea.Y, pagearea.Width, pagearea.Height)
        Dim mprect As New Rectangle(pagearea.X, pagearea.Y, pagearea.Width, pagearea.Height) 'create printing area

        Dim MpPagesettings As New PageSettings
        WinPrint.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        WinPrint.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        WinPrint.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without showing the usual printing-progress dialog.
        WinPrint.PrintController = New StandardPrintController
        WinPrint.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape

        ' Page drawing coordinates then start at the top-left margin, not the physical page
        ' corner.
        WinPrint.OriginAtMargins = True

        ' Each call creates a new document, so handlers are never attached twice to the same
        ' instance.
        AddHandler WinPrint.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_40
        AddHandler WinPrint.EndPrint, AddressOf Save_PrintPage_Sales

        Return WinPrint

    End Function


End Class
