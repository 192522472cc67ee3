' Builds and configures a PrintDocument for a sales printout without printing it. The printer is
' chosen from Sales_Print_Ini, along with the margins and paper size. For roll paper, the page
' handler first runs once on an off-screen bitmap, and the paper height is then set from
' PC_Height. Only after that are the page and end-print handlers attached, and the document is
' returned to the caller.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Configuration
Imports C1.C1Report
Imports C1.Win.C1Report

Partial Public Class Cls_Print


    Private Function Sales_WinPrint_Job_08() As PrintDocument


        Dim pd As New PrintDocument
        If Not Sales_Print_Ini.Printer_Name = String.Empty Then
            pd.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        ' The bitmap and rectangles are sized from this area, floored to whole pixels.
        Dim _bounds As RectangleF = Printable_Area(pd)
        Dim backBuffer As New Bitmap(Convert.ToInt32(Math.Floor(_bounds.Width)), _
                                     Convert.ToInt32(Math.Floor(_bounds.Height)))
        Dim backBuffer1 As Graphics = Graphics.FromImage(backBuffer)

        Dim rectPrimary As New Rectangle(CInt(_bounds.X), CInt(_bounds.Y), _
                                         CInt(_bounds.Width), CInt(_bounds.Height))
        Dim rectVirtual1 As New Rectangle(CInt(_bounds.X), CInt(_bounds.Y), _
                                          CInt(_bounds.Width), CInt(_bounds.Height))
        Dim pageSettings1 As New PageSettings()

        'Setting Margin
        pd.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        pd.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        pd.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        'Setting Paper Size when not RollSheet
        If Not Sales_Print_Ini.RollSheet Then
            ' The printer's paper width is kept, with a fixed tall height.
            pd.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", pd.DefaultPageSettings.PaperSize.Width, 12000)
        End If
        ' A standard controller prints without showing a progress dialog.
        pd.PrintController = New StandardPrintController()
        pd.OriginAtMargins = True

        If Sales_Print_Ini.RollSheet = True Then

            If Sales_Print_Ini.Document_Width = 0 Then
                ' A zero width falls back to the current paper width and is stored back in the
                ' settings.
                Sales_Print_Ini.Document_Width = pd.DefaultPageSettings.PaperSize.Width
            End If
            ' These event args wrap the bitmap's Graphics, so the run below draws off-screen and
            ' sends nothing to the printer.
            Dim ev As New PrintPageEventArgs(backBuffer1, rectPrimary, rectVirtual1, pageSettings1)
            Print_PrintPage_Sales_WinPrint_Job_08(pd, ev)
            pd.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height))
        End If

        ' The bitmap only served the dry run above.
        backBuffer1.Dispose()
        backBuffer.Dispose()
        ' Handlers are attached after the dry run, which called the handler directly.
        AddHandler pd.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_08
        AddHandler pd.EndPrint, AddressOf Save_PrintPage_Sales
        Return pd

    End Function

End Class
