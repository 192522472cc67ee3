' Builds a PrintDocument for a restaurant receipt, or for a kitchen token when
' Prop_Print_Multiple_Kitchen is set, and returns it unprinted with the matching PrintPage handler
' attached. The printer name comes from Sales_Print_Ini and is overridden by _Printer_Name only in
' kitchen mode with a non-empty name. For roll paper, the same handler first runs once against a
' bitmap the size of the printable area, and the paper height is then read from PC_Height.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Partial Public Class Cls_Print

    Private Function Restaurant_WinPrint_Job_03(Optional ByVal _Printer_Name As String = "") As PrintDocument
        Dim PrintDoc As System.Drawing.Printing.PrintDocument = New PrintDocument
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            PrintDoc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        If Prop_Print_Multiple_Kitchen = True And _Printer_Name <> "" Then
            PrintDoc.PrinterSettings.PrinterName = _Printer_Name
        End If
        ' Area is read after the printer is chosen, so the bitmap matches the printer that will
        ' actually print.
        Dim Area As System.Drawing.RectangleF = Printable_Area(PrintDoc)

        Dim _Bitmap As New Bitmap(Convert.ToInt32(Math.Floor(Area.Width)), Convert.ToInt32(Math.Floor(Area.Height)))
        Dim _grp As Graphics = Graphics.FromImage(_Bitmap)
        Dim source As New Rectangle(Area.X, Area.Y, Area.Width, Area.Height)
        Dim Dest As Rectangle = New Rectangle(Area.X, Area.Y, Area.Width, Area.Height)
        Dim grPPs As New PageSettings

        PrintDoc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        PrintDoc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        PrintDoc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        PrintDoc.PrintController = New StandardPrintController
        PrintDoc.OriginAtMargins = True
        If Sales_Print_Ini.RollSheet Then
            ' A zero width is replaced by the paper width and written back into Sales_Print_Ini,
            ' so later calls keep that width.
            If Sales_Print_Ini.Document_Width = 0 Then Sales_Print_Ini.Document_Width = PrintDoc.DefaultPageSettings.PaperSize.Width
            If Prop_Print_Multiple_Kitchen Then
                Call Print_PrintPage_Kitchen_Token_WinPrint_Job_01(PrintDoc, New PrintPageEventArgs(_grp, source, Dest, grPPs))
                ' A token longer than the bitmap leaves its next line; the print starts again at the first.
                Plain_Row = 0
            Else
                Call Print_PrintPage_Restaurant_WinPrint_Job_03(PrintDoc, New PrintPageEventArgs(_grp, source, Dest, grPPs))
            End If
            ' The custom size is set after the off-screen pass, so it uses whatever PC_Height that
            ' pass left.
            PrintDoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)
        End If

        _grp.Dispose()
        _Bitmap.Dispose()
        ' The handler used for the off-screen pass also draws the real pages when the caller
        ' prints.
        If Prop_Print_Multiple_Kitchen Then
            AddHandler PrintDoc.PrintPage, AddressOf Print_PrintPage_Kitchen_Token_WinPrint_Job_01
        Else
            AddHandler PrintDoc.PrintPage, AddressOf Print_PrintPage_Restaurant_WinPrint_Job_03
        End If
        Return PrintDoc

    End Function

End Class
