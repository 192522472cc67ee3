' Builds a PrintDocument for a sales print job and returns it without printing. It resets the
' More_Page_Sno counter, picks the printer and applies margins and orientation from
' Sales_Print_Ini. It then attaches Print_PrintPage_Sales_WinPrint_Job_34 for page drawing and
' Save_PrintPage_Sales for the end of the job, so both run only when the caller prints the
' returned document.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Bpartner.Editing
Imports System.Drawing
Imports Bpartner.App
Imports Newtonsoft.Json
Imports Excel = Microsoft.Office.Interop.Excel



Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Converters

Partial Public Class Cls_Print
    Private Function Sales_WinPrint_Job_34() As System.Drawing.Printing.PrintDocument
        Dim Win_print As System.Drawing.Printing.PrintDocument
        Dim MarRect As System.Drawing.Rectangle

        Win_print = New System.Drawing.Printing.PrintDocument
        'Custome Setup Here 
        More_Page_Sno = 0

        ' An empty name leaves PrinterSettings on the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            Win_print.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        Dim g As Graphics

        ' Get the printableArea from the default page settings:
        Dim printableArea As System.Drawing.RectangleF = Printable_Area(Win_print)


        ' Create an image the same size of the printable area.
        Dim printImg As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(printableArea.Width)), Convert.ToInt32(Math.Floor(printableArea.Height)))


        ' Get the image as its Graphics object, so we can draw into it
        g = System.Drawing.Graphics.FromImage(printImg)
        g.Dispose()
        printImg.Dispose()


        ' Set the MarginBounds, dependent on printableArea.
        Dim rect As Rectangle = New Rectangle(CInt(printableArea.X), CInt(printableArea.Y), CInt(printableArea.Width), CInt(printableArea.Height))
        Dim reduce_Margin_rect As Rectangle = New Rectangle(CInt(printableArea.X), CInt(printableArea.Y), CInt(printableArea.Width), CInt(printableArea.Height))


        Dim setup As PageSettings = New PageSettings()

        ' Margins are in hundredths of an inch, and the bottom margin keeps its default.
        Win_print.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Win_print.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Win_print.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without the progress dialog that PrintDocument shows by
        ' default.
        Win_print.PrintController = New StandardPrintController
        Win_print.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        ' Drawing coordinates in the page handler then start at the top-left margin corner, not
        ' the paper edge.
        Win_print.OriginAtMargins = True

        ' PrintPage is raised once per page until the handler sets HasMorePages to False, and
        ' EndPrint is raised once after the last page.
        AddHandler Win_print.PrintPage, New PrintPageEventHandler(AddressOf Print_PrintPage_Sales_WinPrint_Job_34)
        AddHandler Win_print.EndPrint, New PrintEventHandler(AddressOf Save_PrintPage_Sales)
        Return Win_print

    End Function

End Class
