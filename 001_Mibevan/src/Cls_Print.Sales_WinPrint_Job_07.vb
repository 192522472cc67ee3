Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Drawing
Imports VB = Microsoft.VisualBasic

Partial Public Class Cls_Print
    Private Function Sales_WinPrint_Job_07() As PrintDocument

        'Create new PrintDocument object to make a document.
        Dim Printdoc As New PrintDocument
        ' The field outlives a single job, so it is reset to zero each time a new job is built.
        More_Page_Sno = 0

        ' An empty name keeps the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            'Set printer name.
            Printdoc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        'Set printable area.
        Dim pa As RectangleF
        ' This is read after the printer name is set, so it reflects the chosen printer.
        pa = Printable_Area(Printdoc)

        'Set bit map by printable area.
        Dim bmp As New Bitmap(Convert.ToInt32(Math.Floor(pa.Width)), Convert.ToInt32(Math.Floor(pa.Height)))
        'Making image.
        Dim g As Graphics = Graphics.FromImage(bmp)

        'Set drawing area by rectangle.
        Dim rectDest As New Rectangle(CInt(pa.X), CInt(pa.Y), CInt(pa.Width), CInt(pa.Height))

        'Set drawing area by rectangle.
        Dim rect As New Rectangle(CInt(pa.X), CInt(pa.Y), CInt(pa.Width), CInt(pa.Height))

        'Create new instance
        Dim pStng As New PageSettings

        ' Margins are in hundredths of an inch.
        Printdoc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left

        Printdoc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Printdoc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        ' Prints without the progress dialog the default controller shows.
        Printdoc.PrintController = New StandardPrintController()
        Printdoc.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape

        'Fire page print event
        Printdoc.OriginAtMargins = True
        ' With OriginAtMargins on, the page handler draws relative to these margins.
        g.Dispose()
        bmp.Dispose()
        AddHandler Printdoc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_07
        AddHandler Printdoc.EndPrint, AddressOf Save_PrintPage_Sales

        Return Printdoc

    End Function


End Class
