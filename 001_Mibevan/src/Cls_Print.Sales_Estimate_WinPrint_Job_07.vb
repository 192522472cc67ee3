' Creates and configures a PrintDocument for a sales estimate job and returns it unprinted. The
' printer name, margins and orientation come from SalesEst_Print_Ini, and page drawing is
' delegated to a PrintPage handler.
Imports System.Drawing.Printing
Imports System.Resources
Imports System.Math
Imports System.Drawing.Text
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Partial Public Class Cls_Print


	Private Function Sales_Estimate_WinPrint_Job_07() As PrintDocument

		Dim Print_Document As New PrintDocument

		' Resets the shared More_Page_Sno counter before any PrintPage event of this job runs.
		More_Page_Sno = 0
		' An empty Printer_Name leaves the system default printer selected.
		If SalesEst_Print_Ini.Printer_Name <> String.Empty Then
			Print_Document.PrinterSettings.PrinterName = SalesEst_Print_Ini.Printer_Name
		End If

		Dim PrintRect As RectangleF = Printable_Area(Print_Document)
		' Floor drops fractional hundredths, so a printable width of 827.6 yields an 827-pixel
		' bitmap.
		Dim bitmap As New Bitmap(Convert.ToInt32(Math.Floor(PrintRect.Width)), Convert.ToInt32(Math.Floor(PrintRect.Height)))
		Dim graphicsForImage As Graphics = Graphics.FromImage(bitmap)

		' To print into bitmap:
		Dim rectPrint As Rectangle = New Rectangle(CType(PrintRect.X, Integer), CType(PrintRect.Y, Integer), CType(PrintRect.Width, Integer), CType(PrintRect.Height, Integer))

		' Create a rectangle for the source that exactly matches the PrintableArea of the device context.
		' This avoids having the printer driver shift the image around.
		Dim rectSource As Rectangle = New Rectangle(CType(PrintRect.X, Integer), CType(PrintRect.Y, Integer), CType(PrintRect.Width, Integer), CType(PrintRect.Height, Integer))

		Dim psettings As New PageSettings

		Print_Document.DefaultPageSettings.Margins.Left = SalesEst_Print_Ini.Margin_left
		Print_Document.DefaultPageSettings.Margins.Top = SalesEst_Print_Ini.Margin_Top
		Print_Document.DefaultPageSettings.Margins.Right = SalesEst_Print_Ini.Margin_Right


		' StandardPrintController prints without the progress dialog that the default controller
		' shows.
		Print_Document.PrintController = New StandardPrintController

		Print_Document.DefaultPageSettings.Landscape = SalesEst_Print_Ini.IsLandscape
		' Page graphics coordinates then start at the margin corner set above rather than the
		' paper edge.
		Print_Document.OriginAtMargins = True


		AddHandler Print_Document.PrintPage, AddressOf Print_PrintPage_Sales_Estimate_WinPrint_Job_07

		graphicsForImage.Dispose()
		bitmap.Dispose()

		Return Print_Document

	End Function


End Class
