' Builds a print document for sales job 38 from the saved print settings. On roll paper, it first
' draws the page once onto an off-screen bitmap, then sizes the paper to Document_Width by
' PC_Height. It attaches the page and end-print handlers before returning the document.
Partial Public Class Cls_Print

#Region "Industries"

#Region "Peltador_Sod"

#Region "Sales"
    Private Function Sales_WinPrint_Job_38() As Printing.PrintDocument

        Dim Prnt_Dcument As New Printing.PrintDocument()

        ' An empty name keeps the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then Prnt_Dcument.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name

        Dim cur_width As Drawing.RectangleF = Printable_Area(Prnt_Dcument)

        Dim BMP As New Bitmap(CType(Math.Floor(cur_width.Width), Integer), CType(Math.Floor(cur_width.Height), Integer))

        Dim g As Graphics = Graphics.FromImage(BMP)

        Dim rec As New Rectangle(cur_width.X, cur_width.Y, cur_width.Width, cur_width.Height)
        Dim rec1 As New Rectangle(cur_width.X, cur_width.Y, cur_width.Width, cur_width.Height)

        Dim PS As New Printing.PageSettings

        Prnt_Dcument.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Prnt_Dcument.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Prnt_Dcument.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        If Sales_Print_Ini.RollSheet = False Then
            ' PaperSize units are hundredths of an inch, so a 12000 height gives 120 inches at the
            ' current width.
            Prnt_Dcument.DefaultPageSettings.PaperSize = New Printing.PaperSize("Custom Paper Size", Prnt_Dcument.DefaultPageSettings.PaperSize.Width, 12000)
        End If
        ' StandardPrintController prints without a progress dialog.
        Prnt_Dcument.PrintController = New Printing.StandardPrintController

        Prnt_Dcument.OriginAtMargins = True

        If Sales_Print_Ini.RollSheet = True Then

            If Sales_Print_Ini.Document_Width = 0 Then
                ' A zero width falls back to the current paper width.
                Sales_Print_Ini.Document_Width = Prnt_Dcument.DefaultPageSettings.PaperSize.Width
            End If

            ' The dry run draws onto the bitmap with a blank PageSettings, before PC_Height is
            ' read below.
            Print_PrintPage_Sales_WinPrint_Job_38(Prnt_Dcument, New Printing.PrintPageEventArgs(g, rec, rec1, PS))
            Prnt_Dcument.DefaultPageSettings.PaperSize = New Printing.PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)
        End If

        AddHandler Prnt_Dcument.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_38
        AddHandler Prnt_Dcument.EndPrint, AddressOf Save_PrintPage_Sales

        ' The bitmap and its graphics serve only the dry run.
        g.Dispose()
        BMP.Dispose()

        Return Prnt_Dcument
    End Function

#End Region

#End Region

#End Region


End Class
