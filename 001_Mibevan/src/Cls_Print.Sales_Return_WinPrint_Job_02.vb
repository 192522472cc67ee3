' Builds a PrintDocument for a sales return job, taking printer name, margins and orientation from
' SalesRet_Print_Ini and attaching the page handler; the caller starts printing.
Imports System.Math
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Security.Permissions
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Drawing
Partial Public Class Cls_Print
    '<File_Print_Based_Customization_Functions>
    Private Function Sales_Return_WinPrint_Job_02() As Printing.PrintDocument
        Dim PrintDoc As New System.Drawing.Printing.PrintDocument

        ' Resets the shared More_Page_Sno to 0 before a new document is built.
        More_Page_Sno = 0
        ' An empty printer name leaves the system default printer selected.
        If SalesRet_Print_Ini.Printer_Name <> String.Empty Then
            PrintDoc.PrinterSettings.PrinterName = SalesRet_Print_Ini.Printer_Name
        End If
        Dim ThisPageImageArea1 As RectangleF = Printable_Area(PrintDoc)
        Dim MyBitmap1 As New Bitmap(CInt(Floor(ThisPageImageArea1.Width)), CInt(Floor(ThisPageImageArea1.Height)))
        Dim pnl1 As Graphics = Graphics.FromImage(MyBitmap1)
        pnl1.Dispose()
        MyBitmap1.Dispose()
        Dim MyBitmap2 As Rectangle = New Rectangle(CInt(ThisPageImageArea1.X), CInt(ThisPageImageArea1.Y), CInt(ThisPageImageArea1.Width), CInt(ThisPageImageArea1.Height))

        Dim pnl2 As Rectangle = New Rectangle(CInt(ThisPageImageArea1.X), CInt(ThisPageImageArea1.Y), CInt(ThisPageImageArea1.Width), CInt(ThisPageImageArea1.Height))

        Dim ps As New PageSettings
        ' Margins are in hundredths of an inch; the bottom margin is not set and keeps its
        ' default.
        PrintDoc.DefaultPageSettings.Margins.Left = SalesRet_Print_Ini.Margin_left
        PrintDoc.DefaultPageSettings.Margins.Top = SalesRet_Print_Ini.Margin_Top
        PrintDoc.DefaultPageSettings.Margins.Right = SalesRet_Print_Ini.Margin_Right

        ' StandardPrintController prints without the progress dialog that PrintDocument shows by
        ' default.
        PrintDoc.PrintController = New StandardPrintController
        PrintDoc.DefaultPageSettings.Landscape = SalesRet_Print_Ini.IsLandscape
        ' Drawing coordinates in the page handler start at the top-left margin rather than the
        ' paper edge.
        PrintDoc.OriginAtMargins = True

        ' The handler runs once per page and decides whether more pages follow.
        AddHandler PrintDoc.PrintPage, AddressOf Print_PrintPage_Sales_Return_WinPrint_Job_02
        Return PrintDoc

    End Function
End Class
