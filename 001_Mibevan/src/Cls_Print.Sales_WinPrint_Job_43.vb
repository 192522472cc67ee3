' Builds and returns a PrintDocument for sales print job 43, configured from the Sales_Print_Ini
' settings. For roll paper, it first runs the page handler once against an offscreen bitmap, then
' reads PC_Height to size the paper. Only after that are the PrintPage and EndPrint handlers
' attached. Nothing is printed until the caller calls Print.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.SqlClient


Partial Public Class Cls_Print

    Private Function Sales_WinPrint_Job_43() As System.Drawing.Printing.PrintDocument

        Dim pdoc As New System.Drawing.Printing.PrintDocument

        ' An empty name keeps the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then pdoc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name

        '// Printable area of the default page settings
        Dim X As System.Drawing.RectangleF = Printable_Area(pdoc)

        ' The bitmap is floored to whole pixels and is only the drawing surface for the dry run
        ' below.
        Dim pic As New System.Drawing.Bitmap(Convert.ToInt32(Math.Floor(X.Width)), Convert.ToInt32(Math.Floor(X.Height)))
        Dim objGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(pic)

        Dim r1 As New Rectangle(CInt(X.X), CInt(X.Y), CInt(X.Width), CInt(X.Height))
        Dim r2 As New Rectangle(CInt(X.X), CInt(X.Y), CInt(X.Width), CInt(X.Height))


        '/**/เพื่อสั่ง PrintPage
        Dim ev As New System.Drawing.Printing.PrintPageEventArgs(objGraphics, r1, r2, New _
        System.Drawing.Printing.PageSettings)

        '///*****/// Set printer margins     
        With pdoc.DefaultPageSettings.Margins
            .Left = Sales_Print_Ini.Margin_left
            .Top = Sales_Print_Ini.Margin_Top
            .Right = Sales_Print_Ini.Margin_Right
        End With

        ' Sheet paper keeps the current width; 12000 hundredths of an inch gives a 120-inch page.
        If Sales_Print_Ini.RollSheet = False Then
            pdoc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", pdoc.DefaultPageSettings.PaperSize.Width, 12000)
        End If

        '// Standard Printing Controller
        pdoc.PrintController = New Drawing.Printing.StandardPrintController

        pdoc.OriginAtMargins = True

        If Sales_Print_Ini.RollSheet = True Then
            ' A zero width falls back to the current paper width.
            If Sales_Print_Ini.Document_Width = 0 Then
                Sales_Print_Ini.Document_Width = pdoc.DefaultPageSettings.PaperSize.Width
            End If
            ' Called directly, before the handler is attached, so this draws only on the bitmap;
            ' PC_Height is read after it returns.
            Print_PrintPage_Sales_WinPrint_Job_43(pdoc, ev)

            pdoc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)
        End If

        objGraphics.Dispose()
        pic.Dispose()

        '/**/ยิงไป Print
        '/**/เพื่อจะ Cal หน้ากระดาษ
        AddHandler pdoc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_43

        ' Runs once the whole job has finished printing.
        AddHandler pdoc.EndPrint, AddressOf Save_PrintPage_Sales

        Return pdoc
    End Function


End Class
