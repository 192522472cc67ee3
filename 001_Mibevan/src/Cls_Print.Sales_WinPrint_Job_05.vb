' Builds and returns an unstarted PrintDocument for sales form 5, taking the printer name, margins
' and roll-sheet mode from Sales_Print_Ini. For roll paper, it first runs the page handler once
' against an off-screen bitmap, then sizes the paper from PC_Height. The printing and EndPrint
' handlers run only when the caller calls Print.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class Cls_Print
#Region "Sales document Win printing 5 Class 5서식지 프린팅"
    Private Function Sales_WinPrint_Job_05() As System.Drawing.Printing.PrintDocument
        Dim pd As New System.Drawing.Printing.PrintDocument
        ' An empty name keeps the system default printer.
        If Not Sales_Print_Ini.Printer_Name = String.Empty Then pd.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        Dim DefaultPrinterPa_Per_AreaF As System.Drawing.RectangleF = Printable_Area(pd)
        ' The bitmap's floored printable-area size gives the dry run a drawing surface.
        Dim bmap As New System.Drawing.Bitmap(Convert.ToInt32(Math.Floor(DefaultPrinterPa_Per_AreaF.Width)), Convert.ToInt32(Math.Floor(DefaultPrinterPa_Per_AreaF.Height)))
        Dim graphc_01 As System.Drawing.Graphics = Graphics.FromImage(bmap)
        Dim clientrect_01 As New System.Drawing.Rectangle(DefaultPrinterPa_Per_AreaF.X, DefaultPrinterPa_Per_AreaF.Y, DefaultPrinterPa_Per_AreaF.Width, DefaultPrinterPa_Per_AreaF.Height)
        Dim clientrect_02 As New System.Drawing.Rectangle(DefaultPrinterPa_Per_AreaF.X, DefaultPrinterPa_Per_AreaF.Y, DefaultPrinterPa_Per_AreaF.Width, DefaultPrinterPa_Per_AreaF.Height)
        Dim ppagsetu As New System.Drawing.Printing.PageSettings

        pd.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        pd.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        pd.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        If Sales_Print_Ini.RollSheet = False Then
            ' Cut-sheet paper keeps its default width and gets a height of 12000 hundredths of an
            ' inch, which is 120 inches.
            pd.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", pd.DefaultPageSettings.PaperSize.Width, 12000)
        End If
        ' This controller prints without the default status dialog.
        pd.PrintController = New System.Drawing.Printing.StandardPrintController
        pd.OriginAtMargins = True
        If Sales_Print_Ini.RollSheet = True Then
            ' A zero width counts as unset and is filled from the default paper width.
            If Sales_Print_Ini.Document_Width = 0 Then
                Sales_Print_Ini.Document_Width = pd.DefaultPageSettings.PaperSize.Width
            End If
            ' The handler is not yet attached, so this bitmap pass sends nothing to the printer.
            Print_PrintPage_Sales_WinPrint_Job_05(pd, New System.Drawing.Printing.PrintPageEventArgs(graphc_01, clientrect_01, clientrect_02, ppagsetu))

            ' PC_Height is read only after the dry run.
            pd.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)
        End If

        graphc_01.Dispose()
        bmap.Dispose()
        ' Handlers are attached only after the dry run, so they fire on the caller's Print.
        AddHandler pd.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_05
        AddHandler pd.EndPrint, AddressOf Save_PrintPage_Sales

        Return pd
    End Function

#End Region

End Class
