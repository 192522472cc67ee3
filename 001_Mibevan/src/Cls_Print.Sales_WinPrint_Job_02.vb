' Prepares a sales print job by choosing the printer, margins and paper size, then returns the
' document with its page and end-of-print handlers attached. For a roll printer it first runs the
' page handler once on an off-screen bitmap, and only then sets the paper height from PC_Height.
Imports Newtonsoft.Json

Partial Public Class Cls_Print

    Private Function Sales_WinPrint_Job_02() As Printing.PrintDocument
        Dim pd As New Printing.PrintDocument()

        ' An empty name leaves the system default printer.
        If (Sales_Print_Ini.Printer_Name <> String.Empty) Then
            pd.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If
        Dim pr As RectangleF = Printable_Area(pd)
        Dim bm As New Bitmap(Convert.ToInt32(Math.Floor(pr.Width)), Convert.ToInt32(Math.Floor(pr.Height)))

        Dim gType As Graphics = Graphics.FromImage(bm)
        Dim oGrReturn As Rectangle = New Rectangle(CType(pr.X, Integer), CType(pr.Y, Integer), CType(pr.Width, Integer), CType(pr.Height, Integer))

        Dim oPrinterArea As Rectangle = New Rectangle(CType(pr.X, Integer), CType(pr.Y, Integer), CType(pr.Width, Integer), CType(pr.Height, Integer))

        Dim oPageSetup As New Printing.PageSettings()

        pd.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        pd.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        pd.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        If Sales_Print_Ini.RollSheet = False Then
            ' PaperSize units are hundredths of an inch, so 12000 makes a 120-inch page.
            pd.DefaultPageSettings.PaperSize = New Printing.PaperSize("Custom Paper Size", pd.DefaultPageSettings.PaperSize.Width, 12000)
        End If

        pd.PrintController = New Printing.StandardPrintController()
        pd.OriginAtMargins = True

        If Sales_Print_Ini.RollSheet = True Then
            ' A zero width is replaced by the paper width and stored back into Sales_Print_Ini, so
            ' later calls keep it.
            If Sales_Print_Ini.Document_Width = 0 Then Sales_Print_Ini.Document_Width = pd.DefaultPageSettings.PaperSize.Width
            ' Draws onto the bitmap graphics, not the printer.
            Print_PrintPage_Sales_WinPrint_Job_02(pd, New Printing.PrintPageEventArgs(gType, oGrReturn, oPrinterArea, oPageSetup))
            pd.DefaultPageSettings.PaperSize = New Printing.PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height))
        End If
        ' The bitmap served only that off-screen pass.
        gType.Dispose()
        bm.Dispose()
        AddHandler pd.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_02
        AddHandler pd.EndPrint, AddressOf Save_PrintPage_Sales

        Return pd
    End Function

End Class
