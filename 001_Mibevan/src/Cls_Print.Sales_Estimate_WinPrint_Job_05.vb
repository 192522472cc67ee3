' Builds and returns a PrintDocument for the estimate, with printer, margins and paper taken from
' SalesEst_Print_Ini. For roll paper it first runs the page handler once against an offscreen
' bitmap so that the handler sets PC_Height. It then sizes the paper to that height. The same
' handler is then attached to PrintPage for the real print.
Imports Lannevan_DLL.Dll_Ctl
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Font
Imports System.Drawing.Printing
Imports System.Convert

Partial Public Class Cls_Print

#Region "견적서"

    Private Function Sales_Estimate_WinPrint_Job_05() As System.Drawing.Printing.PrintDocument

        Dim Print_Doc As New PrintDocument
        Dim PrintDoc As PrintDocument = New PrintDocument

        If SalesEst_Print_Ini.Printer_Name <> String.Empty Then
            Print_Doc.PrinterSettings.PrinterName = SalesEst_Print_Ini.Printer_Name
        End If

        ' The printable area sizes a throwaway bitmap, whose Graphics stands in for the printer
        ' during the measuring pass.
        Dim PageBound As RectangleF = Printable_Area(Print_Doc)
        Dim curImage As Bitmap = New Bitmap(ToInt32(Math.Floor(PageBound.Width)), ToInt32(Math.Floor(PageBound.Height)))
        Dim g1 As Graphics = Graphics.FromImage(curImage)
        Dim bounds As Rectangle = New Rectangle(PageBound.X, PageBound.Y, PageBound.Width, PageBound.Height)
        Dim srcRect As Rectangle = New Rectangle(PageBound.X, PageBound.Y, PageBound.Width, PageBound.Height)
        Dim Pageset As PageSettings = New PageSettings

        Print_Doc.DefaultPageSettings.Margins.Left = SalesEst_Print_Ini.Margin_left
        Print_Doc.DefaultPageSettings.Margins.Top = SalesEst_Print_Ini.Margin_Top
        Print_Doc.DefaultPageSettings.Margins.Right = SalesEst_Print_Ini.Margin_Right

        If SalesEst_Print_Ini.RollSheet = False Then
            ' Sheet paper keeps the default width and gets a fixed height of 12000 hundredths of
            ' an inch.
            Print_Doc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Print_Doc.DefaultPageSettings.PaperSize.Width, 12000)
        End If

        Print_Doc.PrintController = New Printing.StandardPrintController
        Print_Doc.OriginAtMargins = True

        If SalesEst_Print_Ini.RollSheet = True Then

            If SalesEst_Print_Ini.Document_Width = 0 Then SalesEst_Print_Ini.Document_Width = Print_Doc.DefaultPageSettings.PaperSize.Width

            ' If the handler leaves PC_Height at 0, the printer's default paper height is used
            ' instead.
            PC_Height = 0
            ' PrintDoc, a second unconfigured document, is passed as the sender.
            Print_PrintPage_Sales_Estimate_WinPrint_Job_05(PrintDoc, New System.Drawing.Printing.PrintPageEventArgs(g1, bounds, srcRect, Pageset))
            If PC_Height = 0 Then PC_Height = Print_Doc.DefaultPageSettings.PaperSize.Height

            Print_Doc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", SalesEst_Print_Ini.Document_Width, PC_Height)
            ' Reset so the real print pass starts from zero, whatever the measuring pass left.
            More_Page_CurRow = 0

        End If

        g1.Dispose()
        curImage.Dispose()

        AddHandler Print_Doc.PrintPage, AddressOf Print_PrintPage_Sales_Estimate_WinPrint_Job_05

        Return Print_Doc

    End Function

#End Region

End Class
