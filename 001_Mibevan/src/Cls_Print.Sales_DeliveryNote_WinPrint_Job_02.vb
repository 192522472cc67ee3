' Builds a ready-to-print PrintDocument for a sales delivery note, taking the printer name and
' margins from SalesDn_Print_Ini and turning off the print dialog. For roll paper, it first calls
' the page handler once on an off-screen bitmap, then uses PC_Height as the height of a custom
' paper size. The same handler is then attached to PrintPage for the real print.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports RawPrint
Imports BpartnerBlueBarcode
Imports System.Drawing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Net.Mail

Partial Public Class Cls_Print

    Private Function Sales_DeliveryNote_WinPrint_Job_02() As PrintDocument
        Dim Document As New PrintDocument()
        ' An empty name leaves the system's default printer in place.
        If ModPrintVariables.SalesDn_Print_Ini.Printer_Name <> String.Empty Then
            Document.PrinterSettings.PrinterName = ModPrintVariables.SalesDn_Print_Ini.Printer_Name
        End If
        Dim pagebounds As RectangleF
        pagebounds = Printable_Area(Document)

        ' The bitmap matches the printable area and exists only to give the measuring pass a
        ' Graphics to draw on.
        Dim pageImage As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(pagebounds.Width)), Convert.ToInt32(Math.Floor(pagebounds.Height)))
        Dim g As Graphics = Graphics.FromImage(pageImage)

        Dim marginBounds As Rectangle
        marginBounds = New Rectangle(CInt(pagebounds.X), CInt(pagebounds.Y), CInt(pagebounds.Width), CInt(pagebounds.Height))

        'paperBounds
        Dim paperBounds As Rectangle
        paperBounds = New Rectangle(CInt(pagebounds.X), CInt(pagebounds.Y), CInt(pagebounds.Width), CInt(pagebounds.Height))
        Dim pageSetting As PageSettings = New PageSettings()

        '0. Margin
        Document.DefaultPageSettings.Margins.Left = ModPrintVariables.SalesDn_Print_Ini.Margin_left
        Document.DefaultPageSettings.Margins.Top = ModPrintVariables.SalesDn_Print_Ini.Margin_Top
        Document.DefaultPageSettings.Margins.Right = ModPrintVariables.SalesDn_Print_Ini.Margin_Right

        '1. Print Controller
        Document.PrintController = New StandardPrintController()   'NO dialog

        '2. Origin at margins
        Document.OriginAtMargins = True

        ' Only roll paper gets a measured height; sheet paper keeps the printer's default paper
        ' size.
        If ModPrintVariables.SalesDn_Print_Ini.RollSheet = True Then   'Roll paper

            ' A width of zero falls back to the default paper width, and that width is saved in
            ' the shared settings for later jobs.
            If ModPrintVariables.SalesDn_Print_Ini.Document_Width = 0 Then
                ModPrintVariables.SalesDn_Print_Ini.Document_Width = Document.DefaultPageSettings.PaperSize.Width     'דף הקלטה ורול שטח הדפסה
            End If

            'Calculate the Height  ======================================================================================================================
            Print_PrintPage_Sales_DeliveryNote_WinPrint_Job_02(Document, New PrintPageEventArgs(g, marginBounds, paperBounds, pageSetting))
            '===========================================================================================================================================

            Document.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", ModPrintVariables.SalesDn_Print_Ini.Document_Width, CInt(PC_Height))
        End If

        ' The handler is attached only after the measuring call, so that pass raises no print
        ' event.
        AddHandler Document.PrintPage, AddressOf Print_PrintPage_Sales_DeliveryNote_WinPrint_Job_02

        ' Both objects are only needed for the measuring pass, so they are released before the
        ' document is returned.
        g.Dispose()
        pageImage.Dispose()

        Return Document
    End Function


End Class
