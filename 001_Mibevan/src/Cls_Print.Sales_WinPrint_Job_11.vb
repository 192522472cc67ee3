' Builds a print job for an 11 cm sales bill and returns it unprinted, ready for the caller to
' start. Printer, margins and width come from the shared Sales_Print_Ini settings. On roll paper
' the bill is first drawn once onto an offscreen bitmap, and the paper height is then taken from
' PC_Height. The returned document draws pages through the same routine and runs
' Save_PrintPage_Sales when printing ends.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System

Partial Public Class Cls_Print

#Region "Sales"
#Region "Sales Bill 11 cm Roll Sheet"
    Private Function Sales_WinPrint_Job_11() As System.Drawing.Printing.PrintDocument
        Dim Win_PrintDocument As New Printing.PrintDocument
        ' With an empty name the system's default printer stays selected.
        If ModPrintVariables.Sales_Print_Ini.Printer_Name <> String.Empty Then
            Win_PrintDocument.PrinterSettings.PrinterName = ModPrintVariables.Sales_Print_Ini.Printer_Name
        End If

        Dim pagearea As RectangleF = Printable_Area(Win_PrintDocument)
        ' Bitmap sized to the floored printable area; it serves only as a drawing surface for the
        ' roll-sheet dry run.
        Dim bmpA4 As New Bitmap(Convert.ToInt32(Math.Floor(pagearea.Width)), Convert.ToInt32(Math.Floor(pagearea.Height)))
        Dim gA4 As Graphics = Drawing.Graphics.FromImage(bmpA4)

        Dim gA4PrintRectangle As New Rectangle(CInt(pagearea.X), CInt(pagearea.Y), CInt(pagearea.Width), CInt(pagearea.Height))
        Dim gA4VisibleClipBounds As New Rectangle(CInt(pagearea.X), CInt(pagearea.Y), CInt(pagearea.Width), CInt(pagearea.Height))
        Dim pgStdSetting As New Printing.PageSettings

        Win_PrintDocument.DefaultPageSettings.Margins.Left = ModPrintVariables.Sales_Print_Ini.Margin_left
        Win_PrintDocument.DefaultPageSettings.Margins.Top = ModPrintVariables.Sales_Print_Ini.Margin_Top
        Win_PrintDocument.DefaultPageSettings.Margins.Right = ModPrintVariables.Sales_Print_Ini.Margin_Right

        If ModPrintVariables.Sales_Print_Ini.RollSheet = False Then
            ' PaperSize is in hundredths of an inch, so 12000 gives a 120-inch page at the current
            ' width.
            Win_PrintDocument.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Win_PrintDocument.DefaultPageSettings.PaperSize.Width, 12000)
        End If

        'For Print
        Win_PrintDocument.PrintController = New Printing.StandardPrintController
        Win_PrintDocument.OriginAtMargins = True
        If ModPrintVariables.Sales_Print_Ini.RollSheet = True Then
            If ModPrintVariables.Sales_Print_Ini.Document_Width = 0 Then
                ' A width of zero is replaced by the paper width and written back to the shared
                ' settings, so later jobs keep it.
                ModPrintVariables.Sales_Print_Ini.Document_Width = Win_PrintDocument.DefaultPageSettings.PaperSize.Width
            End If
            Print_PrintPage_Sales_WinPrint_Job_11(Win_PrintDocument, New Printing.PrintPageEventArgs(gA4, gA4PrintRectangle, gA4VisibleClipBounds, pgStdSetting))
            ' Sets the roll height from PC_Height, read after the dry run.
            Win_PrintDocument.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", ModPrintVariables.Sales_Print_Ini.Document_Width, CInt(PC_Height))
        End If
        gA4.Dispose()
        bmpA4.Dispose()
        ' Handlers are attached only after the dry run, so that run raises no events.
        AddHandler Win_PrintDocument.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_11
        AddHandler Win_PrintDocument.EndPrint, AddressOf Save_PrintPage_Sales

        Return Win_PrintDocument
    End Function
#End Region
#End Region

End Class
