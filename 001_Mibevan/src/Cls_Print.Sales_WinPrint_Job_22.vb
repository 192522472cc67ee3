' Builds a sales print document from Sales_Print_Ini settings. For roll paper, it first draws the
' page once onto an off-screen bitmap, then sets a custom paper length from PC_Height, and finally
' attaches the page and end-of-print handlers.
Imports System.Drawing.Printing

Partial Public Class Cls_Print
    Private Function Sales_WinPrint_Job_22() As System.Drawing.Printing.PrintDocument

        Dim Sales_Print_Doc As New System.Drawing.Printing.PrintDocument


        ' An empty name keeps the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then

            Sales_Print_Doc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name

        End If

        Dim area As System.Drawing.RectangleF = Printable_Area(Sales_Print_Doc)
        ' The bitmap only serves as a drawing surface for the roll-paper dry run.
        Dim bmp As New System.Drawing.Bitmap(CInt(Math.Floor(area.Width)), CInt(Math.Floor(area.Height)))
        Dim ev_W As New System.Drawing.Printing.PrintPageEventArgs(Graphics.FromImage(bmp), New Rectangle(CInt(area.X), CInt(area.Y), CInt(area.Width), CInt(area.Height)), New Rectangle(CInt(area.X), CInt(area.Y), CInt(area.Width), CInt(area.Height)), New PageSettings)

        With Sales_Print_Doc.DefaultPageSettings
            .Margins.Left = Sales_Print_Ini.Margin_left
            .Margins.Top = Sales_Print_Ini.Margin_Top
            .Margins.Right = Sales_Print_Ini.Margin_Right
        End With

        Sales_Print_Doc.PrintController = New Printing.StandardPrintController()
        Sales_Print_Doc.OriginAtMargins = True

        If Sales_Print_Ini.RollSheet = True Then

            ' Zero means no width is configured, so the paper width is used and stored back into
            ' the settings.
            If Sales_Print_Ini.Document_Width = 0 Then
                Sales_Print_Ini.Document_Width = Sales_Print_Doc.DefaultPageSettings.PaperSize.Width
            End If

            ' This dry run draws to the bitmap and not to the printer.
            Print_PrintPage_Sales_WinPrint_Job_22(Sales_Print_Doc, ev_W)

            Sales_Print_Doc.DefaultPageSettings.PaperSize = New Printing.PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height))

        End If

        ev_W.Graphics.Dispose()
        bmp.Dispose()
        ' The handlers are attached after the dry run, so real printing draws again on the
        ' printer's Graphics.
        AddHandler Sales_Print_Doc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_22

        AddHandler Sales_Print_Doc.EndPrint, AddressOf Save_PrintPage_Sales

        Return Sales_Print_Doc

    End Function
End Class
