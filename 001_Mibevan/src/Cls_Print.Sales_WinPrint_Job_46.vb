' Builds a sales print job whose printer, margins and paper size come from Sales_Print_Ini. For
' roll paper, it first calls the page-drawing method directly against an off-screen bitmap. It
' then sizes the paper from Document_Width and PC_Height before wiring the real print events.
Imports System.Drawing.Printing
Imports Bpartner.App_Code.BL
Imports Bpartner.App_Code.Model

Partial Public Class Cls_Print

#Region "Sales WinPrint Job46 "
    Private Function Sales_WinPrint_Job_46() As Printing.PrintDocument

        Dim Pic_Document As New Printing.PrintDocument
        With Pic_Document


            ' An empty name leaves the default printer in place.
            If Sales_Print_Ini.Printer_Name <> String.Empty Then .PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name

            Dim PB_free As RectangleF = Printable_Area(Pic_Document)
            Dim Borderbitmap As Bitmap = New Bitmap(CInt(Math.Floor(PB_free.Width)), CInt(Math.Floor(PB_free.Height)))
            Dim Borderbitmap_Buffer As Graphics = Graphics.FromImage(CType(Borderbitmap, Image))
            Dim Canvas As Rectangle = New Rectangle(PB_free.X, PB_free.Y, PB_free.Width, PB_free.Height)
            Dim Canvas_Buffer As Rectangle = New Rectangle(PB_free.X, PB_free.Y, PB_free.Width, PB_free.Height)
            Dim PS As PageSettings = New PageSettings


            .DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
            .DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
            .DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

            'User Defined Size
            If Sales_Print_Ini.RollSheet = False Then

                ' Keeps the current width. PaperSize uses hundredths of an inch, so 12000 makes a
                ' page 120 inches tall.
                .DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", .DefaultPageSettings.PaperSize.Width, 12000)

            End If
            .PrintController = New StandardPrintController()
            .OriginAtMargins = True

            If Sales_Print_Ini.RollSheet = True Then
                ' A zero width falls back to the current paper width and is written back into
                ' Sales_Print_Ini, so later calls keep it.
                If Sales_Print_Ini.Document_Width = 0 Then Sales_Print_Ini.Document_Width = .DefaultPageSettings.PaperSize.Width
                ' This is a dry run onto the bitmap. The next line reads PC_Height afterwards.
                Print_PrintPage_Sales_WinPrint_Job_46(Pic_Document, New System.Drawing.Printing.PrintPageEventArgs(Borderbitmap_Buffer, Canvas, Canvas_Buffer, PS))
                .DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height))
            End If



            Borderbitmap_Buffer.Dispose()
            Borderbitmap.Dispose()

            AddHandler .PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_46
            ' Save_PrintPage_Sales runs on EndPrint, so only the real job triggers it, not the
            ' direct call above.
            AddHandler .EndPrint, AddressOf Save_PrintPage_Sales

        End With
        Return Pic_Document

    End Function

#End Region

End Class
