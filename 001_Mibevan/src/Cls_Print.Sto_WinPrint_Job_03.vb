' Builds a PrintDocument for this job without printing it. The printer and the left, top and right
' margins come from Sto_Print_Ini. For roll paper, the page handler first runs once on an
' offscreen bitmap, and the paper height is then set from PC_Height. The same handler is then
' attached, so the caller's Print() draws the job for real.
Imports System.Drawing.Printing
Imports Bpartner.Gen_PurchasingVariables
Imports Bpartner.ModPrintVariables


Partial Public Class Cls_Print

#Region "    Sto_Win Job  "

#Region "Sto_WinPrint_Job_03"
    Private Function Sto_WinPrint_Job_03() As PrintDocument

        Dim pd As New PrintDocument()
        ' An empty name keeps the system default printer.
        If Sto_Print_Ini.Printer_Name <> String.Empty Then
            pd.PrinterSettings.PrinterName = Sto_Print_Ini.Printer_Name
        End If

        Dim fullPage As RectangleF = Printable_Area(pd)
        ' Sizes are floored, so a 283.7 by 1000.2 area gives a 283 by 1000 pixel bitmap.
        Dim PrintImg As New Bitmap(Convert.ToInt32(Math.Floor(fullPage.Width)), Convert.ToInt32(Math.Floor(fullPage.Height)))

        Dim g As Graphics = Graphics.FromImage(PrintImg)
        Dim spage As New Rectangle(CInt(fullPage.X), CInt(fullPage.Y), CInt(fullPage.Width), CInt(fullPage.Height))
        Dim vpage As New Rectangle(CInt(fullPage.X), CInt(fullPage.Y), CInt(fullPage.Width), CInt(fullPage.Height))
        Dim D As New Printing.PageSettings

        pd.DefaultPageSettings.Margins.Left = Sto_Print_Ini.Margin_left
        pd.DefaultPageSettings.Margins.Top = Sto_Print_Ini.Margin_Top
        pd.DefaultPageSettings.Margins.Right = Sto_Print_Ini.Margin_Right
        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        pd.PrintController = New StandardPrintController
        pd.OriginAtMargins = True
        If Sto_Print_Ini.RollSheet Then
            ' This call draws only on the bitmap, so nothing reaches the printer.
            Print_PrintPage_Sto_WinPrint_Job_03(pd, New PrintPageEventArgs(g, spage, vpage, D))
            ' A transfer longer than the bitmap leaves its next line; the print starts again at the first.
            Plain_Row = 0
            ' The current paper width is kept.
            pd.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", pd.DefaultPageSettings.PaperSize.Width, CInt(PC_Height))
        End If

        g.Dispose()
        PrintImg.Dispose()
        ' The handler is attached only after the dry run, so printing starts from Plain_Row zero.
        AddHandler pd.PrintPage, AddressOf Print_PrintPage_Sto_WinPrint_Job_03

        Return pd
    End Function

#End Region


#End Region

#Region "    Sto_Win Job  "


#End Region


End Class
