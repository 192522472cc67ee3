' Builds a PrintDocument for sales job 15 from Sales_Print_Ini and returns it unprinted. For roll
' paper it first runs the page handler once on an offscreen bitmap, then sizes the paper from
' PC_Height. It attaches that handler to PrintPage and Save_PrintPage_Sales to EndPrint.
Imports System.Drawing.Printing

Partial Public Class Cls_Print


    Private Function Sales_WinPrint_Job_15() As PrintDocument

        Dim PD As PrintDocument = New PrintDocument
        If Sales_Print_Ini.Printer_Name <> String.Empty Then PD.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        ' The bitmap covers the printable area, floored to whole pixels, so the trial pass draws
        ' within the printer's bounds.
        Dim bounds As Drawing.RectangleF = Printable_Area(PD)
        Dim img As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(bounds.Width)), Convert.ToInt32(Math.Floor(bounds.Height)))
        Dim Printgraph As Graphics = Graphics.FromImage(img)
        Dim pbounds As Rectangle = New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height)
        Dim bbounds As Rectangle = New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height)
        Dim DefaulPagesettings As PageSettings = New PageSettings
        PD.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        PD.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        PD.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without showing a progress dialog.
        PD.PrintController = New StandardPrintController
        PD.OriginAtMargins = True
        If Sales_Print_Ini.RollSheet = True Then
            If Sales_Print_Ini.Document_Width = Nothing Then
                Sales_Print_Ini.Document_Width = PD.DefaultPageSettings.PaperSize.Width
            End If
            ' Trial pass on bitmap graphics; the next line reads PC_Height as it stands after this
            ' call.
            Call Me.Print_PrintPage_Sales_WinPrint_Job_15(PD, New Printing.PrintPageEventArgs(Printgraph, pbounds, bbounds, DefaulPagesettings))
            PD.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)
        End If
        Printgraph.Dispose()
        img.Dispose()
        AddHandler PD.PrintPage, AddressOf Me.Print_PrintPage_Sales_WinPrint_Job_15
        AddHandler PD.EndPrint, AddressOf Me.Save_PrintPage_Sales
        ' Nothing reaches the printer until the caller calls Print.
        Return PD

    End Function




End Class
