' Builds a sales print job for layout 47 that configures printer, margins, orientation and
' controller from Sales_Print_Ini, then attaches the page-drawing and end-of-job handlers; nothing
' prints until the caller starts the returned document.
Imports System.Drawing.Printing


Partial Public Class Cls_Print


#Region "SALES PRINT LAYOUT 47 NOS"

    Private Function Sales_WinPrint_Job_47() As PrintDocument

        Dim WPrint As New PrintDocument

        ' Reset before any PrintPage event fires, so a new job does not continue from an earlier
        ' job's value.
        More_Page_Sno = 0

        ' An empty name keeps the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            WPrint.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        Dim MyPageArea As RectangleF = Printable_Area(WPrint)
        Dim MyBitmap As Bitmap = New Bitmap(CInt(Math.Floor(MyPageArea.Width)), CInt(Math.Floor(MyPageArea.Height)))
        Dim g As Graphics = Graphics.FromImage(MyBitmap)
        g.Dispose()
        MyBitmap.Dispose()
        Dim paperRectangle As Rectangle = New Rectangle(CInt(Math.Round(MyPageArea.X)), CInt(Math.Round(MyPageArea.Y)), CInt(Math.Round(MyPageArea.Width)), CInt(Math.Round(MyPageArea.Height)))
        Dim newRectangle As New Rectangle(CInt(Math.Round(MyPageArea.X)), CInt(Math.Round(MyPageArea.Y)), CInt(Math.Round(MyPageArea.Width)), CInt(Math.Round(MyPageArea.Height)))

        Dim SalesPrint As New PageSettings

        WPrint.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        WPrint.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        WPrint.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        ' Prints without the progress dialog the default controller shows.
        WPrint.PrintController = New StandardPrintController

        WPrint.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape

        ' Drawing coordinates in the page handler start at the margin corner, so the margins above
        ' shift all output.
        WPrint.OriginAtMargins = True

        AddHandler WPrint.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_47
        ' Runs once, after the last page.
        AddHandler WPrint.EndPrint, AddressOf Save_PrintPage_Sales

        Return WPrint

    End Function

#End Region

End Class
