' Builds and returns a configured PrintDocument for a sales print job, using printer, margin and
' orientation values from ModPrintVariables.Sales_Print_Ini. Drawing is left to
' Print_PrintPage_Sales_WinPrint_Job_30 and end-of-job work to Save_PrintPage_Sales, which are
' attached as event handlers. Those handlers run only once the caller prints the returned
' document.
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Partial Public Class Cls_Print

#Region "Sales Order Print"
#Region "Print  design - 30 ( Sales Order(QD) 10*13 inch ) "
    Private Function Sales_WinPrint_Job_30() As PrintDocument
        Dim CPrint As PrintDocument = New PrintDocument
        '/25-08-2023
        More_Page_Sno = 0
        ' An empty configured name leaves the document on the system default printer.
        If ModPrintVariables.Sales_Print_Ini.Printer_Name <> String.Empty Then
            CPrint.PrinterSettings.PrinterName = ModPrintVariables.Sales_Print_Ini.Printer_Name
        End If
        Dim ps As Drawing.Printing.PageSettings = CPrint.DefaultPageSettings
        Dim prnArea As RectangleF = Printable_Area(CPrint)
        Dim MyBM = New System.Drawing.Bitmap(Convert.ToInt32(Math.Floor(prnArea.Width)), Convert.ToInt32(Math.Floor(prnArea.Height)))
        Dim grfx = Graphics.FromImage(MyBM)
        Dim rectSource As New Rectangle(prnArea.X, prnArea.Y, prnArea.Width, prnArea.Height)
        Dim RectDestination As New Rectangle(prnArea.X, prnArea.Y, prnArea.Width, prnArea.Height)
        Dim paGe As PageSettings = New PageSettings
        CPrint.DefaultPageSettings.Margins.Left = ModPrintVariables.Sales_Print_Ini.Margin_left
        CPrint.DefaultPageSettings.Margins.Top = ModPrintVariables.Sales_Print_Ini.Margin_Top
        CPrint.DefaultPageSettings.Margins.Right = ModPrintVariables.Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without the progress dialog that WinForms shows by
        ' default.
        CPrint.PrintController = New Printing.StandardPrintController
        '06-04-222
        CPrint.DefaultPageSettings.Landscape = ModPrintVariables.Sales_Print_Ini.IsLandscape
        ' Drawing coordinates in the page handler then start at the margin corner, so the margins
        ' set above shift all output.
        CPrint.OriginAtMargins = True
        AddHandler CPrint.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_30
        AddHandler CPrint.EndPrint, AddressOf Save_PrintPage_Sales
        grfx.Dispose()
        MyBM.Dispose()
        Return CPrint
    End Function
#End Region

#End Region
End Class
