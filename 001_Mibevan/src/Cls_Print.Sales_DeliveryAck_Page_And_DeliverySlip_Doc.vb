' Prints sales delivery documents with System.Drawing: one PrintPage handler draws a delivery
' acknowledgement page, and one function prepares a PrintDocument for the delivery slip. The
' handler reads the shared bill views (Dv_Head, Dv_Cust, Dv_Paym, Dv_Tender) and the
' Sales_Print_Ini layout settings. It moves a running top coordinate down the page row by row and
' finally leaves the used height in the shared PC_Height. For roll paper, the function first runs
' the slip's page handler once on an offscreen bitmap, then sets the paper length from PC_Height,
' and only then attaches that handler to PrintPage.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Mibevan.Cls_Print
Imports Mibevan.Cls_Sales

Partial Public Class Cls_Print
#Region "Sales Print - Delivery Slip Local Winprint - Job 01 - 21/12/2020"

	''' <summary>
	''' Draws the acknowledgement in fixed bands: company name, a centred TOKEN heading, customer
	''' rows, the bill number, counter, date and time boxes, then the bill, received and balance
	''' amounts, and a blank footer. Every band starts at PrntTop, and each row adds PrntGap to it.
	''' </summary>
	Private Sub Print_PrintPage_Sales_DeliveryAck_WinPrint_Job_01(sender As Object, e As PrintPageEventArgs)
		Dim PrntStr As String
		Dim ExtraStr As String
		Dim mL As Integer
		Dim BlankLine As Integer
		Dim TenderIx As Integer
		' Running total of the payments whose tender type is 3 or 6. It is printed as Balance and
		' is subtracted from the net amount to give Received.
		Dim BalAmt As Double
		' Only the margin width is used. Horizontal positions are fractions of it, and no vertical
		' page limit is checked.
		Dim PrnArea As Integer = e.MarginBounds.Width
		Dim BlankRect As New Rectangle
		Dim BorderPen As New Pen(Color.Gray, 1)
		Dim PrntLft As Integer = 0
		Dim PrntTop As Integer = 0
		Dim PrntGap As Integer = 24
		Dim StrFormatLft As New StringFormat
		Dim StrFormatRgt As New StringFormat
		Dim StrFormatCtr As New StringFormat
		Dim FontName As String = "Times New Roman"
		StrFormatLft.Alignment = StringAlignment.Near   'Left Alignment
		StrFormatLft.LineAlignment = StringAlignment.Center
		StrFormatRgt.Alignment = StringAlignment.Far   'Right Alignment
		StrFormatRgt.LineAlignment = StringAlignment.Center
		StrFormatCtr.Alignment = StringAlignment.Center   'Center Alignment
		StrFormatCtr.LineAlignment = StringAlignment.Center
		Try
			' Each payment's tender code is looked up in Dv_Tender to get its type. A code with no
			' match makes Find return -1, and the row access then throws into the Catch, so
			' nothing more is drawn.
			For mL = 0 To Dv_Paym.Count - 1
				TenderIx = Dv_Tender.Find(Dv_Paym.Item(mL)("Bill_Paym_TenderCode").ToString)
				If Val(Dv_Tender.Item(TenderIx)("TenderType").ToString) = 3 Or Val(Dv_Tender.Item(TenderIx)("TenderType").ToString) = 6 Then
					BalAmt += Val(Dv_Paym.Item(mL)("Bill_Paym_Amount").ToString)
				End If
			Next
			PrntGap = 20
			Dim PrintFont As Font = New Font(FontName, 10, FontStyle.Bold)
			'Company Name Start
			PrntStr = ""
			PrntStr = Prop_CompName
			' A top of -999 hides the company name: an empty string is drawn in its place, and the
			' address block starts under the image instead.
			If Sales_Print_Ini.CompName_Top = -999 Then PrntStr = ""
			PrintFont = Replace_Print_Font(PrintFont, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold))
			If Sales_Print_Ini.CompName_Font_Bold = 0 Then PrintFont = Replace_Print_Font(PrintFont, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular))
			' A width of 0 means the name fills the rest of the line. It is derived on each call,
			' without changing Sales_Print_Ini. For example, a width of 280 and a left of 10 give 270.
			Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
			If CompName_Width = 0 Then CompName_Width = PrnArea - Sales_Print_Ini.CompName_Left
			BlankRect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)
			' Only the first letter of the alignment setting counts, in either case. L gives left,
			' R gives right, and any other value, including empty, gives centred.
			If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
				e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
			ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
				e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatRgt)
			Else
				e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatCtr)
			End If
			'Company Name End
			PrntLft = 0
			'Address Start
			If Sales_Print_Ini.CompName_Top = -999 Then
				' With the name hidden, rows start below the configured image area. For example,
				' an image top of 10 and height of 60 give 70, before the gap is added.
				PrntTop = Sales_Print_Ini.Image_Top + Sales_Print_Ini.Image_Height
			Else
				PrntTop = BlankRect.Top + BlankRect.Height
			End If
			PrntTop = PrntTop + PrntGap
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			PrntStr = "Token".ToUpper
			' The heading spans the middle 80% of the width. For example, a width of 280 gives a
			' left of 28 and a width of 224, as the Double values are converted to Integer.
			BlankRect = New Rectangle(PrnArea * 0.1, PrntTop, PrnArea * 0.8, PrntGap)
			BorderPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
			BorderPen.Color = System.Drawing.Color.Black
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatCtr)
			PrntTop = PrntTop + PrntGap
			' Only the first customer row is printed. Each field gets a row only when it is
			' non-empty, so blank fields leave no gap.
			If Dv_Cust.Count > 0 Then
				PrntTop = PrntTop + PrntGap
				PrntStr = ""
				If Dv_Cust.Item(0)("Cust_Id").ToString <> String.Empty Then
					PrntStr = "ID"
					' Each customer row has a bold label in the first 20% and a regular value in
					' the rest of the line. For example, a width of 280 gives a label of 0 to 56
					' and a value 224 wide.
					BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.2, PrntGap)
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea - (BlankRect.Left + BlankRect.Width), PrntGap)
					PrntStr = Dv_Cust.Item(0)("Cust_Id").ToString
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Regular))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					PrntTop = PrntTop + PrntGap
				End If

				If Dv_Cust.Item(0)("Cust_Name").ToString <> String.Empty Then
					PrntStr = "Name"
					BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.2, PrntGap)
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea - (BlankRect.Left + BlankRect.Width), PrntGap)
					PrntStr = Dv_Cust.Item(0)("Cust_Name").ToString
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Regular))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					PrntTop = PrntTop + PrntGap
				End If
				If Dv_Cust.Item(0)("Cust_Address_1").ToString <> String.Empty Then
					PrntStr = "Addr1"
					BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.2, PrntGap)
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea - (BlankRect.Left + BlankRect.Width), PrntGap)
					PrntStr = Dv_Cust.Item(0)("Cust_Address_1").ToString
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Regular))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					PrntTop = PrntTop + PrntGap
				End If
				If Dv_Cust.Item(0)("Cust_Address_2").ToString <> String.Empty Then
					PrntStr = "Addr2"
					BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.2, PrntGap)
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea - (BlankRect.Left + BlankRect.Width), PrntGap)
					PrntStr = Dv_Cust.Item(0)("Cust_Address_2").ToString
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Regular))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					PrntTop = PrntTop + PrntGap
				End If
				If Dv_Cust.Item(0)("Cust_Address_3").ToString <> String.Empty Then
					PrntStr = "Addr3"
					BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.2, PrntGap)
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea - (BlankRect.Left + BlankRect.Width), PrntGap)
					PrntStr = Dv_Cust.Item(0)("Cust_Address_3").ToString
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Regular))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					PrntTop = PrntTop + PrntGap
				End If
				If Dv_Cust.Item(0)("Cust_Place").ToString <> String.Empty Then
					PrntStr = "Place"
					BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.2, PrntGap)
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea - (BlankRect.Left + BlankRect.Width), PrntGap)
					PrntStr = Dv_Cust.Item(0)("Cust_Place").ToString
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Regular))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					PrntTop = PrntTop + PrntGap
				End If
				If Dv_Cust.Item(0)("Cust_Mobile").ToString <> String.Empty Then
					PrntStr = "Mobile"
					BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.2, PrntGap)
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea - (BlankRect.Left + BlankRect.Width), PrntGap)
					PrntStr = Dv_Cust.Item(0)("Cust_Mobile").ToString
					PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Regular))
					e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
					PrntTop = PrntTop + PrntGap
				End If
			End If
			'Address End
			'Bill No Start
			PrntTop = PrntTop + PrntGap
			' The gap is added with the 20-unit header spacing first, and only then raised to 24
			' for the boxed rows below.
			PrntGap = 24
			PrntStr = "No"
			' Each row has two pairs: a label of 20% and a value of 30% from the left edge, then
			' the same pair starting at 50%. Together they fill the line exactly.
			BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.2, PrntGap)
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			BorderPen.Color = Color.LightGray
			' The label box is filled with the pen set to light gray, then outlined in gray, and
			' the text is drawn last so it stays on top. The pen colour is restored to gray after
			' each fill.
			Fill_Rect_With_Pen(e.Graphics, BorderPen, BlankRect)
			BorderPen.Color = Color.Gray
			e.Graphics.DrawRectangle(BorderPen, BlankRect)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
			BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea * 0.3, PrntGap)
			PrntStr = Trim(Dv_Head.Item(0)("Bill_Ref_No").ToString)
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			' The value cell gets only a gray underline along its bottom edge, not a full box.
			e.Graphics.DrawLine(Pens.Gray, BlankRect.Left, BlankRect.Top + BlankRect.Height, BlankRect.Left + BlankRect.Width, BlankRect.Top + BlankRect.Height)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
			PrntStr = "Ctr"
			BlankRect = New Rectangle(PrnArea * 0.5, PrntTop, PrnArea * 0.2, PrntGap)
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			BorderPen.Color = Color.LightGray
			Fill_Rect_With_Pen(e.Graphics, BorderPen, BlankRect)
			BorderPen.Color = Color.Gray
			e.Graphics.DrawRectangle(BorderPen, BlankRect)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
			BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea * 0.3, PrntGap)
			PrntStr = Trim(Dv_Head.Item(0)("Ctr_Code").ToString)
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Regular))
			e.Graphics.DrawLine(Pens.Gray, BlankRect.Left, BlankRect.Top + BlankRect.Height, BlankRect.Left + BlankRect.Width, BlankRect.Top + BlankRect.Height)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)

			PrntTop = PrntTop + PrntGap
			PrntStr = "Date"
			BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.2, PrntGap)
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			BorderPen.Color = Color.LightGray
			Fill_Rect_With_Pen(e.Graphics, BorderPen, BlankRect)
			BorderPen.Color = Color.Gray
			e.Graphics.DrawRectangle(BorderPen, BlankRect)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
			BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea * 0.3, PrntGap)
			' The date is day first, as in 05/03/2021.
			PrntStr = Format(Dv_Head.Item(0)("Bill_Date"), "dd/MM/yyyy")
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			e.Graphics.DrawLine(Pens.Gray, BlankRect.Left, BlankRect.Top + BlankRect.Height, BlankRect.Left + BlankRect.Width, BlankRect.Top + BlankRect.Height)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
			PrntStr = "Time"
			BlankRect = New Rectangle(PrnArea * 0.5, PrntTop, PrnArea * 0.2, PrntGap)
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			BorderPen.Color = Color.LightGray
			Fill_Rect_With_Pen(e.Graphics, BorderPen, BlankRect)
			BorderPen.Color = Color.Gray
			e.Graphics.DrawRectangle(BorderPen, BlankRect)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
			BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea * 0.3, PrntGap)
			' The time uses a 12-hour clock with AM/PM, as in 02:30:15 PM, in a smaller 9-point
			' regular font so it fits the 30% cell.
			PrntStr = Format(Dv_Head.Item(0)("Bill_Time"), "hh:mm:ss tt")
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 9, FontStyle.Regular))
			e.Graphics.DrawLine(Pens.Gray, BlankRect.Left, BlankRect.Top + BlankRect.Height, BlankRect.Left + BlankRect.Width, BlankRect.Top + BlankRect.Height)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)

			PrntTop = PrntTop + PrntGap
			'Bill No End

			PrntTop = PrntTop + PrntGap
			'Bill Amount Start
			PrntStr = "Bill Amt"
			' Amount rows use a 40% label box and a 60% right-aligned value cell, so the figures
			' line up at the right edge.
			BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.4, PrntGap)
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			BorderPen.Color = Color.LightGray
			Fill_Rect_With_Pen(e.Graphics, BorderPen, BlankRect)
			BorderPen.Color = Color.Gray
			e.Graphics.DrawRectangle(BorderPen, BlankRect)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
			BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea * 0.6, PrntGap)
			PrntStr = Format(Dv_Head.Item(0)("Bill_Net_Amt"), Format_AmtWithPaise)
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			e.Graphics.DrawLine(Pens.Gray, BlankRect.Left, BlankRect.Top + BlankRect.Height, BlankRect.Left + BlankRect.Width, BlankRect.Top + BlankRect.Height)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatRgt)
			PrntTop = PrntTop + PrntGap
			PrntStr = "Received"
			BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.4, PrntGap)
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			BorderPen.Color = Color.LightGray
			Fill_Rect_With_Pen(e.Graphics, BorderPen, BlankRect)
			BorderPen.Color = Color.Gray
			e.Graphics.DrawRectangle(BorderPen, BlankRect)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
			BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea * 0.6, PrntGap)
			PrntStr = ""
			' Received is the net amount minus BalAmt, and it is left blank when that is zero. For
			' example, a net of 500 with a 200 payment of type 3 gives 300.
			If (Val(Dv_Head.Item(0)("Bill_Net_Amt")) - Val(BalAmt)) <> 0 Then PrntStr = Format((Val(Dv_Head.Item(0)("Bill_Net_Amt")) - Val(BalAmt)), Format_AmtWithPaise)
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			e.Graphics.DrawLine(Pens.Gray, BlankRect.Left, BlankRect.Top + BlankRect.Height, BlankRect.Left + BlankRect.Width, BlankRect.Top + BlankRect.Height)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatRgt)
			PrntTop = PrntTop + PrntGap
			PrntStr = "Balance"
			BlankRect = New Rectangle(PrntLft, PrntTop, PrnArea * 0.4, PrntGap)
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			BorderPen.Color = Color.LightGray
			Fill_Rect_With_Pen(e.Graphics, BorderPen, BlankRect)
			BorderPen.Color = Color.Gray
			e.Graphics.DrawRectangle(BorderPen, BlankRect)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatLft)
			BlankRect = New Rectangle(BlankRect.Left + BlankRect.Width, PrntTop, PrnArea * 0.6, PrntGap)
			PrntStr = ""
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			' A non-zero balance is drawn in 14-point bold so it stands out. A zero balance prints
			' an empty cell in 10 point.
			If BalAmt <> 0 Then
				PrntStr = Format(BalAmt, Format_AmtWithPaise)
				PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 14, FontStyle.Bold))
			End If
			e.Graphics.DrawLine(Pens.Gray, BlankRect.Left, BlankRect.Top + BlankRect.Height, BlankRect.Left + BlankRect.Width, BlankRect.Top + BlankRect.Height)
			e.Graphics.DrawString(PrntStr, PrintFont, Brushes.Black, BlankRect, StrFormatRgt)
			PrntTop = PrntTop + PrntGap
			'Bill Amount End
			'Footer Gap Print Start
			PrintFont = Replace_Print_Font(PrintFont, New Font(FontName, 10, FontStyle.Bold))
			' The loop runs AckBottom_Skip + 1 times. For example, 2 adds three gaps of 24, which
			' is 72. A value below 0 adds nothing.
			For BlankLine = 0 To Sales_Print_Ini.AckBottom_Skip
				PrntTop = PrntTop + PrntGap
			Next
			e.Graphics.DrawString("", PrintFont, Brushes.Black, PrntLft, PrntTop)
			' The final height is kept in the shared PC_Height, one gap below the last row, so a
			' caller can size roll paper to the content.
			PC_Height = PrntTop + PrntGap
			PrintFont.Dispose()
			'Footer Gap Print End
		Catch Ex As Exception
			' Any failure is reported with this method's name, and the page is left with whatever
			' was already drawn.
			ShowErrorMsg("Printing", "Print_PrintPage_Sales_DeliveryAck_WinPrint_Job_01", Ex)
		Finally
			' The border pen is freed even when drawing fails part way through.
			BorderPen.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Builds a PrintDocument for the delivery slip and returns it ready to print, with its page
	''' handler attached. The caller starts the print and owns the document.
	''' </summary>
	Private Function Sales_DeliverySlip_WinPrint_Job_01() As PrintDocument
		Dim PrintDoc As New PrintDocument
		' The slip-specific printer name, when set, overrides the general one, because it is
		' applied second. If both are empty, the system default printer stays.
		If Sales_Print_Ini.Printer_Name <> String.Empty Then PrintDoc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
		If Sales_Print_Ini.Print_DeliverySlip_PrinterName <> String.Empty Then PrintDoc.PrinterSettings.PrinterName = Sales_Print_Ini.Print_DeliverySlip_PrinterName
		Dim PrnArea As RectangleF = Printable_Area(PrintDoc)
		' An offscreen bitmap the size of the printable area (rounded down) gives a Graphics
		' surface for the dry run below, so nothing reaches the printer yet.
		Dim PrnBitmap As New Bitmap(Convert.ToInt32(Math.Floor(PrnArea.Width)), Convert.ToInt32(Math.Floor(PrnArea.Height)))
		Dim PrnGraphics As Graphics = Graphics.FromImage(PrnBitmap)
		Dim MarginRect As New Rectangle(PrnArea.X, PrnArea.Y, PrnArea.Width, PrnArea.Height)
		Dim PageRect As New Rectangle(PrnArea.X, PrnArea.Y, PrnArea.Width, PrnArea.Height)
		Dim PageSet As New PageSettings
		' Margins are in hundredths of an inch, as PageSettings expects. The bottom margin keeps
		' its default.
		PrintDoc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
		PrintDoc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
		PrintDoc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
		' When RemindItem is 1, the printer's default paper is kept. Otherwise a custom size of
		' 300 by 1200 hundredths of an inch, that is 3 by 12 inches, is used.
		If Val(Sales_Print_Ini.Print_DeliverySlip_RemindItem) = 1 Then
		Else
			PrintDoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", 300, 1200)
		End If
		' A StandardPrintController prints without the progress dialog that the default controller
		' shows.
		PrintDoc.PrintController = New StandardPrintController
		' With OriginAtMargins, the handler's coordinates start at the top-left margin, which is
		' why its layout starts at 0.
		PrintDoc.OriginAtMargins = True
		If Sales_Print_Ini.RollSheet Then
			' For roll paper, the page handler is called directly on the bitmap to measure the
			' content. PrintDoc is passed as the sender, and the handler is not yet attached, so
			' the dry run does not go through the print event.
			Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_01(PrintDoc, New PrintPageEventArgs(PrnGraphics, MarginRect, PageRect, PageSet))
			' The paper keeps its width and takes the measured PC_Height as its length. For
			' example, a dry run that ends at 640 gives 300 by 640 on the custom size.
			PrintDoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", PrintDoc.DefaultPageSettings.PaperSize.Width, PC_Height)
		End If
		PrnGraphics.Dispose()
		PrnBitmap.Dispose()
		' The handler is attached only after the dry run and the paper sizing, so the real print
		' uses the final page size.
		AddHandler PrintDoc.PrintPage, AddressOf Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_01
		PrnGraphics.Dispose()
		PrnBitmap.Dispose()
		Return PrintDoc
	End Function

#End Region
End Class
