' Builds a configured sales PrintDocument from the shared SalesEst_Print_Ini settings (printer,
' margins, silent controller) and returns it unprinted. For roll-sheet printing it first calls the
' page handler once on an off-screen bitmap, then sizes a custom paper to
' SalesEst_Print_Ini.Document_Width by PC_Height.
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Drawing
Imports RawPrint
Imports C1.C1Report
Imports System.Data.SqlClient
Imports System.Math
Imports Excel = Microsoft.Office.Interop.Excel


Partial Public Class Cls_Print

#Region "  Custom Print Selection Sheet"
    Private Function Sales_WinPrint_Job_27() As PrintDocument
        Dim Sales_Print As New PrintDocument()

        ' An empty name keeps the system default printer.
        If SalesEst_Print_Ini.Printer_Name <> String.Empty Then Sales_Print.PrinterSettings.PrinterName = SalesEst_Print_Ini.Printer_Name
        Dim PrintArea As Drawing.RectangleF = Printable_Area(Sales_Print)
        ' Floor drops fractional hundredths of an inch, so an 827.6-wide area gives an 827-pixel
        ' bitmap.
        Dim PrintImage As Bitmap = New Bitmap(CInt(Floor(PrintArea.Width)), CInt(Floor(PrintArea.Height)))
        Dim ModelG As Graphics = Graphics.FromImage(PrintImage)
        Dim rect_modelG As New Rectangle(CInt(PrintArea.X), CInt(PrintArea.Y), CInt(PrintArea.Width), CInt(PrintArea.Height))
        Dim rect_PrintArea As New Rectangle(CInt(PrintArea.X), CInt(PrintArea.Y), CInt(PrintArea.Width), CInt(PrintArea.Height))
        Dim pagesetup As New Drawing.Printing.PageSettings()
        Sales_Print.DefaultPageSettings.Margins.Left = SalesEst_Print_Ini.Margin_left
        Sales_Print.DefaultPageSettings.Margins.Top = SalesEst_Print_Ini.Margin_Top
        Sales_Print.DefaultPageSettings.Margins.Right = SalesEst_Print_Ini.Margin_Right
        ' StandardPrintController prints without the default progress dialog.
        Sales_Print.PrintController = New StandardPrintController()
        Sales_Print.OriginAtMargins = True
        If SalesEst_Print_Ini.RollSheet Then
            ' A zero width falls back to the current paper width and is written back into the
            ' shared settings, so later jobs reuse it.
            If SalesEst_Print_Ini.Document_Width = 0 Then SalesEst_Print_Ini.Document_Width = Sales_Print.DefaultPageSettings.PaperSize.Width
            ' This direct call renders the page into the bitmap only, before PC_Height is used as
            ' the paper height.
            Print_PrintPage_Sales_WinPrint_Job_27(Sales_Print, New PrintPageEventArgs(ModelG, rect_modelG, rect_PrintArea, pagesetup))
            Sales_Print.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", SalesEst_Print_Ini.Document_Width, PC_Height)
        End If
        ' The bitmap and its Graphics serve only the measuring pass and are released before real
        ' printing.
        ModelG.Dispose()
        PrintImage.Dispose()
        AddHandler Sales_Print.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_27
        AddHandler Sales_Print.EndPrint, AddressOf Save_PrintPage_Sales

        Return Sales_Print
    End Function
#End Region

End Class
