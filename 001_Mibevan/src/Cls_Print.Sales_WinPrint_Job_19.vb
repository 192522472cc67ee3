' Builds a PrintDocument for sales job 19, with printer, margins and paper size taken from
' Sales_Print_Ini. For roll paper, the page handler is first run once against an off-screen bitmap
' sized to the printable area, and PC_Height is then used as the paper length. The same handler is
' then attached for real printing, and Save_PrintPage_Sales runs at EndPrint.
Imports System.Drawing.Printing
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Image
Imports System.Drawing.Bitmap
Imports System.Drawing.Graphics
Imports System.Drawing.Color
Imports System.Drawing.Rectangle
Partial Public Class Cls_Print


#Region "BaseFile"
    Private Function Sales_WinPrint_Job_19() As PrintDocument

        Dim pd As New PrintDocument()
        ' An empty printer name leaves the system default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            pd.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        ' prepare sized bitmap
        Dim visibleClipBounds As RectangleF = Printable_Area(pd)
        ' Floor before CInt gives whole-pixel bitmap sizes, so a width of 283.7 becomes 283.
        Dim img As New Drawing.Bitmap(CInt(Math.Floor(visibleClipBounds.Width)), CInt(Math.Floor(visibleClipBounds.Height)))
        Dim g As Graphics = Graphics.FromImage(img)
        Dim visibleClipBounds1 As Rectangle = New Rectangle(visibleClipBounds.X, visibleClipBounds.Y, visibleClipBounds.Width, visibleClipBounds.Height)
        Dim visibleClipBounds11 As Rectangle = New Rectangle(visibleClipBounds.X, visibleClipBounds.Y, visibleClipBounds.Width, visibleClipBounds.Height)

        Dim v As New PageSettings()


        'To Set Print Margin 
        pd.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        pd.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        pd.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        If Not Sales_Print_Ini.RollSheet Then
            ' Non-roll paper keeps its current width but gets a fixed length of 12000 hundredths
            ' of an inch.
            pd.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", pd.DefaultPageSettings.PaperSize.Width, 12000)
        End If

        ' StandardPrintController prints without showing a progress dialog.
        pd.PrintController = New Printing.StandardPrintController
        pd.OriginAtMargins = True

        'Get Page Height to Set Custom paper Size 

        If Sales_Print_Ini.RollSheet Then
            ' A zero width is replaced with the current paper width and stored back, so later
            ' calls keep it.
            If Sales_Print_Ini.Document_Width = 0 Then
                Sales_Print_Ini.Document_Width = pd.DefaultPageSettings.PaperSize.Width
            End If

            ' The handler draws into the bitmap's graphics here, not onto the printer, before
            ' PC_Height is read.
            Print_PrintPage_Sales_WinPrint_Job_19(pd, New PrintPageEventArgs(g, visibleClipBounds1, visibleClipBounds11, v))
            pd.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)
        End If

        ' The bitmap and its graphics are only for the dry run, so they are released before
        ' printing.
        g.Dispose()
        img.Dispose()
        AddHandler pd.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_19
        AddHandler pd.EndPrint, New PrintEventHandler(AddressOf Save_PrintPage_Sales)

        Return pd


    End Function


#End Region

End Class
