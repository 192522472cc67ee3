' Builds a sales receipt PrintDocument from the configured printer, margins and paper. For roll
' paper it first runs the page handler once on an off-screen bitmap, then sets the paper height
' from PC_Height. The PrintPage and EndPrint handlers are attached only after that.
Option Strict Off
Option Explicit On
Imports System
Imports System.Drawing.Printing
Partial Public Class Cls_Print

    Private Function Sales_WinPrint_Job_25() As PrintDocument

        Dim Sales_Job As New PrintDocument
1:      If Sales_Print_Ini.Printer_Name <> String.Empty Then
2:          Sales_Job.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
3:      End If
        Dim bounds As RectangleF = Printable_Area(Sales_Job)
        ' Floor then Int32 conversion, so a printable width of 283.7 gives a 283-pixel bitmap.
        Dim pageImage As New Bitmap(Convert.ToInt32(Math.Floor(bounds.Width)), Convert.ToInt32(Math.Floor(bounds.Height)))
        Dim G As Graphics = Graphics.FromImage(pageImage)
        '显示内容大小
        Dim rectSource As New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height)
        '目标内容大小
        Dim rectDest As New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height)
        '页面大小
        Dim CurrentPageSettings As New PageSettings
        Sales_Job.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Sales_Job.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Sales_Job.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        If Sales_Print_Ini.RollSheet = False Then
            ' Non-roll paper keeps the default width but gets a fixed height of 12000 hundredths
            ' of an inch.
            Sales_Job.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Job.DefaultPageSettings.PaperSize.Width, 12000I)
        End If
        ' Replaces the default controller, so no printing-status dialog appears.
        Sales_Job.PrintController = New StandardPrintController
        Sales_Job.OriginAtMargins = True
4:      If Sales_Print_Ini.RollSheet = True Then
            ' This trial run draws onto the bitmap, whose Graphics is disposed right after.
            Call Print_PrintPage_Sales_WinPrint_Job_25(Sales_Job, New PrintPageEventArgs(G, rectSource, rectDest, CurrentPageSettings))
            Sales_Job.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Job.DefaultPageSettings.PaperSize.Width, PC_Height)
        End If
        G.Dispose()
        pageImage.Dispose()
        AddHandler Sales_Job.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_25
        AddHandler Sales_Job.EndPrint, AddressOf Save_PrintPage_Sales

5:      Return Sales_Job
    End Function
End Class
