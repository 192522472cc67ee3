Imports System.Drawing.Printing
Partial Public Class Cls_Print

    ''' <summary>
    ''' Builds a print document for this sales layout without printing it; for roll paper it first
    ''' draws the page once off-screen so that the paper length can follow the content.
    ''' </summary>
    Private Function Sales_WinPrint_Job_13() As PrintDocument
        Dim pd As New PrintDocument()    '打印
        ' An empty printer name leaves the system default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            pd.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        Dim ps As New PageSettings()
        Dim origRect As RectangleF
        Dim marginBitmap As Bitmap
        Dim marginGraph As Graphics
        Dim marginRect As Rectangle
        Dim marginPage As Rectangle
        'PrintPageEventArgs.MarginBounds 属性返回页面 或边距内部的矩形部分。它从页面边缘向内偏移用户指定的边距 pd.DefaultPageSettings.PrintableArea()
        origRect = Printable_Area(pd)
        ' The bitmap matches the printable area and only serves as a throwaway drawing surface for
        ' the measuring pass below.
        marginBitmap = New Bitmap(CInt(Math.Floor(origRect.Width)), CInt(Math.Floor(origRect.Height)))
        marginGraph = Graphics.FromImage(marginBitmap)
        marginRect = New Rectangle(CInt(origRect.X), CInt(origRect.Y), CInt(origRect.Width), CInt(origRect.Height))
        marginPage = New Rectangle(CInt(origRect.X), CInt(origRect.Y), CInt(origRect.Width), CInt(origRect.Height))

        pd.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        pd.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        pd.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right


        ' On cut-sheet paper the default width is kept and the length is fixed at 12000 hundredths
        ' of an inch.
        If Sales_Print_Ini.RollSheet = False Then pd.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", pd.DefaultPageSettings.PaperSize.Width, 12000) '默认打印单据长度
        '指定通过 PrintDocument 打印的文档的页设置的基础打印机控制器。
        pd.PrintController = New StandardPrintController()

        '指示在页面边距中打印坐标(0 0)。 默认情况下，所有打印机上的原点(0，0)在左上角远离页面一个不可打印区域。
        pd.OriginAtMargins = True

        If Sales_Print_Ini.RollSheet = True Then
            ' A width of zero falls back to the paper's own width, and the setting is updated as
            ' well.
            If Sales_Print_Ini.Document_Width = 0 Then Sales_Print_Ini.Document_Width = pd.DefaultPageSettings.PaperSize.Width
            ' PC_Height is read on the next line, so this off-screen pass must run first for the
            ' custom length to reflect it.
            Print_PrintPage_Sales_WinPrint_Job_13(pd, New PrintPageEventArgs(marginGraph, marginRect, marginPage, ps)) '实现文档内容的打印，为PrintDocument.Print 方法引发,并将用户的打印逻辑写入一个 PrintPage 事件处理程序。
            pd.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height)) '返回指定的打印文档的页面设置，根据打印内容长度
        End If

        marginGraph.Dispose()
        marginBitmap.Dispose()
        '在开始打印文档中的每一页时引发。
        AddHandler pd.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_13
        AddHandler pd.EndPrint, AddressOf Save_PrintPage_Sales

        '返回指定的打印文档的页设置。
        Return pd
    End Function


End Class
