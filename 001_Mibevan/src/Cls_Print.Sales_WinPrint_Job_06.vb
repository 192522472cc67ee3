' Builds a ready-to-print PrintDocument for sales output from the settings in Sales_Print_Ini and
' returns it to the caller. On roll paper, it first runs the page handler once against an
' offscreen bitmap so that the paper height can be set from PC_Height.
Imports Mibevan.Class_Control
Imports Mibevan.Relax_Control_Manager
Imports C1.C1Report
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Partial Public Class Cls_Print

    Private Function Sales_WinPrint_Job_06() As PrintDocument
        Dim prnDoc As New PrintDocument
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            prnDoc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If
        ' The bitmap sized to the printable area gives a Graphics for a trial layout pass without
        ' using the printer.
        Dim area = Printable_Area(prnDoc)
        Dim PrintSurface As New Bitmap(CInt(Math.Floor(area.Width)), CInt(Math.Floor(area.Height)))
        Dim grfx As Graphics = Graphics.FromImage(PrintSurface)
        Dim marginBounds As New Rectangle(area.X, area.Y, area.Width, area.Height)
        Dim pageBounds As New Rectangle(area.X, area.Y, area.Width, area.Height)
        Dim stPage_Set As New PageSettings
        prnDoc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        prnDoc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        prnDoc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        If Sales_Print_Ini.RollSheet = False Then
            ' Cut sheets keep the current paper width with a fixed height of 12000 hundredths of
            ' an inch.
            prnDoc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", prnDoc.DefaultPageSettings.PaperSize.Width, 12000)
        End If
        ' StandardPrintController prints without showing a progress dialog.
        prnDoc.PrintController = New StandardPrintController()
        prnDoc.OriginAtMargins = True
        If Sales_Print_Ini.RollSheet Then
            If Sales_Print_Ini.Document_Width = Nothing Then
                Sales_Print_Ini.Document_Width = prnDoc.DefaultPageSettings.PaperSize.Width
            End If
            ' The page height below reads PC_Height after this trial pass, so this call must come
            ' first.
            Print_PrintPage_Sales_WinPrint_Job_06(prnDoc, New System.Drawing.Printing.PrintPageEventArgs(grfx, marginBounds, pageBounds, stPage_Set))
            prnDoc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)
        End If
        grfx.Dispose()
        PrintSurface.Dispose()
        ' The handlers are attached after the trial pass, so that pass is not raised as an event.
        AddHandler prnDoc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_06
        AddHandler prnDoc.EndPrint, AddressOf Save_PrintPage_Sales
        Return prnDoc
    End Function

End Class
