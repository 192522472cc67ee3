' Builds a PrintDocument for sales estimate printing from the SalesEst_Print_Ini settings and
' resets More_Page_Sno, but draws nothing itself. The PrintPage handler draws the pages once the
' returned document is printed.
Imports System.Drawing.Printing
Partial Public Class Cls_Print

    Private Function Sales_Estimate_WinPrint_Job_06() As PrintDocument
        Dim pprint As New PrintDocument
        More_Page_Sno = 0
        ' An empty name leaves the system default printer in place.
        If SalesEst_Print_Ini.Printer_Name <> String.Empty Then pprint.PrinterSettings.PrinterName = SalesEst_Print_Ini.Printer_Name
        Dim rf As RectangleF = Printable_Area(pprint)

        Dim bm As New Bitmap(Convert.ToInt32(Math.Floor(rf.Width)), _
        Convert.ToInt32(Math.Floor(rf.Height)))

        Dim g As Graphics = Graphics.FromImage(bm)
        g.Dispose()
        bm.Dispose()

        Dim rect As New Rectangle(CInt(rf.X), CInt(rf.Y), CInt(rf.Width), CInt(rf.Height))
        Dim Clip As New Rectangle(CInt(rf.X), CInt(rf.Y), CInt(rf.Width), CInt(rf.Height))

        Dim pg As New PageSettings
        pprint.DefaultPageSettings.Margins.Left = SalesEst_Print_Ini.Margin_left
        pprint.DefaultPageSettings.Margins.Top = SalesEst_Print_Ini.Margin_Top
        pprint.DefaultPageSettings.Margins.Right = SalesEst_Print_Ini.Margin_Right

        ' Prints without the progress dialog that PrintDocument shows by default.
        pprint.PrintController = New StandardPrintController
        pprint.DefaultPageSettings.Landscape = SalesEst_Print_Ini.IsLandscape
        ' Drawing coordinates in the handler start at the top-left margin corner, not the paper
        ' edge.
        pprint.OriginAtMargins = True

        AddHandler pprint.PrintPage, AddressOf Print_PrintPage_Sales_Estimate_WinPrint_Job_06

        Return pprint

    End Function

End Class
