' Builds and returns a PrintDocument for this job, taking the printer name and margins from
' Sto_Print_Ini. For roll paper it first runs the page handler once against an off-screen bitmap,
' resets Plain_Row, then sets a custom paper height from PC_Height. The print handler is attached
' last, so the caller only has to print the returned document.
Option Strict Off
Option Explicit On

Imports Bpartner.ClsLib
Imports Newtonsoft.Json.Linq
Imports Mibevan.My.Resources
Imports System.Drawing.Printing

Partial Public Class Cls_Print

    Private Function Sto_WinPrint_Job_02() As System.Drawing.Printing.PrintDocument


#Region " Print Ini "
        Dim Ps As New System.Drawing.Printing.PrintDocument

        ' An empty name leaves the system's default printer selected.
        If Sto_Print_Ini.Printer_Name <> String.Empty Then
            Ps.PrinterSettings.PrinterName = Sto_Print_Ini.Printer_Name
        End If

        Dim pageBounds As System.Drawing.RectangleF = Printable_Area(Ps)

#End Region

        ' Floor drops fractions, so a width of 283.7 gives a 283-pixel bitmap.
        Dim PagePixX As Integer = System.Math.Floor(pageBounds.Width)
        Dim PagePixY As Integer = System.Math.Floor(pageBounds.Height)
        Dim pageImage As New Bitmap(PagePixX, PagePixY)

        Dim G As Graphics = Graphics.FromImage(pageImage)

        Dim cliprect As Rectangle
        Dim printableRect As Rectangle

        cliprect = New System.Drawing.Rectangle(pageBounds.X, pageBounds.Y, pageBounds.Width, pageBounds.Height)
        printableRect = New System.Drawing.Rectangle(pageBounds.X, pageBounds.Y, pageBounds.Width, pageBounds.Height)

        Dim V_PgStg As New PageSettings()

        Ps.DefaultPageSettings.Margins.Left = Sto_Print_Ini.Margin_left
        Ps.DefaultPageSettings.Margins.Top = Sto_Print_Ini.Margin_Top
        Ps.DefaultPageSettings.Margins.Right = Sto_Print_Ini.Margin_Right

        ' The standard controller prints without the progress dialog.
        Ps.PrintController = New System.Drawing.Printing.StandardPrintController()

        Ps.OriginAtMargins = True

        If Sto_Print_Ini.RollSheet = True Then
            '--- 計算高度 --------
            Dim e As New PrintPageEventArgs(G, cliprect, printableRect, V_PgStg)
            ' This dry run draws into the bitmap, not to the printer.
            Print_PrintPage_Sto_WinPrint_Job_02(Ps, e)
            ' A transfer longer than the bitmap leaves its next line; the print starts again at the first.
            Plain_Row = 0

            ' Keeps the current paper width and replaces only the height.
            Ps.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Ps.DefaultPageSettings.PaperSize.Width, PC_Height)
        End If

        ' The bitmap and its graphics served only the measuring pass.
        G.Dispose()
        pageImage.Dispose()
        'Handles
        AddHandler Ps.PrintPage, AddressOf Print_PrintPage_Sto_WinPrint_Job_02

        Return Ps

    End Function

End Class
