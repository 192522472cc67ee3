' Builds a PrintDocument for a sales print job from the printer name, margins and orientation in
' Sales_Print_Ini. The PrintPage and EndPrint handlers it attaches do the drawing and the
' end-of-job work, and the caller must start printing.
Imports System.Drawing.Printing
Partial Public Class Cls_Print

#Region "Sales_Waybill_Print_69"
    Private Function Sales_WinPrint_Job_44() As PrintDocument
        Dim m_document As New PrintDocument()
        ' More_Page_Sno is class-level state, set back to zero for each new document.
        More_Page_Sno = 0

        ' An empty name leaves the system's default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            m_document.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        Dim paperSize As Rectangle
        Dim rootPaperSize As Rectangle
        Dim pageArea As RectangleF = Printable_Area(m_document)

        Dim bitMap As New Bitmap(Convert.ToInt32(Math.Floor(pageArea.Width)), Convert.ToInt32(Math.Floor(pageArea.Height)))
        Dim G_bitmap As Graphics = Graphics.FromImage(bitMap)
        G_bitmap.Dispose()
        bitMap.Dispose()
        paperSize = New Rectangle(CInt(pageArea.X), CInt(pageArea.Y), CInt(pageArea.Width), CInt(pageArea.Height))
        rootPaperSize = New Rectangle(CInt(pageArea.X), CInt(pageArea.Y), CInt(pageArea.Width), CInt(pageArea.Height))
        Dim P_Setting As New PageSettings

        ' Only left, top and right margins are set; the bottom margin keeps its default.
        m_document.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        m_document.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        m_document.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        ' StandardPrintController prints without the progress dialog.
        m_document.PrintController = New StandardPrintController()
        m_document.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        ' With this set, drawing coordinates start at the margin corner rather than the paper
        ' edge.
        m_document.OriginAtMargins = True

        AddHandler m_document.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_44
        AddHandler m_document.EndPrint, AddressOf Save_PrintPage_Sales

        Return m_document
    End Function

#End Region

End Class
