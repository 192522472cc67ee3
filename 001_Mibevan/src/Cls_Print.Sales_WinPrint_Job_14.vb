' Builds and configures a PrintDocument for sales print job 14 from the Sales_Print_Ini settings,
' then returns it with its page and end-of-print handlers attached, ready for the caller to print.
' For roll paper, the page handler first runs once against an offscreen bitmap, and the page
' height is then set from PC_Height.
Imports System.Drawing.Printing
Imports System.Drawing.Bitmap
Imports System.Drawing
Imports RawPrint
Imports C1.C1Report
Imports C1.C1Excel
Partial Public Class Cls_Print
	Private Function Sales_WinPrint_Job_14() As PrintDocument
		Dim Prt_Desc As New PrintDocument

		If Sales_Print_Ini.Printer_Name <> String.Empty Then
			Prt_Desc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
		End If

		Dim Margin_bounds As RectangleF = Printable_Area(Prt_Desc)
		Dim Prt_Document As New Bitmap(CInt(Math.Floor(Margin_bounds.Width)), CInt(Math.Floor(Margin_bounds.Height)))
		Dim e_Graphic As Graphics = Graphics.FromImage(Prt_Document)

		' Printing area under Printer Supported
		Dim Port_Bounds As New Rectangle(Margin_bounds.X, Margin_bounds.Y, Margin_bounds.Width, Margin_bounds.Height)
		' Printing area Mapped to Page under Print Margin
		Dim PaperSize_bounds As New Rectangle(Margin_bounds.X, Margin_bounds.Y, Margin_bounds.Width, Margin_bounds.Height)

		Dim _PageSettings As PageSettings = New System.Drawing.Printing.PageSettings

		Prt_Desc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
		Prt_Desc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
		Prt_Desc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right

		If Sales_Print_Ini.RollSheet = False Then
			' Sets a fixed 120-inch page height (12000 hundredths of an inch) and keeps the
			' current paper width.
			Prt_Desc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Prt_Desc.DefaultPageSettings.PaperSize.Width, 120 * 100)
		End If

		' StandardPrintController prints without showing the progress dialog.
		Prt_Desc.PrintController = New StandardPrintController()

		Prt_Desc.OriginAtMargins = True
		If Sales_Print_Ini.RollSheet = True Then

			' A width of zero falls back to the paper width, and that value is written back into
			' the shared settings.
			If Sales_Print_Ini.Document_Width = 0 Then
				Sales_Print_Ini.Document_Width = Prt_Desc.DefaultPageSettings.PaperSize.Width
			End If

			' This is a trial pass drawn into the bitmap, and no output reaches the printer.
			Print_PrintPage_Sales_WinPrint_Job_14(Prt_Desc, New PrintPageEventArgs(e_Graphic, Port_Bounds, PaperSize_bounds, _PageSettings))
			Prt_Desc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)

		End If
		e_Graphic.Dispose()
		Prt_Document.Dispose()
		' The handlers are attached only after the trial pass, so real printing starts when the
		' caller prints the returned document.
		AddHandler Prt_Desc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_14
		AddHandler Prt_Desc.EndPrint, AddressOf Save_PrintPage_Sales

		Return Prt_Desc
	End Function
End Class
