' Builds a ready-to-print PrintDocument for this sales print job without printing it; the caller
' starts printing. Printer name, margins and orientation come from the shared Sales_Print_Ini
' settings. Page drawing and the end-of-job step are handled by the two attached handlers.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D


Partial Public Class Cls_Print

#Region "Sales Dot Matrix Print"


    '#########################################################################################################
    ' Description   : Print Prev
    ' Create On     : 28 Jan 2021
    ' Last update On: 09 Feb 2021
    '#########################################################################################################
    Private Function Sales_WinPrint_Job_33() As PrintDocument
        Dim pDoc As New PrintDocument

        ' Reset here so a page count left from an earlier job does not carry into this one.
        More_Page_Sno = 0

        ' An empty name leaves the system default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            pDoc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If


        Dim margin = Printable_Area(pDoc)
        Dim bm As New Bitmap(Convert.ToInt32(Math.Floor(margin.Width)), Convert.ToInt32(Math.Floor(margin.Height)))
        Dim gh As Graphics = Graphics.FromImage(bm)
        gh.Dispose()
        bm.Dispose()
        Dim destRect As New Rectangle(margin.X, margin.Y, margin.Width, margin.Height)
        Dim srcrect As New Rectangle(margin.X, margin.Y, margin.Width, margin.Height)
        Dim Mypagesetting = New PageSettings()
        ' Only the left, top and right margins are set; the bottom keeps its default.
        pDoc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        pDoc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        pDoc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' The standard controller prints without showing a progress dialog.
        pDoc.PrintController = New StandardPrintController
        pDoc.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        ' Drawing coordinates in the page handler are measured from the margin corner, not the
        ' paper edge.
        pDoc.OriginAtMargins = True
        AddHandler pDoc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_33
        ' Runs once after the last page, when the job ends.
        AddHandler pDoc.EndPrint, AddressOf Save_PrintPage_Sales

        Return pDoc
    End Function




#End Region


End Class
