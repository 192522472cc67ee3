' Builds and returns a PrintDocument set up from Sto_Print_Ini: printer, margins and a
' StandardPrintController. For roll paper, the page handler first runs once against an off-screen
' bitmap the size of the printable area, and PC_Height then sets the paper height.
Imports System.Drawing.Printing

Partial Public Class Cls_Print
    Private Function Sto_WinPrint_Job_01() As PrintDocument
        Dim Pr As New Drawing.Printing.PrintDocument
        ' An empty name leaves the system default printer selected.
        If Sto_Print_Ini.Printer_Name <> String.Empty Then
            Pr.PrinterSettings.PrinterName = Sto_Print_Ini.Printer_Name
        End If
        Dim Page_Area As RectangleF = Printable_Area(Pr)
        Dim Item_Bitmap As New Bitmap(Convert.ToInt32(Math.Floor(Page_Area.Width)), Convert.ToInt32(Math.Floor(Page_Area.Height)))
        Dim Item_Graphics As Graphics = Graphics.FromImage(Item_Bitmap)
        Dim ClientRect As New Rectangle(CInt(Page_Area.X), CInt(Page_Area.Y), CInt(Page_Area.Width), CInt(Page_Area.Height))
        Dim PageBoundsPointer As New Rectangle(CInt(Page_Area.X), CInt(Page_Area.Y), CInt(Page_Area.Width), CInt(Page_Area.Height))
        Dim e As New Printing.PageSettings
        Pr.DefaultPageSettings.Margins.Left = Sto_Print_Ini.Margin_left
        Pr.DefaultPageSettings.Margins.Top = Sto_Print_Ini.Margin_Top
        Pr.DefaultPageSettings.Margins.Right = Sto_Print_Ini.Margin_Right
        Pr.PrintController = New Drawing.Printing.StandardPrintController
        Pr.OriginAtMargins = True
        If Sto_Print_Ini.RollSheet Then
            ' This dry run draws into the bitmap, not the printer, and it must come before the
            ' next line, which reads PC_Height.
            Print_PrintPage_Sto_WinPrint_Job_01(Pr, New PrintPageEventArgs(Item_Graphics, ClientRect, PageBoundsPointer, e))
            ' Keeps the current paper width and replaces only the height.
            Pr.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Pr.DefaultPageSettings.PaperSize.Width, CInt(PC_Height))
        End If
        Item_Graphics.Dispose()
        Item_Bitmap.Dispose()
        ' The handler is attached after the dry run, so actual printing calls it again.
        AddHandler Pr.PrintPage, New Drawing.Printing.PrintPageEventHandler(AddressOf Print_PrintPage_Sto_WinPrint_Job_01)
        Return Pr
    End Function
End Class
