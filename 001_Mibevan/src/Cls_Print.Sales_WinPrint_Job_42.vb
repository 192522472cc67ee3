' Builds and returns a PrintDocument for sales print job 42, taking printer name, margins and
' orientation from Sales_Print_Ini and attaching the page-drawing and end-of-print handlers,
' without starting printing.
Imports Bpartner.ModPrintVariables
Imports System.Drawing.Printing
Partial Public Class Cls_Print
    Private Function Sales_WinPrint_Job_42() As PrintDocument


        Dim POD As New PrintDocument
        ' Resetting shared More_Page_Sno keeps a new document from carrying over a previous job's
        ' value.
        More_Page_Sno = 0
        ' An empty name leaves the system default printer selected.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            POD.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        ' Measured after the printer is chosen, so bounds match that printer.
        Dim bnds = Printable_Area(POD)
        Dim myimage As New Bitmap(Convert.ToInt32(Math.Floor(bnds.Width)), Convert.ToInt32(Math.Floor(bnds.Height)))
        Dim DrawArea As Graphics = Graphics.FromImage(myimage)
        DrawArea.Dispose()
        myimage.Dispose()
        Dim Rec As Rectangle = New Rectangle(bnds.X, bnds.Y, bnds.Width, bnds.Height)
        Dim Rec1 As Rectangle = New Rectangle(bnds.X, bnds.Y, bnds.Width, bnds.Height)
        Dim PSet As New PageSettings
        POD.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        POD.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        POD.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without the default progress dialog.
        POD.PrintController = New Printing.StandardPrintController
        POD.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        ' Drawing coordinates in the PrintPage handler become relative to the margins set above.
        POD.OriginAtMargins = True
        AddHandler POD.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_42
        AddHandler POD.EndPrint, AddressOf Save_PrintPage_Sales

        Return POD

    End Function


End Class
