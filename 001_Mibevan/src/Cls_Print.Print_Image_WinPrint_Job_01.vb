' Prints one page carrying a configured flyer image through the Windows print system. Print_Image
' asks Image_WinPrint_Job_01 for a PrintDocument set up from Sales_Print_Ini (printer, margins,
' paper size) and wired to the page handler, then prints it. The handler draws the image when the
' page renders and never sets HasMorePages, so each job ends after one page.
Imports System.Drawing.Printing
Imports Mibevan.DBConnection


Partial Public Class Cls_Print

    Public Sub Print_Image()
        Dim doc As PrintDocument = Image_WinPrint_Job_01()
        doc.Print()
    End Sub

    '-- Printing WinPrint Method 01
    Private Function Image_WinPrint_Job_01() As PrintDocument
        Dim RetDoc As New PrintDocument

        ' An empty name leaves the document on the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            RetDoc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If
        Dim MyRectangleF As RectangleF = Printable_Area(RetDoc)
        Dim MyWidth As Integer = Math.Floor(MyRectangleF.Width)
        Dim MyHeight As Integer = Math.Floor(MyRectangleF.Height)
        Dim MyImage As Bitmap = New Bitmap(MyWidth, MyHeight)
        Dim MyGraphic As Graphics = Graphics.FromImage(MyImage)
        Dim MyPictureRectangleAsRegion As New Rectangle(MyRectangleF.X, MyRectangleF.Y, MyRectangleF.Width, MyRectangleF.Height)
        Dim MyMarginRectangleAsRegion As New Rectangle(MyRectangleF.X, MyRectangleF.Y, MyRectangleF.Width, MyRectangleF.Height)
        Dim ps As New PageSettings
        '-- Margins
        RetDoc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        RetDoc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        RetDoc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        If Not Sales_Print_Ini.RollSheet Then
            ' PaperSize measures in hundredths of an inch, so non-roll output gets a page 120
            ' inches tall at the current width.
            RetDoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", RetDoc.DefaultPageSettings.PaperSize.Width, 12000)
        End If
        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        RetDoc.PrintController = New StandardPrintController()
        ' Drawing starts at the top-left margin, so the flyer offsets are measured from the
        ' margins.
        RetDoc.OriginAtMargins = True
        MyGraphic.Dispose()
        MyImage.Dispose()
        AddHandler RetDoc.PrintPage, AddressOf Print_PrintPage_Image_WinPrint_Job_01
        Return RetDoc
    End Function
    Private Sub Print_PrintPage_Image_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim r1 As New Rectangle()
        Dim PageWidth As Integer = e.MarginBounds.Width
        Try
            If Sales_Print_Ini.Flyer_Image <> String.Empty Then
                Dim objImage As Image = Image.FromFile(Sales_Print_Ini.Flyer_Image)
                ' A zero width fills to the right margin, so MarginBounds width 300 and Flyer_Left
                ' 20 give 280, and a zero height falls back to 100.
                r1 = New Rectangle(Sales_Print_Ini.Flyer_Left, Sales_Print_Ini.Flyer_Top, IIf(Sales_Print_Ini.Flyer_Width <> 0, Sales_Print_Ini.Flyer_Width, PageWidth - Sales_Print_Ini.Flyer_Left), IIf(Sales_Print_Ini.Flyer_Height <> 0, Sales_Print_Ini.Flyer_Height, 100))
                e.Graphics.DrawImage(objImage, r1)
                objImage.Dispose()
            End If
        Catch ex As Exception
            ' A missing or unreadable image file is reported here, and the page is left without
            ' the image.
            ShowErrorMsg("Printing", "Print_PrintPage_Image_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
        End Try
    End Sub

End Class
