' Builds a PrintDocument for a restaurant or kitchen token, choosing the printer, the margins and,
' for roll paper, a paper size fitted to the content. On roll sheets the page handler first runs
' once against an off-screen bitmap, and only then is the page height read from PC_Height, so that
' dry run must come before the paper size is set. The matching handler is then attached to
' PrintPage and the unprinted document is returned to the caller.
Imports System.Drawing.Printing

Partial Public Class Cls_Print

#Region "Printing restaurant token"


    Private Function Restaurant_WinPrint_Job_02(Optional ByVal _Printer_Name As String = "") As PrintDocument
        Dim _PrintDocument_1 As New PrintDocument

        If Sales_Print_Ini.Printer_Name <> String.Empty Then _PrintDocument_1.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        ' The argument overrides the configured printer only in multiple-kitchen mode, and an
        ' empty argument keeps the configured printer.
        If Prop_Print_Multiple_Kitchen And _Printer_Name <> "" Then _PrintDocument_1.PrinterSettings.PrinterName = _Printer_Name

        Dim _RectF As RectangleF = Printable_Area(_PrintDocument_1)
        Dim _Bmp As New Bitmap(Convert.ToInt32(Math.Floor(_RectF.Width)), Convert.ToInt32(Math.Floor(_RectF.Height)))
        Dim _Gr As Graphics = System.Drawing.Graphics.FromImage(_Bmp)
        Dim _Rec1 As New Rectangle(_RectF.X, _RectF.Y, _RectF.Width, _RectF.Height)
        Dim _Rec2 As New Rectangle(_RectF.X, _RectF.Y, _RectF.Width, _RectF.Height)
        Dim _PageSetup As New PageSettings
        _PrintDocument_1.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        _PrintDocument_1.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        _PrintDocument_1.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        ' StandardPrintController sends the job without showing a progress dialog.
        _PrintDocument_1.PrintController = New StandardPrintController()
        _PrintDocument_1.OriginAtMargins = True
        If Sales_Print_Ini.RollSheet = True Then
            ' A zero width falls back to the printer's default paper width, in hundredths of an
            ' inch, and is stored back for later calls.
            If Sales_Print_Ini.Document_Width = 0 Then Sales_Print_Ini.Document_Width = _PrintDocument_1.DefaultPageSettings.PaperSize.Width
            If Prop_Print_Multiple_Kitchen = True Then
                Print_PrintPage_Kitchen_Token_WinPrint_Job_01(_PrintDocument_1, New PrintPageEventArgs(_Gr, _Rec1, _Rec2, _PageSetup))
                ' A token longer than the bitmap leaves its next line; the print starts again at the first.
                Plain_Row = 0
            Else
                Print_PrintPage_Restaurant_WinPrint_Job_02(_PrintDocument_1, New PrintPageEventArgs(_Gr, _Rec1, _Rec2, _PageSetup))
            End If
            _PrintDocument_1.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height))
        End If

        _Gr.Dispose()
        _Bmp.Dispose()
        If Prop_Print_Multiple_Kitchen = True Then
            AddHandler _PrintDocument_1.PrintPage, AddressOf Print_PrintPage_Kitchen_Token_WinPrint_Job_01
        Else
            AddHandler _PrintDocument_1.PrintPage, AddressOf Print_PrintPage_Restaurant_WinPrint_Job_02
        End If

        Return _PrintDocument_1
    End Function


#End Region


End Class
