' Builds a configured sales PrintDocument and returns it without printing. For roll paper it first
' runs the page handler once against an offscreen bitmap the size of the printable area, then
' sizes the paper from Document_Width and PC_Height. Cut sheets get a fixed tall custom size
' instead. The same handler later draws the real pages, and EndPrint passes control to
' Save_PrintPage_Sales.
Imports System.Drawing.Printing
Imports RawPrint
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Data.SqlClient
Imports C1.C1Pdf
Imports System.Drawing.Drawing2D.Matrix


Partial Public Class Cls_Print


    Private Function Sales_WinPrint_Job_09() As PrintDocument
        Dim Mydoc As New PrintDocument
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            Mydoc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        Dim mGrObj As Graphics
        Dim Myrec As RectangleF : Myrec = Printable_Area(Mydoc)
        Dim infile As Bitmap
        ' The printable area is floored to whole pixels, so the bitmap's Graphics matches the page
        ' the handler will later draw on.
        infile = New Bitmap(Convert.ToInt32(Math.Floor(Myrec.Width)),
                            Convert.ToInt32(Math.Floor(Myrec.Height)))

        mGrObj = Graphics.FromImage(infile)
        Dim EvtArgs As System.Drawing.Printing.PrintPageEventArgs
        Dim DrawingPageBounds As Rectangle = New Rectangle _
        (CInt(Myrec.X), CInt(Myrec.Y), CInt(Myrec.Width), CInt(Myrec.Height))
        Dim MarginsRect As Rectangle = New Rectangle _
        (CInt(Myrec.X), CInt(Myrec.Y), CInt(Myrec.Width), CInt(Myrec.Height))
        Dim MyPageSettings As PageSettings = New PageSettings()

        ' These hand-built arguments let the page handler be called directly, outside a real print
        ' job.
        EvtArgs = New System.Drawing.Printing.PrintPageEventArgs(mGrObj, DrawingPageBounds, MarginsRect, MyPageSettings)


        Mydoc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Mydoc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Mydoc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        If Not Sales_Print_Ini.RollSheet Then
            ' PaperSize heights are in hundredths of an inch, so 12000 gives a 120-inch page.
            Mydoc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Mydoc.DefaultPageSettings.PaperSize.Width, 12000)
        End If
        Mydoc.PrintController = New System.Drawing.Printing.StandardPrintController()
        ' Drawing coordinates then start at the margin corner, not the paper edge.
        Mydoc.OriginAtMargins = True

        If Sales_Print_Ini.RollSheet Then
            ' Zero means unset, so the current paper width is used.
            If Sales_Print_Ini.Document_Width = 0 Then
                Sales_Print_Ini.Document_Width = Mydoc.DefaultPageSettings.PaperSize.Width
            End If
            ' This call draws only onto the offscreen bitmap.
            Print_PrintPage_Sales_WinPrint_Job_09(Mydoc, EvtArgs)
            ' PC_Height is read only after the offscreen run.
            Mydoc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)
        End If


        ' The offscreen objects are released here, and the real print later passes the printer's
        ' own Graphics to the handler.
        mGrObj.Dispose()
        infile.Dispose()
        AddHandler Mydoc.PrintPage, New PrintPageEventHandler(AddressOf Print_PrintPage_Sales_WinPrint_Job_09)
        AddHandler Mydoc.EndPrint, New PrintEventHandler(AddressOf Save_PrintPage_Sales)

        Return Mydoc
    End Function


End Class
