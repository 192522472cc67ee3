' Builds a ready-to-print PrintDocument for sales printing, taking the printer name, margins,
' roll-sheet flag and width from Sales_Print_Ini. For roll sheets it first calls the same page
' handler once on an off-screen bitmap, then reads the shared PC_Height to set the paper height.
' Only after that are the PrintPage and EndPrint handlers attached, and More_Page_CurRow is reset
' so the real print starts fresh.
Imports Bpartner.Pub_Class
Imports Bpartner.CommVar
Imports Bpartner.Cls_Excel
Imports Newtonsoft.Json

Imports System.Drawing.Printing

Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports ModPrintVariables
Imports System.Data.SqlClient

Partial Public Class Cls_Print
    '******************************************************************************************************************
    '*****SeltaLio Based Sales Crystal like Printing
    '******************************************************************************************************************

#Region "Seltalio Sales Printing"


    Private Function Sales_WinPrint_Job_31() As System.Drawing.Printing.PrintDocument
        Dim A4Printing As New PrintDocument() 'Printer documnet Class for print
        ' This document is only the sender for the measuring call and is disposed before
        ' returning.
        Dim Printing_Get_height As New PrintDocument()
        If Not Sales_Print_Ini.Printer_Name = String.Empty Then
            A4Printing.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If
        Dim PaperArea As RectangleF = Printable_Area(A4Printing) 'To set our width and height
        ' The bitmap is floored to whole pixels, so a printable width of 827.6 gives 827.
        Dim img As New Bitmap(CInt(Math.Floor(PaperArea.Width)), CInt(Math.Floor(PaperArea.Height)))     'Now we Create New Bmp image 
        Dim Grap As Graphics = Graphics.FromImage(img)  'Now we get Graphics from bitmap to use it for drawing our document

        Dim PA_ClipRect As New Rectangle(CInt(PaperArea.X), CInt(PaperArea.Y), CInt(PaperArea.Width), CInt(PaperArea.Height))
        Dim PageBounds As New Rectangle(CInt(PaperArea.X), CInt(PaperArea.Y), CInt(PaperArea.Width), CInt(PaperArea.Height))
        Dim PrintPageInfo As New Printing.PageSettings
        With A4Printing
            .DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
            .DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
            .DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

            If Sales_Print_Ini.RollSheet = False Then
                ' For cut sheets the current paper width is kept and the height is fixed at 12000
                ' hundredths of an inch.
                .DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", .DefaultPageSettings.PaperSize.Width, 12000)
            End If
            .PrintController = New StandardPrintController    'make the print window hide
            .OriginAtMargins = True     'Make all the printing happen within the margins.

            If Sales_Print_Ini.RollSheet = True Then
                ' A width of zero means the printer's current paper width is used.
                If Sales_Print_Ini.Document_Width = 0 Then
                    Sales_Print_Ini.Document_Width = .DefaultPageSettings.PaperSize.Width
                End If
                ' Cleared so that a zero after the measuring call shows that no height was
                ' recorded.
                PC_Height = 0
                Call Print_PrintPage_Sales_WinPrint_Job_31(Printing_Get_height, New System.Drawing.Printing.PrintPageEventArgs(Grap, PA_ClipRect, PageBounds, PrintPageInfo))
                If PC_Height = 0 Then
                    PC_Height = .DefaultPageSettings.PaperSize.Height
                End If
                .DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height))
                ' The measuring call may have advanced this row counter, so it is reset before the
                ' real print.
                More_Page_CurRow = 0
            End If

            AddHandler .PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_31
            AddHandler .EndPrint, AddressOf Save_PrintPage_Sales
        End With
        ' The drawing surface was needed only for measuring. The caller owns and disposes
        ' A4Printing.
        Grap.Dispose()
        img.Dispose()
        Printing_Get_height.Dispose()
        Return A4Printing
    End Function

#End Region


End Class
