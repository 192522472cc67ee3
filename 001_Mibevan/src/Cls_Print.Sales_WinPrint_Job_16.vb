' Builds and returns a configured PrintDocument for this sales job without printing it. Printer,
' margins and paper mode come from Sales_Print_Ini. For roll paper, the page handler first runs
' once on an off-screen bitmap, and the page height is then taken from PC_Height. For sheet paper,
' a fixed tall custom size is used instead.
Imports System.Data.SqlClient
Partial Public Class Cls_Print
    Private Function Sales_WinPrint_Job_16() As System.Drawing.Printing.PrintDocument



        Dim Pd As New System.Drawing.Printing.PrintDocument

        ' An empty name leaves the system default printer in place.
        If Not Sales_Print_Ini.Printer_Name = String.Empty Then
            Pd.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If


        Dim PS As System.Drawing.Printing.PaperSize
        Dim rec As System.Drawing.Printing.PrintPageEventArgs


        Dim bmp As Bitmap


        ' The bitmap matches the printable area, so the trial render uses the same bounds as the
        ' real page.
        Dim printableArea As RectangleF = Printable_Area(Pd)

        bmp = New Bitmap( _
                  Convert.ToInt32(Math.Floor(printableArea.Width)), _
                  Convert.ToInt32(Math.Floor(printableArea.Height)))

        Dim g As Graphics = Graphics.FromImage(bmp)


        Dim PaintBounds As New Drawing.Rectangle( _
                      CInt(printableArea.X), _
                      CInt(printableArea.Y), _
                      CInt(printableArea.Width), _
                      CInt(printableArea.Height))
        Dim pageBounds As New Drawing.Rectangle( _
                      CInt(printableArea.X), _
                      CInt(printableArea.Y), _
                      CInt(printableArea.Width), _
                      CInt(printableArea.Height))


        Dim PS2 As System.Drawing.Printing.PageSettings
        PS2 = New System.Drawing.Printing.PageSettings()

        Pd.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Pd.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Pd.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right



        If Sales_Print_Ini.RollSheet = False Then
            ' PaperSize values are hundredths of an inch, so 12000 gives a 120-inch page at the
            ' current width.
            PS = New System.Drawing.Printing.PaperSize("Custom Paper Size", Pd.DefaultPageSettings.PaperSize.Width, 12000)
            Pd.DefaultPageSettings.PaperSize = PS
        End If

        ' StandardPrintController prints without the default progress dialog.
        Pd.PrintController = New System.Drawing.Printing.StandardPrintController()

        Pd.OriginAtMargins = True

        If Sales_Print_Ini.RollSheet = True Then
            If Sales_Print_Ini.Document_Width = 0 Then
                ' A width of zero falls back to the current paper width, and that value is written
                ' back into Sales_Print_Ini.
                Sales_Print_Ini.Document_Width = Pd.DefaultPageSettings.PaperSize.Width
            End If
            rec = New System.Drawing.Printing.PrintPageEventArgs(g, PaintBounds, pageBounds, PS2)
            ' This trial render must run before PC_Height is read on the next line.
            Print_PrintPage_Sales_WinPrint_Job_16(Pd, rec)
            PS = New System.Drawing.Printing.PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height))
            Pd.DefaultPageSettings.PaperSize = PS
        End If
        ' The bitmap and its Graphics exist only for the trial render; real printing gets its
        ' Graphics from PrintPage.
        g.Dispose()
        bmp.Dispose()
        AddHandler Pd.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_16
        AddHandler Pd.EndPrint, AddressOf Save_PrintPage_Sales
        Return Pd



    End Function
End Class
