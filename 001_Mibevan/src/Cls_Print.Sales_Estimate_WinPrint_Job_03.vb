' Builds a configured sales-estimate PrintDocument and returns it unprinted, with its page handler
' attached. The printer and margins come from SalesEst_Print_Ini. For roll-sheet printing, the
' page handler first runs once against an offscreen bitmap the size of the printable area. Only
' after that run is a custom paper size built from Document_Width and PC_Height.
Imports Mibevan.My.Resources
Imports System.Drawing.Printing
Imports Mibevan.clsMain_Report
Imports System.Drawing.Drawing2D
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports System.Linq
Imports Newtonsoft.Json
Imports BP_Server.Clsmain_Report_Therml
Imports RawPrint

Partial Public Class Cls_Print

    Private Function Sales_Estimate_WinPrint_Job_03() As PrintDocument
        Dim S_Print_Document As New PrintDocument
        ' An empty Printer_Name leaves the system default printer in place.
        If SalesEst_Print_Ini.Printer_Name <> String.Empty Then
            S_Print_Document.PrinterSettings.PrinterName = SalesEst_Print_Ini.Printer_Name
        End If


        Dim Original_Printable_Area As RectangleF
        Original_Printable_Area = Printable_Area(S_Print_Document)

        ' Create the bitmap with the same height and width
        ' as the printable area.
        Dim full_bmp As New Bitmap(
            Convert.ToInt32(Math.Floor(Original_Printable_Area.Width)),
            Convert.ToInt32(Math.Floor(Original_Printable_Area.Height)))
        ' Create a Graphics object on the Bitmap.
        Dim full_gr As Graphics = Graphics.FromImage(full_bmp)

        ' CInt rounds half to even while the bitmap uses Math.Floor, so a width of 283.5 gives a
        ' 283-pixel bitmap but a 284-wide rectangle.
        Dim Com_Printable_Area As New Rectangle(
    CInt(Original_Printable_Area.X),
    CInt(Original_Printable_Area.Y),
    CInt(Original_Printable_Area.Width),
    CInt(Original_Printable_Area.Height))

        ' For the offscreen pass, the margin bounds are the same rectangle as the printable area.
        Dim Com_Margin_Bounds As New Rectangle(
            CInt(Original_Printable_Area.X),
            CInt(Original_Printable_Area.Y),
            CInt(Original_Printable_Area.Width),
            CInt(Original_Printable_Area.Height))


        Dim Com_PageSetting As New PageSettings
        'Set margins from the print settings.
        S_Print_Document.DefaultPageSettings.Margins.Left = SalesEst_Print_Ini.Margin_left
        S_Print_Document.DefaultPageSettings.Margins.Top = SalesEst_Print_Ini.Margin_Top
        S_Print_Document.DefaultPageSettings.Margins.Right = SalesEst_Print_Ini.Margin_Right

        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        S_Print_Document.PrintController = New StandardPrintController()
        ' With OriginAtMargins, drawing coordinates start at the margin corner rather than the
        ' page corner.
        S_Print_Document.OriginAtMargins = True
        If SalesEst_Print_Ini.RollSheet = True Then

            ' A zero width falls back to the current paper width, in hundredths of an inch.
            If SalesEst_Print_Ini.Document_Width = 0 Then
                SalesEst_Print_Ini.Document_Width = S_Print_Document.DefaultPageSettings.PaperSize.Width
            End If
            Print_PrintPage_Sales_Estimate_WinPrint_Job_03(S_Print_Document,
            New PrintPageEventArgs(full_gr, Com_Printable_Area, Com_Margin_Bounds, Com_PageSetting))
            ' PC_Height is read only after the offscreen pass above.
            S_Print_Document.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", SalesEst_Print_Ini.Document_Width, CInt(PC_Height))
        End If
        full_gr.Dispose()
        full_bmp.Dispose()
        ' The handler is attached after the offscreen pass, so that pass is not driven by a print
        ' event.
        AddHandler S_Print_Document.PrintPage, AddressOf Print_PrintPage_Sales_Estimate_WinPrint_Job_03

        Return S_Print_Document
    End Function

End Class
