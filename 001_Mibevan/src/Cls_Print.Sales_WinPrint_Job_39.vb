' Builds a ready-to-print document for the sales job without printing it. The page counter is
' reset, then printer name, margins and orientation are taken from Sales_Print_Ini. The page
' drawing and end-of-job handlers are attached, and rendering only starts when the caller prints
' the returned document.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports RawPrint
Imports System.Drawing.Printing.PrinterSettings

Partial Public Class Cls_Print

    '-->Check/Set Print Type
    Private Function Sales_WinPrint_Job_39() As Drawing.Printing.PrintDocument

        Dim Pd As New System.Drawing.Printing.PrintDocument

        ' Reset for every new document so counting starts again from zero.
        More_Page_Sno = 0

        ' An empty name keeps the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            Pd.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        Dim psArea As System.Drawing.RectangleF
        psArea = Printable_Area(Pd)
        Dim MyBitmap As New Bitmap(Convert.ToInt32(Math.Floor(psArea.Width)), Convert.ToInt32(Math.Floor(psArea.Height)))
        Dim g As Graphics = Graphics.FromImage(MyBitmap)
        g.Dispose()
        MyBitmap.Dispose()
        Dim MyRectangle = New System.Drawing.Rectangle(CInt(psArea.X), CInt(psArea.Y), CInt(psArea.Width), CInt(psArea.Height))
        Dim MyRectangle1 = New System.Drawing.Rectangle(CInt(psArea.X), CInt(psArea.Y), CInt(psArea.Width), CInt(psArea.Height))

        Dim pgsetting As New System.Drawing.Printing.PageSettings

        Pd.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Pd.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Pd.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        ' Prints without the progress dialog that the default controller shows.
        Pd.PrintController = New System.Drawing.Printing.StandardPrintController()
        Pd.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        ' Page handler coordinates then start at the margin corner set above, not the physical
        ' page corner.
        Pd.OriginAtMargins = True

        AddHandler Pd.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_39
        ' EndPrint fires once after the last page has been printed.
        AddHandler Pd.EndPrint, AddressOf Save_PrintPage_Sales
        Return Pd

    End Function

End Class
