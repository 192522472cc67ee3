' Builds and returns a configured, unprinted PrintDocument for a sales print job. It first zeroes
' the shared multi-page running totals, then applies printer name, margins and orientation from
' Sales_Print_Ini. Finally it attaches a per-page drawing handler and an end-of-job handler, so
' the caller only has to start printing.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Data.SqlClient
Imports Bpartner.Cls_Main
Imports Bpartner.Cls_ReportDesign
Imports System.Math
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Partial Public Class Cls_Print

    Private Function Sales_WinPrint_Job_35() As PrintDocument
        Dim Printer As New PrintDocument

        '----------------------More Page Total Variable-----------------

        More_Page_Sno = 0

        ' These totals are class-level fields that persist between jobs, so zeroing them here
        ' makes each job's running sums start from nothing.
        More_Page_Weight = 0
        More_Page_Tot_Qty = 0
        More_Page_Tot_FreeQty = 0
        More_Page_Tot_Item_Name = ""
        More_Page_Tot_Item_Selling = 0
        More_Page_Tot_Basic_Amt = 0
        More_Page_Tot_Net_Amt = 0
        More_Page_Tot_Item_Dis_Perc = 0
        More_Page_Tot_Dis_Amt = 0
        More_Page_Tot_Dis2_Amt = 0
        More_Page_Tot_Exchange_Dis_Amt = 0
        More_Page_Tot_Vat_Perc = 0
        More_Page_Tot_Vat_Amt = 0
        More_Page_Tot_Item_Mrp = 0

        '----------------------More Page Total Variable-----------------


        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            ' When the name is empty, the document keeps the system default printer.
            Printer.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        ' This is queried after the printer name is set, so the area reflects the chosen printer.
        Dim pagesize1 As RectangleF = Printable_Area(Printer)
        Dim bmpPic As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(pagesize1.Width)), Convert.ToInt32(Math.Floor(pagesize1.Height)))
        Dim g As Graphics = Graphics.FromImage(bmpPic)
        Dim r As New Rectangle(CInt(pagesize1.X), CInt(pagesize1.Y), CInt(pagesize1.Width), CInt(pagesize1.Height))
        Dim r1 As New Rectangle(CInt(pagesize1.X), CInt(pagesize1.Y), CInt(pagesize1.Width), CInt(pagesize1.Height))
        Dim ps1 As New System.Drawing.Printing.PageSettings

        ' The bottom margin is not set here and keeps its default value.
        Printer.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Printer.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Printer.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        Printer.PrintController = New System.Drawing.Printing.StandardPrintController
        Printer.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape

        ' With this set, page drawing coordinates start at the margin corner set above rather than
        ' at the paper edge.
        Printer.OriginAtMargins = True
        AddHandler Printer.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_35
        ' EndPrint fires once, after the last page has been printed.
        AddHandler Printer.EndPrint, AddressOf Save_PrintPage_Sales

        g.Dispose()
        bmpPic.Dispose()

        Return Printer

    End Function

End Class
