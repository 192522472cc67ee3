' Builds a PrintDocument for the customer sales order from the SalesEst_Print_Ini settings:
' printer, margins and, for roll paper, a custom page length. For roll paper it first runs the
' page routine once on an off-screen bitmap, then sets the paper size, and finally attaches the
' real PrintPage and EndPrint handlers before returning the document.
Imports System.Drawing.Printing

Partial Public Class Cls_Print
#Region "Print Customer Sales Order"
    Private Function Sales_WinPrint_Job_28() As PrintDocument
        Dim Print_Doc As New PrintDocument
        If SalesEst_Print_Ini.Printer_Name <> String.Empty Then
            Print_Doc.PrinterSettings.PrinterName = SalesEst_Print_Ini.Printer_Name
        End If

        'Select Page Size For Printing
        Dim P_Area As RectangleF = Printable_Area(Print_Doc)
        ' The bitmap only supplies a Graphics surface for the roll-paper dry run, sized to the
        ' floored printable area.
        Dim Print_Bound As New Bitmap(Convert.ToInt32(Math.Floor(P_Area.Width)), Convert.ToInt32(Math.Floor(P_Area.Height)))
        Dim cGraph As Graphics = Graphics.FromImage(Print_Bound)
        Dim myMarginBounds As New Rectangle(CInt(P_Area.X), CInt(P_Area.Y), CInt(P_Area.Width), CInt(P_Area.Height))
        Dim myPageBounds As New Rectangle(CInt(P_Area.X), CInt(P_Area.Y), CInt(P_Area.Width), CInt(P_Area.Height))
        Dim myPageSettings As New PageSettings

        'Select Margin Size For Printing
        Print_Doc.DefaultPageSettings.Margins.Left = SalesEst_Print_Ini.Margin_left
        Print_Doc.DefaultPageSettings.Margins.Top = SalesEst_Print_Ini.Margin_Top
        Print_Doc.DefaultPageSettings.Margins.Right = SalesEst_Print_Ini.Margin_Right
        ' StandardPrintController prints without showing the progress dialog.
        Print_Doc.PrintController = New StandardPrintController()
        Print_Doc.OriginAtMargins = True

        'Select Paper Size For Printing
        If SalesEst_Print_Ini.RollSheet = True Then
            'Find Document Length
            If SalesEst_Print_Ini.Document_Width = 0 Then SalesEst_Print_Ini.Document_Width = Print_Doc.DefaultPageSettings.PaperSize.Width
            ' Dry run into the throwaway bitmap. The custom paper size on the next line is built
            ' only after it, using PC_Height as it stands then.
            Print_PrintPage_Sales_WinPrint_Job_28(Print_Doc, New PrintPageEventArgs(cGraph, myMarginBounds, myPageBounds, myPageSettings))
            Print_Doc.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", SalesEst_Print_Ini.Document_Width, CInt(PC_Height))
        End If

        ' The dry-run surface is released here, whether or not the dry run happened.
        cGraph.Dispose()
        Print_Bound.Dispose()

        'Specify the print routine that will be used to print
        AddHandler Print_Doc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_28
        ' Save_PrintPage_Sales runs when the print job ends.
        AddHandler Print_Doc.EndPrint, AddressOf Save_PrintPage_Sales
        Return Print_Doc
    End Function
#End Region
End Class
