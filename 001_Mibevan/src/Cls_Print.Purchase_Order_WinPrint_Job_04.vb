' Builds a PrintDocument for purchase-order job 04 without starting it. The printer and margins
' come from the purchase-order print settings, and the page and end-of-print handlers are
' attached, so the caller only has to call Print on the returned document.
Imports Bpartner.Relax_Support
Imports System.Data.SqlClient
Imports System.Math
Imports Bpartner.DatabaseLayer
Imports System.Drawing
Imports C1.C1Excel
Imports System.Drawing.Drawing2D
Imports Bpartner.Support
Imports System.Drawing.Printing
Imports RawPrint
Imports System.Drawing.Imaging
Imports Bpartner.Relax_DataLayer
Imports Newtonsoft.Json
Imports C1.Win.C1Report
Imports C1.C1Excel.XLSheet

Partial Public Class Cls_Print

#Region "Purchase Order"

    Private Function Purchase_Order_WinPrint_Job_04() As Printing.PrintDocument

        Dim pr As New Printing.PrintDocument

        ' An empty configured name keeps the system default printer; only a non-empty name
        ' overrides it.
        If ModPrintVariables.PurchaseOrd_Print_Ini.Printer_Name = String.Empty Then
        Else
            pr.PrinterSettings.PrinterName = ModPrintVariables.PurchaseOrd_Print_Ini.Printer_Name
        End If

        Dim prArea As RectangleF = Printable_Area(pr)
        Dim bmp As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(prArea.Width)), Convert.ToInt32(Math.Floor(prArea.Height)))
        Dim tgr As Graphics = Graphics.FromImage(bmp)
        Dim pSrc As Rectangle = New Rectangle(CInt(prArea.X), CInt(prArea.Y), CInt(prArea.Width), CInt(prArea.Height))
        Dim pDst As Rectangle = New Rectangle(CInt(prArea.X), CInt(prArea.Y), CInt(prArea.Width), CInt(prArea.Height))
        Dim ps As New PageSettings

        ' Only the left, top and right margins come from the settings, so the bottom margin keeps
        ' the printer's default.
        pr.DefaultPageSettings.Margins.Left = ModPrintVariables.PurchaseOrd_Print_Ini.Margin_left
        pr.DefaultPageSettings.Margins.Top = ModPrintVariables.PurchaseOrd_Print_Ini.Margin_Top
        pr.DefaultPageSettings.Margins.Right = ModPrintVariables.PurchaseOrd_Print_Ini.Margin_Right

        pr.PrintController = New StandardPrintController
        ' With OriginAtMargins, page-handler coordinates start at the margin corner rather than
        ' the paper corner.
        pr.OriginAtMargins = True

        tgr.Dispose()
        bmp.Dispose()
        ' The handlers are attached to this new document; PrintPage runs for each page and
        ' EndPrint runs once after the last one.
        AddHandler pr.PrintPage, AddressOf Print_PrintPage_Purchase_Order_WinPrint_Job_04
        AddHandler pr.EndPrint, AddressOf Save_PrintPage_Purchase_Order
        Return pr

    End Function

#End Region

End Class
