' Builds a ready-to-print document for a sales estimate, taking printer, margins and paper
' settings from SalesEst_Print_Ini. For roll sheets it first runs the page handler once onto an
' off-screen bitmap, then sizes custom paper from PC_Height, which is read after that pass. The
' handler is attached only at the end, for real printing.
Imports Bpartner.ModPrintVariables
Imports System.Drawing.Printing

Partial Public Class Cls_Print
    Private Function Sales_Estimate_WinPrint_Job_02() As Printing.PrintDocument
        Dim m_PrintDocument As New Printing.PrintDocument
        If SalesEst_Print_Ini.Printer_Name <> String.Empty Then m_PrintDocument.PrinterSettings.PrinterName = SalesEst_Print_Ini.Printer_Name
        Dim pm As RectangleF = Printable_Area(m_PrintDocument)
        ' Floor truncates the printable area, so a width of 827.6 becomes 827.
        Dim a2 As New Bitmap(Convert.ToInt32(Math.Floor(pm.Width)), Convert.ToInt32(Math.Floor(pm.Height)))
        Dim m_Graphic As Graphics = Graphics.FromImage(a2)
        Dim m_Rectangle As New Rectangle(CInt(pm.X), CInt(pm.Y), CInt(pm.Width), CInt(pm.Height))
        Dim m_Rectangle1 As New Rectangle(CInt(pm.X), CInt(pm.Y), CInt(pm.Width), CInt(pm.Height))
        Dim mg As Printing.PageSettings
        mg = New Printing.PageSettings


        m_PrintDocument.DefaultPageSettings.Margins.Left = SalesEst_Print_Ini.Margin_left
        m_PrintDocument.DefaultPageSettings.Margins.Top = SalesEst_Print_Ini.Margin_Top
        m_PrintDocument.DefaultPageSettings.Margins.Right = SalesEst_Print_Ini.Margin_Right
        ' StandardPrintController prints without showing a progress dialog.
        m_PrintDocument.PrintController = New Printing.StandardPrintController

        m_PrintDocument.OriginAtMargins = True


        If SalesEst_Print_Ini.RollSheet = True Then
            If SalesEst_Print_Ini.Document_Width = 0 Then
                ' Writes back into the shared settings, so later calls keep this width.
                SalesEst_Print_Ini.Document_Width = m_PrintDocument.DefaultPageSettings.PaperSize.Width
            End If
            ' The dry run draws onto the bitmap graphics, not onto the printer.
            Print_PrintPage_Sales_Estimate_WinPrint_Job_02(m_PrintDocument, New Printing.PrintPageEventArgs(m_Graphic, m_Rectangle, m_Rectangle1, mg))
            m_PrintDocument.DefaultPageSettings.PaperSize = New Printing.PaperSize("Custom Paper Size", SalesEst_Print_Ini.Document_Width, CInt(PC_Height))
        End If
        m_Graphic.Dispose()
        a2.Dispose()
        ' Attached after the dry run, so the real print calls the handler again.
        AddHandler m_PrintDocument.PrintPage, AddressOf Print_PrintPage_Sales_Estimate_WinPrint_Job_02
        Return m_PrintDocument
    End Function

End Class
