' Builds and returns a ready-to-print PrintDocument for the sales receipt. For roll paper it first
' runs the page handler once, drawing into an off-screen bitmap. It then sets the paper to
' Document_Width by PC_Height. Sheet paper gets a fixed tall size instead. The same handler is
' attached to PrintPage, and Save_PrintPage_Sales to EndPrint, so the caller only needs to call
' Print.
Imports Bpartner.ModPrintVariables
Imports Bpartner.Prj_Var
Imports System.Drawing.Printing
Imports RawPrint
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class Cls_Print

    Private Function Sales_WinPrint_Job_03() As PrintDocument
        Dim Printer As New PrintDocument()
        ' An empty name keeps the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then Printer.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        Dim PaperArea As RectangleF = Printable_Area(Printer)
        Dim img As New Bitmap(Convert.ToInt32(Math.Floor(PaperArea.Width)), Convert.ToInt32(Math.Floor(PaperArea.Height)))
        Dim g As Graphics = Graphics.FromImage(img)
        ' During the dry run the handler reads this rectangle as MarginBounds, so its column
        ' widths come from the printable-area width here.
        Dim PageRect As New Rectangle(PaperArea.X, PaperArea.Y, PaperArea.Width, PaperArea.Height)
        Dim PagePixelRect As New Rectangle(PaperArea.X, PaperArea.Y, PaperArea.Width, PaperArea.Height)
        Dim PrtSettings As New PageSettings()

        Printer.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Printer.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Printer.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        If Not Sales_Print_Ini.RollSheet Then
            ' Sheet paper gets a fixed 12000, i.e. 120 inches tall.
            Printer.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Printer.DefaultPageSettings.PaperSize.Width, 12000)
        End If
        ' This replaces the default controller, which shows a progress dialog while printing.
        Printer.PrintController = New StandardPrintController()

        ' Drawing coordinates then start at the top-left margin corner, so the handler's zero
        ' positions sit inside the margins.
        Printer.OriginAtMargins = True

        If Sales_Print_Ini.RollSheet Then
            ' Zero means unset; the printer's paper width is used.
            If Sales_Print_Ini.Document_Width = 0 Then Sales_Print_Ini.Document_Width = Printer.DefaultPageSettings.PaperSize.Width
            Print_PrintPage_Sales_WinPrint_Job_03(Printer, New System.Drawing.Printing.PrintPageEventArgs(g, PageRect, PagePixelRect, PrtSettings))
            ' PaperSize units are hundredths of an inch, so the page is cut to the measured
            ' height.
            Printer.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)
        End If

        g.Dispose()
        img.Dispose()
        ' The handlers are attached only after the dry run, so that run is a direct call and not a
        ' printed page.
        AddHandler Printer.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_03
        AddHandler Printer.EndPrint, AddressOf Save_PrintPage_Sales

        Return Printer

    End Function

End Class
