' Builds a 32-column sales print job without printing it: the configured printer name and margins
' from Sales_Print_Ini are applied, then page drawing goes to
' Print_PrintPage_Sales_WinPrint_Job_32 and end-of-job handling to Save_PrintPage_Sales. The
' caller starts printing on the returned document.
Imports System.Drawing.Printing

Partial Public Class Cls_Print

#Region "32 Column"
    Private Function Sales_WinPrint_Job_32() As PrintDocument

        Dim PrintDoc_void As New PrintDocument
        Dim PageSetup_Void As PageSettings
        Dim bitmap As Bitmap
        Dim gg As Graphics
        Dim rectScreen, rectPrint As Rectangle

        ' This shared counter is reset each time a job is built, before any page handler can run.
        More_Page_Sno = 0

        ' An empty name leaves the system default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then PrintDoc_void.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        Dim pSet As PageSettings = PrintDoc_void.DefaultPageSettings
        Dim bounds As RectangleF = Printable_Area(PrintDoc_void)
        bitmap = New Bitmap(Convert.ToInt32(Math.Floor(bounds.Width)), Convert.ToInt32(Math.Floor(bounds.Height)))
        gg = Graphics.FromImage(bitmap)
        gg.Dispose()
        bitmap.Dispose()
        rectScreen = New Rectangle(CInt(bounds.X), CInt(bounds.Y), CInt(bounds.Width), CInt(bounds.Height))
        rectPrint = New Rectangle(CInt(bounds.X), CInt(bounds.Y), CInt(bounds.Width), CInt(bounds.Height))
        PageSetup_Void = New PageSettings
        ' The bottom margin keeps its default value.
        PrintDoc_void.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        PrintDoc_void.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        PrintDoc_void.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without showing a progress dialog.
        PrintDoc_void.PrintController = New StandardPrintController
        ' With this set, coordinates in the page handler start at the margins, so a margin change
        ' moves all drawn content.
        PrintDoc_void.OriginAtMargins = True
        AddHandler PrintDoc_void.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_32
        AddHandler PrintDoc_void.EndPrint, AddressOf Save_PrintPage_Sales

        Return PrintDoc_void

    End Function

#End Region

End Class
