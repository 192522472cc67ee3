' Builds a PrintDocument for this sales print job from the Sales_Print_Ini settings, without
' printing it. For roll paper it first calls the page handler once on an off-screen bitmap, then
' uses PC_Height as read after that pass as the paper height. The caller starts actual printing,
' which runs the same page handler and then Save_PrintPage_Sales.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports C1.C1Report
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class Cls_Print

#Region "[TT / CHUYỂN KHO]"

    Private Function Sales_WinPrint_Job_17() As PrintDocument
        Dim PrintDoc As New PrintDocument

        ' Set the printer name
        If Sales_Print_Ini.Printer_Name <> String.Empty Then PrintDoc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name

        ' Create bitmap.
        Dim Pagebound As RectangleF = Printable_Area(PrintDoc)
        Dim WinPrintBitmap As New Bitmap(Convert.ToInt32(Math.Floor(Pagebound.Width)), Convert.ToInt32(Math.Floor(Pagebound.Height)))
        Dim WinPrintGraphic As Graphics = Graphics.FromImage(WinPrintBitmap)
        Dim WinPrintRect As New Rectangle(CInt(Pagebound.X), CInt(Pagebound.Y), CInt(Pagebound.Width), CInt(Pagebound.Height))
        Dim WinPrintPageRect As New Rectangle(CInt(Pagebound.X), CInt(Pagebound.Y), CInt(Pagebound.Width), CInt(Pagebound.Height))
        Dim WinPrintSettings As New Printing.PageSettings

        PrintDoc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        PrintDoc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        PrintDoc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' On sheet paper the height is fixed at 12000 hundredths of an inch, so 120 inches,
        ' keeping the printer's current width.
        If Sales_Print_Ini.RollSheet = False Then PrintDoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", PrintDoc.DefaultPageSettings.PaperSize.Width, 12000)

        ' StandardPrintController prints without showing the page-progress dialog.
        PrintDoc.PrintController = New Printing.StandardPrintController

        PrintDoc.OriginAtMargins = True ' set danh giay margin left margin top

        If Sales_Print_Ini.RollSheet = True Then
            ' A width of 0 means the printer's default paper width is used, and it is written back
            ' into the shared settings.
            If Sales_Print_Ini.Document_Width = 0 Then Sales_Print_Ini.Document_Width = PrintDoc.DefaultPageSettings.PaperSize.Width
            ' Drawing targets the bitmap's graphics, so this pass only measures and nothing
            ' reaches the printer.
            Dim E As New PrintPageEventArgs(WinPrintGraphic, WinPrintRect, WinPrintPageRect, WinPrintSettings)
            Print_PrintPage_Sales_WinPrint_Job_17(PrintDoc, E)
            PrintDoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height))
        End If
        WinPrintGraphic.Dispose()
        WinPrintBitmap.Dispose()
        ' Handlers are attached only after the measuring pass, so that direct call does not
        ' trigger Save_PrintPage_Sales.
        AddHandler PrintDoc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_17
        AddHandler PrintDoc.EndPrint, AddressOf Save_PrintPage_Sales
        Return PrintDoc
    End Function

#End Region


End Class
