' Builds a PrintDocument for the sales job from the Sales_Print_Ini settings (printer, margins,
' orientation) and returns it unprinted. Once the caller prints it,
' Print_PrintPage_Sales_WinPrint_Job_37 draws each page and Save_PrintPage_Sales runs at EndPrint.
Imports System.Drawing.Printing

Partial Public Class Cls_Print


    Private Function Sales_WinPrint_Job_37() As PrintDocument
        Dim PrintDoc As New PrintDocument
        ' Cleared each time a new document is built, before any handler runs.
        More_Page_Sno = 0

        '''''''''''''''''''ASIGN PRINTER TO PRINTDOC''''''''''''''''
        If Sales_Print_Ini.Printer_Name <> String.Empty Then PrintDoc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name

        '''''''''''''''''''' IMAGE FOR GRAPHICS '''''''''''''''''''''
        Dim pt As RectangleF = Printable_Area(PrintDoc)
        Dim bmap As New Bitmap(Convert.ToInt32(Math.Floor(pt.Width)), Convert.ToInt32(Math.Floor(pt.Height)))
        Dim g As Graphics = Graphics.FromImage(bmap)
        Dim sourceRec As New Rectangle(CInt(pt.X), CInt(pt.Y), CInt(pt.Width), CInt(pt.Height))
        Dim destiRec As New Rectangle(CInt(pt.X), CInt(pt.Y), CInt(pt.Width), CInt(pt.Height))
        g.Dispose()
        bmap.Dispose()

        Dim ps As New PageSettings

        ' Only the left, top and right margins are set, so the bottom margin keeps the printer's
        ' default.
        PrintDoc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        PrintDoc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        PrintDoc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        ' StandardPrintController prints without showing the progress dialog.
        PrintDoc.PrintController = New StandardPrintController

        ''''''''''''''''''''' PRINT SIZE '''''''''''''''''''''''''
        PrintDoc.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        ' Drawing coordinates in the page handler start at the margin corner, not the paper edge.
        PrintDoc.OriginAtMargins = True
        AddHandler PrintDoc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_37
        AddHandler PrintDoc.EndPrint, AddressOf Save_PrintPage_Sales
        Return PrintDoc
    End Function


End Class
