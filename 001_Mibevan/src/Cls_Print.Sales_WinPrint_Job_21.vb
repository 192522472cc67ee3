' Builds and configures a PrintDocument for a sales printout but does not print it. It applies the
' printer name and margins from Sales_Print_Ini, resets More_Page_Sno, and attaches the
' page-drawing and end-of-print handlers, so the caller only has to start printing.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class Cls_Print


    Private Function Sales_WinPrint_Job_21() As System.Drawing.Printing.PrintDocument
        Dim docToPrint As New System.Drawing.Printing.PrintDocument
        ' Resets the shared More_Page_Sno counter before any page event can fire for this
        ' document.
        More_Page_Sno = 0


        With Sales_Print_Ini
            ' An empty name leaves the system default printer selected.
            If .Printer_Name <> String.Empty Then
                docToPrint.PrinterSettings.PrinterName = .Printer_Name
            End If
        End With

        Dim My_Print_area As New System.Drawing.RectangleF
        My_Print_area = Printable_Area(docToPrint)


        Dim picture_print_area_width As Int32 = System.Convert.ToInt32(System.Math.Floor(My_Print_area.Width))
        Dim picture_print_area_height As Int32 = System.Convert.ToInt32(System.Math.Floor(My_Print_area.Height))

        Dim MyImage As New System.Drawing.Bitmap(picture_print_area_width, picture_print_area_height)


        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(MyImage)


        Dim rect_dest_Full As New Rectangle(My_Print_area.X, My_Print_area.Y, My_Print_area.Width, My_Print_area.Height)
        Dim rect_src_Full As New Rectangle(My_Print_area.X, My_Print_area.Y, My_Print_area.Width, My_Print_area.Height)
        Dim PSet As New System.Drawing.Printing.PageSettings()

        ' Margins are in hundredths of an inch, and the bottom margin keeps its default.
        docToPrint.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        docToPrint.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        docToPrint.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without showing the default progress dialog.
        docToPrint.PrintController = New System.Drawing.Printing.StandardPrintController

        ' Page graphics then start at the top-left margin, so PrintPage coordinates are measured
        ' from the margins.
        docToPrint.OriginAtMargins = True
        g.Dispose()
        MyImage.Dispose()
        AddHandler docToPrint.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_21
        AddHandler docToPrint.EndPrint, AddressOf Save_PrintPage_Sales

        Return docToPrint

    End Function


End Class
