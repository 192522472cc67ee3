' Builds a configured sales PrintDocument from the settings in Sales_Print_Ini, covering printer,
' margins and paper size. For roll paper it first runs the page handler once on an off-screen
' bitmap, then sets the paper height from PC_Height. The returned document prints through that
' same handler and calls Save_PrintPage_Sales on EndPrint.
Imports System.Drawing.Printing
Partial Public Class Cls_Print
    Private Function Sales_WinPrint_Job_18() As PrintDocument
        Dim MyPrintDocument As PrintDocument = New PrintDocument()

        ' An empty name keeps the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            MyPrintDocument.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name 'Setting the selected printer
        End If

        Dim MyPrintableArea As System.Drawing.RectangleF = Printable_Area(MyPrintDocument)
        ' The bitmap only serves as a drawing surface for the roll-paper measuring pass, sized to
        ' the floored printable area.
        Dim MyGraphicsImageObject As Bitmap = New Bitmap(CInt(System.Math.Floor(MyPrintableArea.Width)), CInt(System.Math.Floor(MyPrintableArea.Height)))
        Dim MyGraphics As Graphics = Graphics.FromImage(MyGraphicsImageObject)
        Dim PrintPageEventArguments_Object As PrintPageEventArgs
        Dim MyRectangle_ As Rectangle = New Rectangle(CInt(MyPrintableArea.X), CInt(MyPrintableArea.Y), CInt(MyPrintableArea.Width), CInt(MyPrintableArea.Height))
        Dim MyRectangle As Rectangle = New Rectangle(CInt(MyPrintableArea.X), CInt(MyPrintableArea.Y), CInt(MyPrintableArea.Width), CInt(MyPrintableArea.Height))
        Dim mypagesetup As PageSettings = New PageSettings()
        MyPrintDocument.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        MyPrintDocument.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        MyPrintDocument.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        If Sales_Print_Ini.RollSheet = False Then
            ' Sheet paper keeps its current width but gets a fixed height of 12000 hundredths of
            ' an inch.
            MyPrintDocument.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", MyPrintDocument.DefaultPageSettings.PaperSize.Width, 12000)
        End If
        ' StandardPrintController prints without showing a progress dialog.
        MyPrintDocument.PrintController = New System.Drawing.Printing.StandardPrintController()

        MyPrintDocument.OriginAtMargins = True


        If (Sales_Print_Ini.RollSheet = True) Then
            ' Zero means no width was configured, so the current paper width is stored back into
            ' the settings.
            If Sales_Print_Ini.Document_Width = 0 Then
                Sales_Print_Ini.Document_Width = MyPrintDocument.DefaultPageSettings.PaperSize.Width
            End If
            ' This calls the handler directly with bitmap graphics, so nothing reaches the
            ' printer.
            PrintPageEventArguments_Object = New System.Drawing.Printing.PrintPageEventArgs(MyGraphics, MyRectangle_, MyRectangle, mypagesetup)
            Print_PrintPage_Sales_WinPrint_Job_18(MyPrintDocument, PrintPageEventArguments_Object)
            MyPrintDocument.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, CInt(PC_Height))
        End If

        ' The bitmap graphics are no longer needed because real printing draws on printer
        ' graphics.
        MyGraphics.Dispose()
        MyGraphicsImageObject.Dispose()
        AddHandler MyPrintDocument.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_18
        AddHandler MyPrintDocument.EndPrint, AddressOf Save_PrintPage_Sales
        Return MyPrintDocument


    End Function

End Class
