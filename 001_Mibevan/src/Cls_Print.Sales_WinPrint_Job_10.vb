' Builds and returns a configured PrintDocument for sales print job 10 but does not print anything
' itself. Printer name and left, top and right margins come from Sales_Print_Ini, and the shared
' More_Page_Sno counter is reset. Page drawing happens later in
' Print_PrintPage_Sales_WinPrint_Job_10, and Save_PrintPage_Sales runs on EndPrint, once the
' caller starts printing.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports RawPrint
Imports System.Drawing.Drawing2D

Partial Public Class Cls_Print

    Private Function Sales_WinPrint_Job_10() As PrintDocument

        '-- Return Document Object ----
        '------------------------------

        Dim Ord_Prt_Doc As New PrintDocument

        ' Reset before any PrintPage event fires, so the page handler counts this document's pages
        ' from zero.
        More_Page_Sno = 0

        ' With an empty name the document keeps the default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            Ord_Prt_Doc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        Dim bmp As Bitmap
        Dim g As Graphics

        Dim rectToPrint As Rectangle

        Dim Rectangle_Page_Area As RectangleF

        ' Runs after the printer name is set, so the area is measured for the chosen printer.
        Rectangle_Page_Area = Printable_Area(Ord_Prt_Doc)


        ' Floor drops fractions, so a width of 783.6 gives a 783-pixel bitmap.
        bmp = New Bitmap(Convert.ToInt32(Math.Floor(Rectangle_Page_Area.Width)), _
                         Convert.ToInt32(Math.Floor(Rectangle_Page_Area.Height)))

        g = Graphics.FromImage(bmp)

        rectToPrint = New Rectangle(CInt(Rectangle_Page_Area.X), _
                                    CInt(Rectangle_Page_Area.Y), _
                                    CInt(Rectangle_Page_Area.Width), _
                                    CInt(Rectangle_Page_Area.Height))

        Dim Margin_Area As Rectangle

        Margin_Area = New Rectangle(CInt(Rectangle_Page_Area.X), _
                                    CInt(Rectangle_Page_Area.Y), _
                                    CInt(Rectangle_Page_Area.Width), _
                                    CInt(Rectangle_Page_Area.Height))

        Dim Page_Set As New System.Drawing.Printing.PageSettings


        Ord_Prt_Doc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Ord_Prt_Doc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Ord_Prt_Doc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

        ' StandardPrintController sends pages to the printer without a progress dialog.
        Ord_Prt_Doc.PrintController = New Printing.StandardPrintController

        ' Coordinate (0,0) in the PrintPage handler then sits at the left and top margins set
        ' above.
        Ord_Prt_Doc.OriginAtMargins = True

        g.Dispose()
        bmp.Dispose()
        '-- Add Print and EndPrint Handlers--
        '-----------------------------------

        AddHandler Ord_Prt_Doc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_10
        ' Each call creates a new document, so these handlers are attached once per document.
        AddHandler Ord_Prt_Doc.EndPrint, AddressOf Save_PrintPage_Sales

        '---------------------------------

        Return Ord_Prt_Doc

        '---------------------------------

    End Function

End Class
