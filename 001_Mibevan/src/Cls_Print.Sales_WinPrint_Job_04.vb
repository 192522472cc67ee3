' Builds and returns a PrintDocument for a sales job, taking printer, margins and paper size from
' Sales_Print_Ini. For roll paper, it first runs the page handler once on an off-screen bitmap,
' then sets the paper to Document_Width by PC_Height. The same handler is then attached for real
' printing, and Save_PrintPage_Sales runs when printing ends.
Imports C1.C1Report
Imports C1.Win.C1BarCode
Imports System.Drawing.Printing

Partial Public Class Cls_Print
    Private Function Sales_WinPrint_Job_04() As System.Drawing.Printing.PrintDocument
        Dim Print_Document As New PrintDocument

        ' An empty name keeps the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            Print_Document.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        Dim PSA As RectangleF = Printable_Area(Print_Document)
        ' Flooring truncates the fractional printable area so the bitmap never exceeds it.
        Dim bm As New Bitmap(Convert.ToInt32(Math.Floor(PSA.Width)), Convert.ToInt32(Math.Floor(PSA.Height)))

        Dim g As Graphics = Graphics.FromImage(bm)
        Dim rect As New Rectangle(CInt(PSA.X), CInt(PSA.Y), CInt(PSA.Width), CInt(PSA.Height))
        Dim ClipRect As New Rectangle(CInt(PSA.X), CInt(PSA.Y), CInt(PSA.Width), CInt(PSA.Height))
        Dim PS As New PageSettings

        Print_Document.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Print_Document.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Print_Document.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' PaperSize works in hundredths of an inch, so sheet jobs keep the current width with a
        ' fixed 12000 height.
        If Sales_Print_Ini.RollSheet = False Then Print_Document.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Print_Document.DefaultPageSettings.PaperSize.Width, 12000)
        ' StandardPrintController prints without the progress dialog.
        Print_Document.PrintController = New StandardPrintController
        Print_Document.OriginAtMargins = True
        If Sales_Print_Ini.RollSheet = True Then
            ' A zero width falls back to the default paper width and is written back to
            ' Sales_Print_Ini.
            If Sales_Print_Ini.Document_Width = 0 Then
                Sales_Print_Ini.Document_Width = Print_Document.DefaultPageSettings.PaperSize.Width
            End If
            Print_PrintPage_Sales_WinPrint_Job_04(Print_Document, New PrintPageEventArgs(g, rect, ClipRect, PS))
            Print_Document.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height))
        End If
        ' The bitmap and its Graphics serve only the trial pass.
        g.Dispose()
        bm.Dispose()
        AddHandler Print_Document.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_04
        AddHandler Print_Document.EndPrint, AddressOf Save_PrintPage_Sales


        Return Print_Document

    End Function

End Class
