' Builds and configures a PrintDocument for a sales print. It resets the More_Page_* running
' totals, applies the configured printer and margins from Sales_Print_Ini, and attaches the
' page-drawing and end-of-job handlers. The caller receives the document and starts printing.
' Print_PrintPage_Sales_WinPrint_Job_36 then draws each page, and Save_PrintPage_Sales runs once
' the job ends.
Imports System.Drawing.Bitmap
Imports System.Drawing.Printing
Imports System.Drawing
Imports BpartnerPrint
Imports System.String
Imports System.Math
Imports System.Drawing.Drawing2D.GraphicsPath
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient

Imports System.Drawing.Imaging
Imports System.IO.Compression
Imports System.Windows.Forms

Partial Public Class Cls_Print

#Region "Sales_Print_Format_29"

    Private Function Sales_WinPrint_Job_36() As PrintDocument
        Sales_WinPrint_Job_36 = New PrintDocument
        ' The totals are reset here, before any handler is attached, so each new document begins
        ' from zero rather than from the previous job's values.
        More_Page_Sno = 0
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

        '--- Actual Print Paper
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            ' An empty Printer_Name leaves the system default printer selected.
            Sales_WinPrint_Job_36.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If


        '--- Dimensions of the Printable Area on the Printer
        Dim PrintableArea As RectangleF = Printable_Area(Sales_WinPrint_Job_36)

        '--- Create the Memory Bitmap Buffer to draw into 
        Dim MemoryBitmap As New Bitmap(Convert.ToInt32(Math.Floor(PrintableArea.Width)), Convert.ToInt32(Math.Floor(PrintableArea.Height)))

        '--- Create the Graphics object for the buffer (i.e. Memory Bitmap)
        Dim g As Graphics = Graphics.FromImage(MemoryBitmap)

        '--- Calculate the rectangle areas for clearing and for copying the buffer
        Dim rectSrcFram_Logo As New Rectangle(CInt(PrintableArea.X), CInt(PrintableArea.Y), CInt(PrintableArea.Width), CInt(PrintableArea.Height))
        Dim rectDestFram_Logo As New Rectangle(CInt(PrintableArea.X), CInt(PrintableArea.Y), CInt(PrintableArea.Width), CInt(PrintableArea.Height))
        g.Dispose()
        MemoryBitmap.Dispose()


        Dim ps2 As New PageSettings
        ' Only the left, top and right margins come from the settings. The bottom margin keeps the
        ' document's default.
        Sales_WinPrint_Job_36.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Sales_WinPrint_Job_36.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Sales_WinPrint_Job_36.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController sends pages without the status dialog that a PrintDocument shows
        ' by default.
        Sales_WinPrint_Job_36.PrintController = New StandardPrintController
        ' With OriginAtMargins set, coordinates in the PrintPage handler start at the left and top
        ' margin instead of the page corner.
        Sales_WinPrint_Job_36.OriginAtMargins = True
        AddHandler Sales_WinPrint_Job_36.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_36
        ' EndPrint fires once after the last page, so Save_PrintPage_Sales sees the completed job.
        AddHandler Sales_WinPrint_Job_36.EndPrint, AddressOf Save_PrintPage_Sales
    End Function

#End Region

End Class
