' Draws one printed sales bill onto a single page with GDI+, as a handler for the PrintPage event
' of a print document. Sections go from top to bottom: company header, bill-type and bill-number
' boxes, date and counter grid, item table, totals, payments, tax summary, customer and loyalty
' block, salesman, offer, delivery, note and pass lists, messages, barcode and footer image. A
' single running Top value carries the vertical position: each section reads it, draws below it
' and moves it down. During the item loop the method builds several text buffers and sums, and
' later sections split those buffers and print them, so the loop must run before those sections.
' Layout comes from Sales_Print_Ini and the Config_Var_ flags, and the data comes from the class's
' Dv_ data views. Any exception is reported through ShowErrorMsg and ends the drawing for that
' page.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Mibevan_Common
Imports System.Drawing.Font
Imports RawPrinting.RawPrinterHelper

Partial Public Class Cls_Print

#Region "Sales Billing"

    ''' <summary>
    ''' Handles one page and never sets e.HasMorePages, which defaults to False, so the whole bill
    ''' goes on one page however long it is. It reads row 0 of Dv_Head without checking, so the
    ''' header view must hold at least one row. Every other view it touches (Dv_Dtl, Dv_Item,
    ''' Dv_Paym, Dv_Tender, Dv_Cust and the rest) must be loaded, possibly empty, before printing
    ''' starts.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_19(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        ' These four strings are buffers that the item loop fills and later sections print. Text1
        ' holds return rows, Offer_Text_Bills holds per-item offers and Pass_Text_Bills holds
        ' items over their remind quantity. Each record joins its fields with "-+-", and records
        ' are separated by vbCrLf, so the printing sections split first on vbCrLf and then on
        ' "-+-".
        Dim PrintText$ = "", Text1$ = "", Offer_Text_Bills$ = "", Pass_Text_Bills$ = ""
        ' SalesManId collects the distinct salesman ids of the bill as comma-separated text, with
        ' vbCrLf breaks inserted for wrapping. Home_Delivery_Bill_Print uses the same record
        ' format as the buffers above.
        Dim Qty$ = "", ItemName$ = "", SalesManId$ = String.Empty, Home_Delivery_Bill_Print$ = String.Empty
        ' LineItemCount counts every non-void detail row, including return rows, and is printed as
        ' the item count and as the offer serial number. Item_Qty_Decimal keeps the largest
        ' item_decimal among rows with a positive quantity so that the total quantity prints with
        ' enough decimals. itemRow is reused as the result of several unrelated Find lookups.
        Dim LineItemCount As Integer, Item_Qty_Decimal As Integer = 0, Item_Pass_Qty As Double = 0, itemRow As Integer
        Dim SellingRate As Double = 0, BasicAmount As Double = 0
        ' ChargesAmt is the discount total printed as "(-) Disc Amt" and added back into the gross
        ' total. SalesAmt sums the Bill_Basic_Amt of return rows, meaning rows with neither a
        ' positive sold quantity nor a positive free quantity.
        Dim Charges_Amt As Double = 0, ItemAmt As Double = 0, ChargesAmt As Double = 0, SalesAmt As Double = 0, TCSAmt As Double = 0
        ' Every column width below is a fraction of this width. Fractional products are converted
        ' to Integer when passed to Rectangle, so they round to whole pixels. Drawing x
        ' coordinates run from 0 to Paper_Width.
        Dim Paper_Width As Integer = e.MarginBounds.Width

        ' Left stays 0 for the whole method. Top is the running vertical cursor that every section
        ' advances.
        Dim Left As Integer = 0, Top As Integer = 0
        ' LineSpace changes as the sections go down the page: 15 for the company lines, 20 for the
        ' bill boxes, Sales_Print_Ini.LineItemHeight for item and return rows, 15 for totals, 20
        ' for payments through the delivery lists, and 15 again for messages and the bottom skip.
        Dim LineSpace As Integer = 15

        ' The three formats differ only in horizontal alignment (near, far, center). All three
        ' center text vertically in its rectangle, so a rectangle's height sets where a line sits
        ' within it.
        Dim StrFormat As New StringFormat
        Dim StrFormatRight As New StringFormat
        Dim StrFormatCenter As New StringFormat

        Dim Rect As New Rectangle, pen As New Pen(Color.Gray, 1)
        Dim RectItem As New Rectangle
        Dim Rect_Amt10 As New Rectangle, REct_Qty As New Rectangle, Rect_Rate As New Rectangle, Rect_Mrp As New Rectangle, Rect_Amt As New Rectangle

        Dim FontName As String = "Times New Roman"
        Dim PrintFont_Name As String = FontName

        StrFormat.Alignment = StringAlignment.Near
        StrFormat.LineAlignment = StringAlignment.Center

        StrFormatRight.Alignment = StringAlignment.Far
        StrFormatRight.LineAlignment = StringAlignment.Center

        StrFormatCenter.Alignment = StringAlignment.Center
        StrFormatCenter.LineAlignment = StringAlignment.Center

        Try

            ' This runs before any other drawing, so whatever it paints lies underneath the rest
            ' of the bill.
            Fill_Printpage_White(sender, e)

            ' The header image is read from the file path on every page and disposed after it is
            ' drawn. A missing or unreadable file throws an exception into the Catch. A configured
            ' width of 0 stretches the image from Image_Left to the right edge, and a height of 0
            ' means 50. For example, Image_Left 20 with a paper width of 280 gives a
            ' 260-pixel-wide image.
            If Not Sales_Print_Ini.Image = "" Then
                Dim Image As System.Drawing.Image = System.Drawing.Bitmap.FromFile(Sales_Print_Ini.Image)
                Rect = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, CInt(IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Paper_Width - Sales_Print_Ini.Image_Left)), CInt(IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50)))
                e.Graphics.DrawImage(Image, Rect)
                Image.Dispose()
            End If

            PrintText = ""
            ' The title line is drawn only when Prop_CompTitle is not blank. It goes at y 0 across
            ' the full width, centered in 8 pt underlined type, whatever the header image or the
            ' company-name rectangle occupy.
            If Trim(Prop_CompTitle) <> String.Empty Then
                PrintText = Prop_CompTitle
                Dim CompName As New Font("Times New Roman", 8, FontStyle.Underline)
                Rect = New Rectangle(0, 0, Paper_Width, LineSpace)
                e.Graphics.DrawString(PrintText, CompName, Brushes.Black, Rect, StrFormatCenter)
            End If

            PrintText = ""
            PrintText = Prop_CompName
            ' A CompName_Top of -999 blanks the text. The empty string is still drawn at y -999,
            ' so nothing shows, but the rectangle and font are still built from the settings.
            If Sales_Print_Ini.CompName_Top = -999 Then PrintText = ""
            ' The bold font is built first and is replaced by a regular one only when
            ' CompName_Font_Bold is exactly 0. Any other value keeps the name bold.
            Dim YourFont As New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                YourFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If
            ' A zero width becomes the space from Left to the right edge, derived on each call
            ' into a local without changing Sales_Print_Ini.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = Paper_Width - Sales_Print_Ini.CompName_Left
            Rect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first character of CompName_Align counts, compared without regard to case.
            ' "L" aligns left and "R" aligns right; anything else, including an empty setting,
            ' centers the text. The tag line and both address lines use the same rule with their
            ' own settings.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrintText, YourFont, Brushes.Black, Rect, StrFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(PrintText, YourFont, Brushes.Black, Rect, StrFormatRight)
            Else
                e.Graphics.DrawString(PrintText, YourFont, Brushes.Black, Rect, StrFormatCenter)
            End If

            ' The tag line is skipped when Prop_CompTagLine is blank. When it is present, a
            ' CompTagLine_Top of -999 blanks it in the same way as the company name.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                PrintText = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then PrintText = ""
                Dim YourFont1 As New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then
                    YourFont1 = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                End If
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = Paper_Width - Sales_Print_Ini.CompTagLine_Left
                Rect = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(PrintText, YourFont1, Brushes.Black, Rect, StrFormat)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(PrintText, YourFont1, Brushes.Black, Rect, StrFormatRight)
                Else
                    e.Graphics.DrawString(PrintText, YourFont1, Brushes.Black, Rect, StrFormatCenter)
                End If
            End If

            ' The first address line always prints Prop_CompAddr. Its font, box and alignment
            ' follow the same CompName-style rules, with a zero width stretching to the right
            ' edge.
            Dim YourFont2 As New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then
                YourFont2 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            End If
            PrintText = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = Paper_Width - Sales_Print_Ini.CompAddr1_Left
            Rect = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrintText, YourFont2, Brushes.Black, Rect, StrFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(PrintText, YourFont2, Brushes.Black, Rect, StrFormatRight)
            Else
                e.Graphics.DrawString(PrintText, YourFont2, Brushes.Black, Rect, StrFormatCenter)
            End If

            Dim YourFont3 As New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then
                YourFont3 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            End If
            ' Place, city and pin are trimmed and joined with single spaces, so a blank part
            ' leaves a double space. For example, place "A", an empty city and pin "B" give "A
            ' B".
            PrintText = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = Paper_Width - Sales_Print_Ini.CompAddr2_Left
            Rect = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrintText, YourFont3, Brushes.Black, Rect, StrFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(PrintText, YourFont3, Brushes.Black, Rect, StrFormatRight)
            Else
                e.Graphics.DrawString(PrintText, YourFont3, Brushes.Black, Rect, StrFormatCenter)
            End If
            ' The cursor is taken from the top of the second address rectangle, not its bottom.
            ' The GST and phone line is placed one LineSpace (15) below that top.
            Left = 0 : Top = Rect.Y

            Dim CommonFont As New System.Drawing.Font("Times New Roman", 8, FontStyle.Regular)
            ' The GST text is cleared when the number is blank or Prop_Print_Vat_Details is off.
            ' The phone text is drawn right-aligned in the same rectangle, so both share one line
            ' and either side can be empty.
            PrintText = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then PrintText = ""
            If Not Prop_Print_Vat_Details Then PrintText = ""
            Top += LineSpace : Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
            e.Graphics.DrawString(PrintText, CommonFont, Brushes.Black, Rect, StrFormat)
            PrintText = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then PrintText = ""
            e.Graphics.DrawString(PrintText, CommonFont, Brushes.Black, Rect, StrFormatRight)
            Top += LineSpace

            ' The gray rule is drawn at the bottom of the GST and phone line, across the full
            ' width.
            e.Graphics.DrawLine(Pens.Gray, Left, Top, Paper_Width, Top)

            ' The DUPLICATE marker adds one more centered line only for reprints flagged by
            ' Prop_Duplicate. Otherwise the next block starts directly one LineSpace lower.
            If Prop_Duplicate Then
                PrintText = "DUPLICATE"
                Top += LineSpace : Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                e.Graphics.DrawString(PrintText, CommonFont, Brushes.Black, Rect, StrFormatCenter)
            End If
            ' From here on the bill boxes are 20 pixels tall.
            LineSpace = 20

            Dim DtFont As New Font("Times New Roman", 8, FontStyle.Bold)
            ' The payment type code in Bill_Paym_Type is trimmed and mapped: SP, CA, CC and WL get
            ' their own labels, and any other code, including an empty one, prints as CREDIT BILL.
            ' When Print_Tender_Dtl is off, every bill simply says BILL.
            If Trim(Dv_Head.Item(0).Item("Bill_Paym_Type").ToString) = "SP" Then
                PrintText = "SPLIT BILL"
            ElseIf Trim(Dv_Head.Item(0).Item("Bill_Paym_Type").ToString) = "CA" Then
                PrintText = "CASH BILL"
            ElseIf Trim(Dv_Head.Item(0).Item("Bill_Paym_Type").ToString) = "CC" Then
                PrintText = "CARD BILL"
            ElseIf Trim(Dv_Head.Item(0).Item("Bill_Paym_Type").ToString) = "WL" Then
                PrintText = "WALLET BILL"
            Else
                PrintText = "CREDIT BILL"
            End If
            If Not Sales_Print_Ini.Print_Tender_Dtl Then PrintText = "BILL"

            ' The bill-type label is printed in white on a solid black box covering the left 35%
            ' of the width. For example, a width of 280 gives a box 98 pixels wide. The shared pen
            ' is switched to solid black here, and later blocks recolor it before each use.
            Top += LineSpace : Rect = New Rectangle(Left, Top, Paper_Width * 0.35, LineSpace)
            pen.DashStyle = Drawing2D.DashStyle.Solid
            pen.Color = Color.Black
            e.Graphics.FillRectangle(pen.Brush, Rect)
            e.Graphics.DrawString(PrintText, DtFont, Brushes.White, Rect, StrFormatCenter)

            Dim Ref_No As String = Trim(Dv_Head.Item(0).Item("Bill_Ref_No").ToString)

            PrintText = Ref_No.Trim
            Dim BillFont As New Font("Times New Roman", 8, FontStyle.Regular)
            ' The bill number box is the right 35% of the width. With a width of 280 it starts at
            ' 182 and is 98 pixels wide. The "Bill No" label is right-aligned in a 30% box placed
            ' just to its left, here from 98 to 182.
            Rect = New Rectangle(Paper_Width - Paper_Width * 0.35, Top, Paper_Width * 0.35, LineSpace)
            pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
            e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect, StrFormatCenter)

            PrintText = "Bill No"
            Rect = New Rectangle(Rect.Left - Paper_Width * 0.3, Top, Paper_Width * 0.3, LineSpace)
            e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect, StrFormatRight)

            ' A 5-pixel gap separates the bill number row from the date grid.
            Top = Rect.Top + Rect.Height + 5

            ' The two grid rows use four cells of 21%, 30%, 23% and 26% of the width, each
            ' starting where the previous one ends. Labels sit on light-gray filled cells with
            ' black outlines, and values sit in gray outlines. With a width of 280 the cells round
            ' to 59, 84, 64 and 73, which add up to 280.
            PrintText = "Date"
            Rect = New Rectangle(Left, Top, Paper_Width * 0.21, LineSpace)
            pen.Color = Color.LightGray : e.Graphics.FillRectangle(pen.Brush, Rect)
            pen.Color = Color.Black : e.Graphics.DrawRectangle(pen, Rect)
            e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect, StrFormat)

            PrintText = Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")
            Rect = New Rectangle(Rect.Left + Rect.Width, Top, Paper_Width * 0.3, LineSpace)
            pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
            e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect, StrFormat)

            PrintText = "Time"
            Rect = New Rectangle(Rect.Left + Rect.Width, Top, Paper_Width * 0.23, LineSpace)
            pen.Color = Color.LightGray : e.Graphics.FillRectangle(pen.Brush, Rect)
            pen.Color = Color.Black : e.Graphics.DrawRectangle(pen, Rect)
            e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect, StrFormat)

            ' "hh" gives a 12-hour clock and "tt" adds the AM/PM designator, so a time of 14:05:09
            ' prints as 02:05:09 PM.
            PrintText = Format(Dv_Head.Item(0).Item("Bill_Time"), "hh:mm:ss tt")
            Rect = New Rectangle(Rect.Left + Rect.Width, Top, Paper_Width * 0.26, LineSpace)
            pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
            e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect, StrFormat)

            Top = Rect.Top + Rect.Height

            PrintText = "Cashier"
            Rect = New Rectangle(Left, Top, Paper_Width * 0.21, LineSpace)
            pen.Color = Color.LightGray : e.Graphics.FillRectangle(pen.Brush, Rect)
            pen.Color = Color.Black : e.Graphics.DrawRectangle(pen, Rect)
            e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect, StrFormat)

            ' The cashier shown is the Login_Id in effect when printing runs, not a value read
            ' from the bill row. A reprint therefore shows whoever is logged in at that time.
            PrintText = Login_Id
            Rect = New Rectangle(Rect.Left + Rect.Width, Top, Paper_Width * 0.3, LineSpace)
            pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
            e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect, StrFormat)

            PrintText = "Counter"
            Rect = New Rectangle(Rect.Left + Rect.Width, Top, Paper_Width * 0.23, LineSpace)
            pen.Color = Color.LightGray : e.Graphics.FillRectangle(pen.Brush, Rect)
            pen.Color = Color.Black : e.Graphics.DrawRectangle(pen, Rect)
            e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect, StrFormat)

            PrintText = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString)
            Rect = New Rectangle(Rect.Left + Rect.Width, Top, Paper_Width * 0.26, LineSpace)
            pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
            e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect, StrFormat)

            ' A 10-pixel gap, then a full-width light-gray band that holds the column headings of
            ' the item table.
            Top = Rect.Top + Rect.Height + 10
            Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
            pen.Color = Color.LightGray : e.Graphics.FillRectangle(pen.Brush, Rect)
            pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
            Dim itemfont As Font = New Font("Times New Roman", 9, FontStyle.Bold)

            PrintText = "Description"

            ' The column layout depends on the two Val-converted config flags. MRP and Rate both
            ' on gives 43/14/14/12/17%. Both off gives 60/20/20%. MRP only gives 50/17/13/20%.
            ' Every other combination, including Rate only, gives 50/17/13/20% with a Rate column.
            ' For example, a width of 280 with both on gives Description 0–120, MRP 120–159, Rate
            ' 159–198, Qty 198–232 and Amt 232–280.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.43, LineSpace)
                Rect_Mrp = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.14, LineSpace)
                Rect_Rate = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, Paper_Width * 0.14, LineSpace)
                REct_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Paper_Width * 0.12, LineSpace)
                Rect_Amt = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width * 0.17, LineSpace)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.6, LineSpace)
                REct_Qty = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.2, LineSpace)
                Rect_Amt = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width * 0.2, LineSpace)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.5, LineSpace)
                Rect_Mrp = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.17, LineSpace)
                REct_Qty = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, Paper_Width * 0.13, LineSpace)
                Rect_Amt = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width * 0.2, LineSpace)
            Else
                Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.5, LineSpace)
                Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.17, LineSpace)
                REct_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Paper_Width * 0.13, LineSpace)
                Rect_Amt = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width * 0.2, LineSpace)
            End If
            ' When the Print entry of a column's settings is 1, its Left and Width entries replace
            ' the computed rectangle for the heading row, still at the current Top and LineSpace
            ' height. A Rate or MRP rectangle is replaced even when its config flag keeps that
            ' column from printing.
            With Sales_Print_Ini
                If Val(.Print_Item_Desc(.Print)) = 1 Then Rect_Amt10 = New Rectangle(Val(.Print_Item_Desc(.Left)), Top, Val(.Print_Item_Desc(.Width)), LineSpace)
                If Val(.Print_Item_Rate(.Print)) = 1 Then Rect_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), Top, Val(.Print_Item_Rate(.Width)), LineSpace)
                If Val(.Print_Item_MRP(.Print)) = 1 Then Rect_Mrp = New Rectangle(Val(.Print_Item_MRP(.Left)), Top, Val(.Print_Item_MRP(.Width)), LineSpace)
                If Val(.Print_Item_Qty(.Print)) = 1 Then REct_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Top, Val(.Print_Item_Qty(.Width)), LineSpace)
                If Val(.Print_Item_Amt(.Print)) = 1 Then Rect_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), Top, Val(.Print_Item_Amt(.Width)), LineSpace)
            End With
            ' Description, Qty and Amt headings print in every layout. Rate and MRP headings print
            ' only when their config flags are 1.
            e.Graphics.DrawString("Description", itemfont, Brushes.Black, Rect_Amt10, StrFormat)
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                e.Graphics.DrawString("Rate", itemfont, Brushes.Black, Rect_Rate, StrFormatRight)
            End If
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", itemfont, Brushes.Black, Rect_Mrp, StrFormatRight)
            End If
            e.Graphics.DrawString("Qty", itemfont, Brushes.Black, REct_Qty, StrFormatRight)
            e.Graphics.DrawString("Amt", itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
            ' RectItem starts at the bottom of the heading band with zero height. After the loop
            ' it is stretched down to the last drawn row and outlined as the item-table frame.
            RectItem = New Rectangle(Rect_Amt10.Left, Rect_Amt10.Top + Rect_Amt10.Height, Paper_Width, 0)

            LineItemCount = 0
            ' Each header amount is read through ToString and Val, so a DBNull or empty field
            ' becomes 0 instead of throwing.
            Dim Basic_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Basic_Amt").ToString()) : Dim Net_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString())
            Dim DiscAmt As Double = Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString()), CashDisAmt1 As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Perc").ToString())
            ' CashDisPer1 holds the Bill_Cash_Disc1_Amt column. It is what later prints as "(-)
            ' Cash Dis" and, together with Off_DisAmt (Bill_Cash_Disc2_Amt), seeds ChargesAmt.
            Dim CashDisPer1 As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt").ToString()), Off_DisAmt1 As Double = Val(Dv_Head.Item(0).Item("Bill_Item_Disc2_Amt").ToString()), Off_DisAmtPer1 As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Perc").ToString())
            Dim Off_DisAmt As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Amt").ToString()), Exchange As Double = Val(Dv_Head.Item(0).Item("Bill_Exchange_amt").ToString())
            Dim VatAmt As Double = Val(Dv_Head.Item(0).Item("Bill_Vat_Amt").ToString()), SrvAmt As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_SrvChrg_Amt").ToString())
            TCSAmt = Val(Dv_Head.Item(0).Item("Bill_TCS_Amt").ToString())
            Dim PackAmt As Double = Val(Dv_Head.Item(0).Item("Bill_Packing_Amt").ToString()), FreightAmt As Double = Val(Dv_Head.Item(0).Item("Bill_Freight_Amt").ToString())
            Dim RoundAmt As Double = Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt").ToString()), redeem As Double = Val(Dv_Head.Item(0).Item("Bill_Redeem_Dis_amt").ToString())
            Dim Tender As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Tender").ToString()), Balance As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Return").ToString())
            ' QtyAmt is the header's total quantity. When it is zero, the quantity and item-count
            ' box is not printed.
            Dim QtyAmt As Double = Val(Dv_Head.Item(0).Item("Bill_Total_Qty").ToString())
            itemfont = New Font("Times New Roman", 8, FontStyle.Regular)
            ' Item rows and the return section use the configured row height. Free, discount,
            ' exchange and delivered sub-rows use a fixed 15 pixels.
            LineSpace = Sales_Print_Ini.LineItemHeight
            ' ChargesAmt starts with the two bill-level cash discount amounts. The loop then adds
            ' each sold row's MRP margin, its item discount and its offer discount.
            ChargesAmt = CashDisPer1 + Off_DisAmt

            PrintFont_Name = FontName
            ' The five per-column fonts default to 8 pt regular. They are declared outside the
            ' loop, so a font set from the column settings in one row carries over to every later
            ' row and also to the Sales and Return section.
            Dim tmp_font_size As Integer = 8, regional_bool As Boolean = False
            Dim Rect_Amt10_tmp As Font = itemfont, rect_rate_tmp As Font = itemfont
            Dim rect_mrp_tmp As Font = itemfont, rect_qty_tmp As Font = itemfont
            Dim rect_amt_tmp As Font = itemfont
            ' Rows are printed in the view's order. Each non-void row either draws a table row or
            ' becomes a return record in Text1.
            For TRow As Integer = 0 To Dv_Dtl.Count - 1
                ' Rows with a nonzero void quantity are skipped entirely. They are not counted,
                ' drawn, summed or added to any buffer.
                If Val(Dv_Dtl.Item(TRow).Item("Bill_Void_Qty").ToString() & "") <> 0 Then Continue For
                Dim ItemCode As Int64 = Val(Dv_Dtl.Item(TRow).Item("Bill_Item_Code").ToString() & "")
                ItemName = Trim(Dv_Dtl.Item(TRow).Item("Bill_Item_Name").ToString() & "").ToUpper
                Dim ItemQty As Double = Val(Dv_Dtl.Item(TRow).Item("Bill_Qty").ToString() & "")
                Dim FreeQty As Double = Val(Dv_Dtl.Item(TRow).Item("Bill_Free_Qty").ToString() & "")
                SellingRate = Val(Dv_Dtl.Item(TRow).Item("Bill_Selling").ToString() & "")
                Dim MrpRate As Double = Val(Dv_Dtl.Item(TRow).Item("Bill_Mrp").ToString() & "")
                Dim DiscPer As Double = Val(Dv_Dtl.Item(TRow).Item("Bill_Item_Disc_Perc").ToString() & "")
                Dim DiscAmt1 As Double = Val(Dv_Dtl.Item(TRow).Item("Bill_Item_Disc_Amt").ToString() & "")
                Dim Off_DiscAmt As Double = Val(Dv_Dtl.Item(TRow).Item("Bill_Item_Disc2_Amt").ToString() & "")
                Dim ex_DiscAmt As Double = Val(Dv_Dtl.Item(TRow).Item("Bill_Exchange_amt").ToString() & "")
                BasicAmount = Val(Dv_Dtl.Item(TRow).Item("Bill_Basic_Amt").ToString() & "")
                Dim ItemAmount As Double = Val(Dv_Dtl.Item(TRow).Item("Bill_Net_Amt").ToString() & "")
                Dim ItemVatAmt As Double = Val(Dv_Dtl.Item(TRow).Item("Bill_Vat_Amt").ToString() & "")
                Dim offer_text As String = Trim(Dv_Dtl.Item(TRow).Item("Bill_Cust_Offer").ToString() & "")
                ' Find searches the view's sort key for the item code and returns -1 when it is
                ' not found. In that case decimals, remind settings and the short name stay at
                ' their zero or empty defaults.
                itemRow = Dv_Item.Find(ItemCode)
                Dim item_decimal As Integer = 0, item_is_remind As Integer = 0, item_remind_qty As Integer = 0
                Dim ShortName As String = String.Empty
                If itemRow >= 0 Then
                    item_decimal = Val(Dv_Item.Item(itemRow).Item("item_decimal").ToString() & "")
                    item_is_remind = Val(Dv_Item.Item(itemRow).Item("item_is_remind").ToString() & "")
                    item_remind_qty = Val(Dv_Item.Item(itemRow).Item("item_remind_qty").ToString() & "")
                    ''Condtion Added for Item Regional Lang 
                    If Trim(Dv_Item.Item(itemRow).Item("Item_ID").ToString() & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(itemRow).Item("item_lngShort_Name").ToString() & "") <> "" Then ShortName = Trim(Dv_Item.Item(itemRow).Item("item_lngShort_Name").ToString() & "")
                End If

                ' The MRP is never printed below the selling rate. This also keeps the MRP margin
                ' added to ChargesAmt from going negative.
                If MrpRate < SellingRate Then MrpRate = SellingRate
                Dim DeliveredQty As Double = 0

                ' Delivered quantity is found by the row's Bill_sno. Passing it through Format
                ' rounds it to the item's decimals before it is stored back as a number. For
                ' example, with item_decimal 2, 1.236 becomes 1.24; with item_decimal 0, 2.4
                ' becomes 2.
                If Dv_DelivDtl.Count > 0 Then
                    itemRow = Dv_DelivDtl.Find(Val(Dv_Dtl.Item(TRow).Item("Bill_sno").ToString() & ""))
                    If Not itemRow < 0 Then
                        DeliveredQty = Dv_DelivDtl.Item(itemRow).Item("Deliv_Qty").ToString
                        DeliveredQty = Format(DeliveredQty, IIf(item_decimal = 0, "#0", "#0." & New String("0", item_decimal)))
                    End If
                End If

                ' The salesman for the row is found through two lookups: detail by Bill_sno, then
                ' master by SalesMan_Code. A miss at either step leaves SalesManId unchanged.
                If Dv_SalesMan_Dtl.Count > 0 Then
                    itemRow = Dv_SalesMan_Dtl.Find(Val(Dv_Dtl.Item(TRow).Item("Bill_sno").ToString() & ""))
                    If Not itemRow < 0 Then
                        itemRow = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Dtl.Item(itemRow).Item("SalesMan_Code").ToString()))
                        If Not itemRow < 0 Then
                            ' Wrapping the list and the id in commas matches whole ids only. For
                            ' example, with SalesManId "A1,B2" the search for ",B2," in ",A1,B2,"
                            ' finds it and skips the id, while "B" would not match.
                            If InStr("," & SalesManId & ",", "," & Dv_SalesMan_Mast.Item(itemRow).Item("SalesMan_Id").ToString() & ",") = 0 Then
                                ' Len measures the whole collected text plus the new id, not just
                                ' the current line. Once that passes 40 characters, each further
                                ' new id is preceded by vbCrLf, and the separating comma goes
                                ' after the break.
                                If Len(SalesManId & "," & Dv_SalesMan_Mast.Item(itemRow).Item("SalesMan_Id").ToString()) > 40 Then SalesManId = SalesManId & vbCrLf
                                If SalesManId <> "" Then SalesManId = SalesManId & ","
                                SalesManId = SalesManId & Dv_SalesMan_Mast.Item(itemRow).Item("SalesMan_Id").ToString()
                            End If
                        End If
                    End If
                End If

                ' The count includes return rows, so the dotted separator and the offer serial
                ' numbers follow it and not only the printed sale rows.
                LineItemCount += 1

                ' Rows with a positive sold or free quantity are drawn in the item table.
                ' Everything else, such as a negative returned quantity, goes to the else branch
                ' and becomes a return record.
                If ItemQty > 0 Or FreeQty > 0 Then
                    ' The quantity format has as many decimals as item_decimal. For example, 3
                    ' decimals gives "#0.000", so 2.5 prints as "2.500", while 0 decimals prints
                    ' 2.4 as "2".
                    Qty = Format(ItemQty, IIf(item_decimal = 0, "#0", "#0." & New String("0", item_decimal)))
                    If item_decimal > Item_Qty_Decimal Then Item_Qty_Decimal = item_decimal
                    PrintText = LSet(Mid(ItemName, 1, Paper_Width - 22), Paper_Width - 22) &
                    RSet(Format(SellingRate, Format_AmtWithPaise), 7) &
                    RSet(Qty, 7) & RSet(Format(BasicAmount, Format_AmtWithPaise), 8)

                    ' Each row starts at the bottom of the previous Rect_Amt10. That rectangle may
                    ' be the heading band, the previous row, or the previous row's last sub-row
                    ' (free, discount, exchange or delivered).
                    Top = Rect_Amt10.Top + Rect_Amt10.Height

                    ' The dotted rule separates rows and is skipped only when this is the first
                    ' counted row. If a return row came first, the first sold row also gets a
                    ' rule.
                    If LineItemCount > 1 Then pen.Color = Color.Gray : pen.DashStyle = Drawing2D.DashStyle.Dot : e.Graphics.DrawLine(pen, Left, Top, Paper_Width, Top)

                    ' The layout rules of the heading row are applied again at this row's Top, so
                    ' item columns line up with their headings unless the settings override them.
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                        Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.43, LineSpace)
                        Rect_Mrp = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.14, LineSpace)
                        Rect_Rate = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, Paper_Width * 0.14, LineSpace)
                        REct_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Paper_Width * 0.12, LineSpace)
                        Rect_Amt = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width * 0.17, LineSpace)
                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.6, LineSpace)

                        REct_Qty = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.2, LineSpace)
                        Rect_Amt = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width * 0.2, LineSpace)
                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.5, LineSpace)
                        Rect_Mrp = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.17, LineSpace)
                        REct_Qty = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, Paper_Width * 0.13, LineSpace)
                        Rect_Amt = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width * 0.2, LineSpace)
                    Else
                        Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.5, LineSpace)
                        Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.17, LineSpace)
                        REct_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Paper_Width * 0.13, LineSpace)
                        Rect_Amt = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width * 0.2, LineSpace)
                    End If
                    With Sales_Print_Ini

                        ' A column enabled in the settings takes its Left, Width and Height from
                        ' the settings, as well as its font. An empty font name falls back to
                        ' Times New Roman, a size of 0 or less falls back to 8, and any nonzero
                        ' FontBold value makes the font bold.
                        If Val(.Print_Item_Desc(.Print)) = 1 Then
                            Rect_Amt10 = New Rectangle(Val(.Print_Item_Desc(.Left)), Top, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                            PrintFont_Name = .Print_Item_Desc(.FontName)
                            If PrintFont_Name = String.Empty Then PrintFont_Name = FontName
                            tmp_font_size = Val(.Print_Item_Desc(.FontSize))
                            If tmp_font_size <= 0 Then tmp_font_size = 8
                            regional_bool = IIf(Val(.Print_Item_Desc(.FontBold)) = 0, False, True)
                            Dim NormalStyle As System.Drawing.FontStyle : NormalStyle = FontStyle.Regular : If regional_bool Then NormalStyle = FontStyle.Bold
                            Rect_Amt10_tmp = New Font(PrintFont_Name, tmp_font_size, NormalStyle)
                        End If

                        If Val(.Print_Item_Rate(.Print)) = 1 Then
                            Rect_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), Top, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                            PrintFont_Name = .Print_Item_Rate(.FontName)
                            If PrintFont_Name = String.Empty Then PrintFont_Name = FontName
                            tmp_font_size = Val(.Print_Item_Rate(.FontSize))
                            If tmp_font_size <= 0 Then tmp_font_size = 8
                            regional_bool = IIf(Val(.Print_Item_Rate(.FontBold)) = 0, False, True)
                            Dim NormalStyle1 As System.Drawing.FontStyle : NormalStyle1 = FontStyle.Regular : If regional_bool Then NormalStyle1 = FontStyle.Bold
                            rect_rate_tmp = New Font(PrintFont_Name, tmp_font_size, NormalStyle1)
                        End If

                        If Val(.Print_Item_MRP(.Print)) = 1 Then
                            Rect_Mrp = New Rectangle(Val(.Print_Item_MRP(.Left)), Top, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                            PrintFont_Name = .Print_Item_MRP(.FontName)
                            If PrintFont_Name = String.Empty Then PrintFont_Name = FontName
                            tmp_font_size = Val(.Print_Item_MRP(.FontSize))
                            If tmp_font_size <= 0 Then tmp_font_size = 8
                            regional_bool = IIf(Val(.Print_Item_MRP(.FontBold)) = 0, False, True)
                            Dim NormalStyle2 As System.Drawing.FontStyle : NormalStyle2 = FontStyle.Regular : If regional_bool Then NormalStyle2 = FontStyle.Bold
                            rect_mrp_tmp = New Font(PrintFont_Name, tmp_font_size, NormalStyle2)
                        End If

                        If Val(.Print_Item_Qty(.Print)) = 1 Then
                            REct_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Top, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                            PrintFont_Name = .Print_Item_Qty(.FontName)
                            If PrintFont_Name = String.Empty Then PrintFont_Name = FontName
                            tmp_font_size = Val(.Print_Item_Qty(.FontSize))
                            If tmp_font_size <= 0 Then tmp_font_size = 8
                            regional_bool = IIf(Val(.Print_Item_Qty(.FontBold)) = 0, False, True)
                            Dim NormalStyle3 As System.Drawing.FontStyle : NormalStyle3 = FontStyle.Regular : If regional_bool Then NormalStyle3 = FontStyle.Bold
                            rect_qty_tmp = New Font(PrintFont_Name, tmp_font_size, NormalStyle3)
                        End If

                        If Val(.Print_Item_Amt(.Print)) = 1 Then
                            Rect_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), Top, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                            PrintFont_Name = .Print_Item_Amt(.FontName)
                            If PrintFont_Name = String.Empty Then PrintFont_Name = FontName
                            tmp_font_size = Val(.Print_Item_Amt(.FontSize))
                            If tmp_font_size <= 0 Then tmp_font_size = 8
                            regional_bool = IIf(Val(.Print_Item_Amt(.FontBold)) = 0, False, True)
                            Dim NormalStyle4 As System.Drawing.FontStyle : NormalStyle4 = FontStyle.Regular : If regional_bool Then NormalStyle4 = FontStyle.Bold
                            rect_amt_tmp = New Font(PrintFont_Name, tmp_font_size, NormalStyle4)
                        End If
                    End With

                    ' A sold row prints the name or short name, the optional Rate and MRP, the
                    ' quantity and Bill_Basic_Amt. Its MRP margin times quantity goes into
                    ' ChargesAmt. For example, MRP 50, rate 45 and quantity 2 add 10.
                    If ItemQty > 0 Then
                        If ShortName <> "" Then
                            Draw_With_Temp_Font(e.Graphics, ShortName, New Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, itemfont.Style), Brushes.Black, Rect_Amt10, StrFormat)
                        Else
                            e.Graphics.DrawString(ItemName, Rect_Amt10_tmp, Brushes.Black, Rect_Amt10, StrFormat)
                        End If
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            e.Graphics.DrawString(Format(SellingRate, Format_AmtWithPaise), rect_rate_tmp, Brushes.Black, Rect_Rate, StrFormatRight)
                        End If
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            e.Graphics.DrawString(Format(MrpRate, Format_AmtWithPaise), rect_mrp_tmp, Brushes.Black, Rect_Mrp, StrFormatRight)
                        End If
                        e.Graphics.DrawString(Qty, rect_qty_tmp, Brushes.Black, REct_Qty, StrFormatRight)
                        e.Graphics.DrawString(Format(BasicAmount, Format_AmtWithPaise), rect_amt_tmp, Brushes.Black, Rect_Amt, StrFormatRight)
                        ChargesAmt = ChargesAmt + (MrpRate - SellingRate) * ItemQty
                    ElseIf FreeQty > 0 And ItemQty = 0 Then
                        Qty = Format(FreeQty, IIf(item_decimal = 0, "#0", "#0." & New String("0", item_decimal)))

                        If ShortName <> "" Then
                            Draw_With_Temp_Font(e.Graphics, ShortName, New Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Amt10, StrFormat)
                        Else
                            Draw_With_Temp_Font(e.Graphics, ItemName, New Drawing.Font(Rect_Amt10_tmp.Name, Rect_Amt10_tmp.Size, FontStyle.Bold), Brushes.Black, Rect_Amt10, StrFormat)
                        End If
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            Draw_With_Temp_Font(e.Graphics, Format(SellingRate, Format_AmtWithPaise), New Drawing.Font(rect_rate_tmp.Name, rect_rate_tmp.Size, FontStyle.Bold), Brushes.Black, Rect_Rate, StrFormatRight)
                        End If

                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            Draw_With_Temp_Font(e.Graphics, Format(MrpRate, Format_AmtWithPaise), New Drawing.Font(rect_mrp_tmp.Name, rect_mrp_tmp.Size, FontStyle.Bold), Brushes.Black, Rect_Mrp, StrFormatRight)
                        End If

                        Draw_With_Temp_Font(e.Graphics, Qty, New Drawing.Font(rect_qty_tmp.Name, rect_qty_tmp.Size, FontStyle.Bold), Brushes.Black, REct_Qty, StrFormatRight)
                        Draw_With_Temp_Font(e.Graphics, "Free", New Drawing.Font(rect_amt_tmp.Name, rect_amt_tmp.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Amt, StrFormatRight)
                    End If

                    ' A row with both sold and free quantity gets an extra "Free Qty" sub-row
                    ' under it. Its label box ends where the Qty column begins, and the free
                    ' quantity goes in the Qty column.
                    If FreeQty > 0 And ItemQty > 0 Then
                        Qty = Format(FreeQty, IIf(item_decimal = 0, "#0", "#0." & New String("0", item_decimal)))
                        Top = Rect_Amt10.Top + Rect_Amt10.Height
                        Rect_Amt10 = New Rectangle(Left, Top, REct_Qty.Left, 15)
                        Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Amt10.Top, Rect_Rate.Width, 15)
                        REct_Qty = New Rectangle(REct_Qty.Left, Rect_Rate.Top, REct_Qty.Width, 15)
                        Rect_Amt = New Rectangle(Rect_Amt.Left, REct_Qty.Top, Rect_Amt.Width, 15)
                        PrintText = "Free Qty"
                        Draw_With_Temp_Font(e.Graphics, PrintText, New Drawing.Font(Rect_Amt10_tmp.Name, Rect_Amt10_tmp.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Amt10, StrFormat)
                        Draw_With_Temp_Font(e.Graphics, Qty, New Drawing.Font(rect_qty_tmp.Name, rect_qty_tmp.Size + 1, FontStyle.Bold), Brushes.Black, REct_Qty, StrFormatRight)

                    End If

                    ' The discount sub-row appears only when Print_ItemDiscount is on. The amount
                    ' is added to ChargesAmt either way. For example, 10% on a row prints
                    ' "Discount 10.00 %" with the amount in the Amt column.
                    If Not DiscAmt1 = 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount Then
                            Top = Rect_Amt10.Top + Rect_Amt10.Height
                            Rect_Amt10 = New Rectangle(Left, Top, Rect_Amt.Left, 15)
                            Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Amt10.Top, Rect_Rate.Width, 15)
                            REct_Qty = New Rectangle(REct_Qty.Left, Rect_Rate.Top, REct_Qty.Width, 15)
                            Rect_Amt = New Rectangle(Rect_Amt.Left, REct_Qty.Top, Rect_Amt.Width, 15)
                            PrintText = "Discount"
                            If Not DiscPer = 0 Then
                                PrintText = PrintText & " " & Format(DiscPer, "#0.00") & " %"
                            End If
                            e.Graphics.DrawString(PrintText, Rect_Amt10_tmp, Brushes.Black, Rect_Amt10, StrFormat)
                            e.Graphics.DrawString(Format(DiscAmt1, Format_AmtWithPaise), rect_amt_tmp, Brushes.Black, Rect_Amt, StrFormatRight)
                        End If
                        ChargesAmt += DiscAmt1
                    End If

                    ' The offer discount follows the same rule: it is printed only with
                    ' Print_ItemDiscount, and it is added to ChargesAmt regardless.
                    If Not Off_DiscAmt = 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount Then
                            Top = Rect_Amt10.Top + Rect_Amt10.Height
                            Rect_Amt10 = New Rectangle(Left, Top, Rect_Amt.Left, 15)
                            Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Amt10.Top, Rect_Rate.Width, 15)
                            REct_Qty = New Rectangle(REct_Qty.Left, Rect_Rate.Top, REct_Qty.Width, 15)
                            Rect_Amt = New Rectangle(Rect_Amt.Left, REct_Qty.Top, Rect_Amt.Width, 15)
                            PrintText = "Offer Dis"

                            e.Graphics.DrawString(PrintText, Rect_Amt10_tmp, Brushes.Black, Rect_Amt10, StrFormat)
                            e.Graphics.DrawString(Format(Off_DiscAmt, Format_AmtWithPaise), rect_amt_tmp, Brushes.Black, Rect_Amt, StrFormatRight)
                        End If
                        ChargesAmt += Off_DiscAmt
                    End If
                    ' The exchange sub-row prints whenever the row's exchange amount is nonzero,
                    ' whatever Print_ItemDiscount says. It is not added to ChargesAmt. The
                    ' bill-level exchange amount prints later as its own total line.
                    If Not ex_DiscAmt = 0 Then
                        Top = Rect_Amt10.Top + Rect_Amt10.Height
                        Rect_Amt10 = New Rectangle(Left, Top, Rect_Amt.Left, 15)
                        Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Amt10.Top, Rect_Rate.Width, 15)
                        REct_Qty = New Rectangle(REct_Qty.Left, Rect_Rate.Top, REct_Qty.Width, 15)
                        Rect_Amt = New Rectangle(Rect_Amt.Left, REct_Qty.Top, Rect_Amt.Width, 15)
                        PrintText = "Exchange Dis"
                        e.Graphics.DrawString(PrintText, Rect_Amt10_tmp, Brushes.Black, Rect_Amt10, StrFormat)
                        e.Graphics.DrawString(Format(ex_DiscAmt, Format_AmtWithPaise), rect_amt_tmp, Brushes.Black, Rect_Amt, StrFormatRight)
                    End If

                    ' With a delivery prefix configured, the delivered quantity prints as a
                    ' sub-row such as "<prefix> 2" in the Qty column. It is then zeroed so that
                    ' the check just below does not also add it to the home-delivery list.
                    If Not Sales_Print_Ini.Print_Delivery_Prefix = "" And Val(DeliveredQty) > 0 Then
                        Qty = Format(DeliveredQty, IIf(item_decimal = 0, "#0", "#0." & New String("0", item_decimal)))
                        Qty = Sales_Print_Ini.Print_Delivery_Prefix & " " & Qty
                        Top = Rect_Amt10.Top + Rect_Amt10.Height
                        Rect_Amt10 = New Rectangle(Left, Top, REct_Qty.Left, 15)
                        Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Amt10.Top, Rect_Rate.Width, 15)
                        REct_Qty = New Rectangle(REct_Qty.Left, Rect_Rate.Top, REct_Qty.Width, 15)
                        Rect_Amt = New Rectangle(Rect_Amt.Left, REct_Qty.Top, Rect_Amt.Width, 15)
                        PrintText = "Delivered"
                        Draw_With_Temp_Font(e.Graphics, PrintText, New Drawing.Font(Rect_Amt10_tmp.Name, Rect_Amt10_tmp.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Amt10, StrFormat)
                        Draw_With_Temp_Font(e.Graphics, Qty, New Drawing.Font(rect_qty_tmp.Name, rect_qty_tmp.Size + 1, FontStyle.Bold), Brushes.Black, REct_Qty, StrFormatRight)
                        DeliveredQty = 0
                    End If

                    ' Without a prefix, any delivered quantity goes to the home-delivery buffer
                    ' instead. Each record holds name, rate and quantity, and is printed later
                    ' under "Delivered Product List".
                    If Val(DeliveredQty) > 0 Then
                        Qty = Format(Val(DeliveredQty), IIf(item_decimal = 0, "#0", "#0." & New String("0", item_decimal)))
                        If Home_Delivery_Bill_Print <> String.Empty Then Home_Delivery_Bill_Print = Home_Delivery_Bill_Print & vbCrLf
                        ' Records are joined with "-+-" between fields and vbCrLf between
                        ' rows, then split apart again in the Home Delivery section. Neither
                        ' marker may appear in the name or in the formatted values. The name
                        ' is cut to 18 characters, and RSet keeps only the leftmost 7
                        ' characters of a longer quantity.
                        Home_Delivery_Bill_Print = Home_Delivery_Bill_Print &
                    LSet(Mid(ItemName, 1, 18), 18) & "-+-" &
                           Format(SellingRate, Format_AmtWithPaise).PadLeft(7) & "-+-" &
                    RSet(Qty, 7)
                    End If

                    ' The offer list prints the sold quantity as BillQty.
                    If offer_text <> String.Empty Then
                        If Offer_Text_Bills <> String.Empty Then Offer_Text_Bills = Offer_Text_Bills & vbCrLf
                        ' An offer record holds the row's LineItemCount as its serial number, the
                        ' first 20 characters of the offer text, and the quantity formatted to the
                        ' item's decimals. LSet pads or cuts the serial number to 5 characters.
                        Offer_Text_Bills = Offer_Text_Bills &
                    LSet(LineItemCount, 5) & "-+-" &
                            Mid(offer_text, 1, 20) & "-+-" &
                                   RSet(Format(ItemQty, IIf(item_decimal = 0, "#0", "#0." & New String("0", item_decimal))), 7)
                    End If

                    ' An item with item_is_remind set goes to the pass list when the sold quantity
                    ' exceeds item_remind_qty. For example, remind quantity 5 and quantity 6 list
                    ' it, while quantity 5 does not.
                    If Val(item_is_remind) > 0 And Val(item_remind_qty) < Val(ItemQty) Then
                        Qty = Format(Val(ItemQty), IIf(item_decimal = 0, "#0", "#0." & New String("0", item_decimal)))
                        If Pass_Text_Bills <> String.Empty Then Pass_Text_Bills = Pass_Text_Bills & vbCrLf
                        Pass_Text_Bills = Pass_Text_Bills &
                        LSet(Mid(ItemName, 1, 18), 18) & "-+-" &
                         RSet(Qty, 7) & "-+-" &
                                                Format(ItemAmount, Format_AmtWithPaise).PadLeft(7)
                        ' Item_Pass_Qty keeps the running sum of the listed amounts. Example:
                        ' 0 + 10.50 then + 20.50 gives 31.00. The result is printed as the pass
                        ' list total.
                        Item_Pass_Qty = Val(Item_Pass_Qty) + Val(ItemAmount)

                    End If
                Else
                    ' A return row becomes a four-field record (name cut to 18 characters, rate,
                    ' quantity, amount) for the Return section. Its amount is added to SalesAmt
                    ' instead of being drawn in the table.
                    Qty = Format(ItemQty, IIf(item_decimal = 0, "#0", "#0." & New String("0", item_decimal)))
                    If Text1 <> String.Empty Then Text1 = Text1 & vbCrLf
                    Text1 = Text1 & LSet(Mid(ItemName, 1, 18), 18) & "-+-" &
                                Format(SellingRate, Format_AmtWithPaise).PadLeft(7) & "-+-" &
                                RSet(Qty, 7) & "-+-" &
                    Format(BasicAmount, Format_AmtWithPaise).PadLeft(8)
                    ' The return section gives the discount layout to records named
                    ' "Discount" and "Off Disc".
                    If Not DiscAmt1 = 0 Then Text1 = Text1 & vbCrLf & "Discount" & "-+-" & 0 & "-+-" & 0 & "-+-" & Format(DiscAmt1, Format_AmtWithPaise).PadLeft(8)
                    If Not Off_DiscAmt = 0 Then Text1 = Text1 & vbCrLf & "Off Disc" & "-+-" & 0 & "-+-" & 0 & "-+-" & Format(Off_DiscAmt, Format_AmtWithPaise).PadLeft(8)
                    SalesAmt += BasicAmount
                End If

                ' These two sums include both sold and return rows.
                ItemAmt += BasicAmount
                Charges_Amt = Charges_Amt + DiscAmt1 + Off_DiscAmt

            Next
            ' The frame runs from the bottom of the heading band to the bottom of the last Amt
            ' cell drawn, which is either the last row or that row's last sub-row.
            RectItem = New Rectangle(RectItem.Left, RectItem.Top, RectItem.Width, Rect_Amt.Top + Rect_Amt.Height - RectItem.Top)
            e.Graphics.DrawRectangle(Pens.Gray, RectItem)

            Top = RectItem.Top + RectItem.Height + 3
            ' The Sales and Return block prints only when return rows exist. The Sales figure is
            ' the header basic amount minus SalesAmt. For example, Basic_Amt 500 with returns
            ' summing to -100 prints Sales 600.
            If Not SalesAmt = 0 Then
                Top = RectItem.Top + RectItem.Height + 2
                Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.67, LineSpace)
                Rect_Amt = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.33, LineSpace)
                PrintText = "Sales : "
                e.Graphics.DrawString(PrintText, Rect_Amt10_tmp, Brushes.Black, Rect_Amt10, StrFormatRight)
                PrintText = Format(Basic_Amt - SalesAmt, Format_AmtWithPaise)
                e.Graphics.DrawString(PrintText, rect_amt_tmp, Brushes.Black, Rect_Amt, StrFormatRight)
                Top = Top + LineSpace
                ' Return records are printed with a fixed 50/17/13/20% layout, whatever the MRP
                ' and Rate flags are. Rate and amount are converted back from their formatted text
                ' before being formatted again.
                Dim Salesprint() As String = Split(Text1, vbCrLf)
                For SalesItemCount As Integer = 0 To UBound(Salesprint)
                    Top = Top + LineSpace
                    Dim SalesPrintText() As String = Split(Salesprint(SalesItemCount), "-+-")

                    ItemName = Trim(SalesPrintText(0))
                    SellingRate = Trim(SalesPrintText(1))
                    Qty = Trim(SalesPrintText(2))
                    BasicAmount = Trim(SalesPrintText(3))

                    Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.5, LineSpace)
                    Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.17, LineSpace)
                    REct_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Paper_Width * 0.13, LineSpace)
                    Rect_Amt = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width * 0.2, LineSpace)

                    ' The name is compared after trimming and upper-casing, so the "Discount" and
                    ' "Off Disc" markers match regardless of case.
                    If Not Trim(ItemName).ToUpper = Trim("Discount").ToUpper And Not Trim(ItemName).ToUpper = Trim("Off Disc").ToUpper Then
                        e.Graphics.DrawString(ItemName, Rect_Amt10_tmp, Brushes.Black, Rect_Amt10, StrFormat)
                        e.Graphics.DrawString(Format(Val(SellingRate), Format_AmtWithPaise), rect_rate_tmp, Brushes.Black, Rect_Rate, StrFormatRight)
                        e.Graphics.DrawString(Qty, rect_qty_tmp, Brushes.Black, REct_Qty, StrFormatRight)
                        e.Graphics.DrawString(Format(Val(BasicAmount), Format_AmtWithPaise), rect_amt_tmp, Brushes.Black, Rect_Amt, StrFormatRight)
                    Else
                        PrintText = ItemName
                        e.Graphics.DrawString(PrintText, Rect_Amt10_tmp, Brushes.Black, Rect_Amt10, StrFormat)
                        e.Graphics.DrawString(Format(Val(BasicAmount), Format_AmtWithPaise), rect_amt_tmp, Brushes.Black, Rect_Amt, StrFormatRight)
                    End If
                Next
                Top = Top + LineSpace
                ' UBound greater than 0 means Text1 split into at least two records. A single
                ' return record prints its row but no "Return :" total.
                If UBound(Salesprint) > 0 Then
                    Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.67, LineSpace)
                    Rect_Amt = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.33, LineSpace)
                    PrintText = "Return : "
                    e.Graphics.DrawString(PrintText, Rect_Amt10_tmp, Brushes.Black, Rect_Amt10, StrFormatRight)
                    PrintText = Format(SalesAmt, Format_AmtWithPaise)
                    e.Graphics.DrawString(PrintText, rect_amt_tmp, Brushes.Black, Rect_Amt, StrFormatRight)
                    Top = Top + LineSpace
                End If
            End If

            ' The totals block goes back to 15-pixel lines.
            LineSpace = 15
            Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
            PrintText = "E & O.E., #Incl Gst"
            If Not Prop_Print_Vat_Details Then PrintText = "E & O.E."
            e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
            ' The total column reuses the last Amt rectangle drawn, either from the item table or
            ' from the Return section, widened 15 pixels to the left. Every charge line below
            ' keeps this Left and Width.
            Rect_Amt = New Rectangle(Rect_Amt.Left - 15, Top, Rect_Amt.Width + 15, LineSpace)
            ' The gross total is the header basic amount plus ChargesAmt when ChargesAmt is
            ' positive, so the discounts listed below can be read as coming off it. For example,
            ' Basic_Amt 900 and ChargesAmt 15 print 915.00.
            PrintText = RSet(Format(Basic_Amt, Format_AmtWithPaise), 12)
            If Val(ChargesAmt) > 0 Then
                PrintText = RSet(Format(Basic_Amt + Val(ChargesAmt), Format_AmtWithPaise), 12)
            End If
            itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
            e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)

            ' Each label in the totals block is right-aligned in a 100-pixel box that ends where
            ' the amount column begins.
            Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
            itemfont = New Font("Times New Roman", 10, FontStyle.Regular)
            PrintText = "Total : "
            e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)

            itemfont = New Font("Times New Roman", 8, FontStyle.Regular)

            ' Each charge line is skipped when its amount is zero. Amounts use "#####.00", which
            ' has no leading zero, so 0.5 prints as ".50". RSet then right-aligns the text in 10
            ' characters.
            If Not Val(SrvAmt) = 0 Then
                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(SrvAmt, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "(+) SrvChrg  :"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)

            End If

            If Not Val(TCSAmt) = 0 Then
                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(TCSAmt, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "(+) TCS      :"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)

            End If

            If Not Val(PackAmt) = 0 Then
                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(PackAmt, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "(+) Packing  :"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)

            End If

            If Not Val(FreightAmt) = 0 Then

                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(FreightAmt, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "(+) Freight  :"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)

            End If

            ' This line repeats the ChargesAmt that was added into the gross total, so the listed
            ' "(-)" lines and the net total can be reconciled against it.
            If Val(ChargesAmt) > 0 Then
                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(ChargesAmt, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "(-) Disc Amt :"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)

            End If

            If Not Val(DiscAmt) = 0 Then

                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(DiscAmt, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "(-) Item Dis :"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)

            End If

            ' Off_DisAmt1 is the header's Bill_Item_Disc2_Amt.
            If Not Val(Off_DisAmt1) = 0 Then
                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(Off_DisAmt1, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "(-) I.Off Dis:"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)

            End If

            ' CashDisPer1 is the Bill_Cash_Disc1_Amt amount.
            If Not Val(CashDisPer1) = 0 Then

                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(CashDisPer1, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "(-) Cash Dis :"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)

            End If
            If Not Val(Off_DisAmt) = 0 Then

                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(Off_DisAmt, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "(-) Offr Dis :"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)

            End If

            If Not Val(Exchange) = 0 Then
                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(Exchange, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "(-) Exchange :"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)
            End If

            If Not Val(redeem) = 0 Then
                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(redeem, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "(-) Loya Dis :"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)
            End If

            ' Round off prints with its own sign, so a negative adjustment of 0.4 shows as "-.40".
            If Not Val(RoundAmt) = 0 Then

                Top = Top + LineSpace
                Rect_Amt = New Rectangle(Rect_Amt.Left, Top, Rect_Amt.Width, LineSpace)
                PrintText = RSet(Format(RoundAmt, "#####.00"), 10)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                Rect = New Rectangle(Rect_Amt.Left - 100, Top, 100, LineSpace)
                PrintText = "Round Off:"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)
            End If

            ' The quantity box is skipped when the bill total quantity is zero, and the net
            ' total box then starts one line below the last total line. The Qty label and
            ' value follow Print_Tot_Qty, but the box and the item count print whenever this
            ' block runs.
            If Not QtyAmt = 0 Then

                Top = Top + LineSpace
                ' The quantity box covers the left 40% of the width and is two lines tall. In each
                ' of its two lines, the label takes 60% of the box and the value 40%.
                Rect = New Rectangle(Left, Top, Paper_Width * 0.4, LineSpace * 2)
                pen.Color = Color.Gray
                pen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(pen, Rect)
                ' The total quantity uses the largest item decimal seen among sold and free rows.
                ' For example, a bill whose most precise item has 3 decimals prints 4.5 as
                ' "4.500".
                Qty = Format(QtyAmt, IIf(Item_Qty_Decimal = 0, "#0", "#0." & New String("0", Item_Qty_Decimal)))
                PrintText = "Qty : "
                Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.4 * 0.6, LineSpace)
                ' Print_Tot_Qty hides only the Qty label and value. The frame and the item count
                ' print whenever the bill's total quantity is nonzero.
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect_Amt10, StrFormat)
                PrintText = Qty
                Rect_Amt10 = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Top, Paper_Width * 0.4 * 0.4, LineSpace)
                itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                PrintText = "Items : "
                Rect_Amt10 = New Rectangle(Left, Rect_Amt10.Top + Rect_Amt10.Height, Paper_Width * 0.4 * 0.6, LineSpace)
                BillFont = New Font("Times New Roman", 8, FontStyle.Regular)
                e.Graphics.DrawString(PrintText, BillFont, Brushes.Black, Rect_Amt10, StrFormat)
                ' The item count is LineItemCount, which includes return rows but not void rows.
                PrintText = LineItemCount
                Rect_Amt10 = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.4 * 0.4, LineSpace)
                itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)

            Else
                Top = Top + LineSpace
            End If

            ' The net total box fills the right 60% of the width less 5 pixels, at the same Top as
            ' the quantity box. With a width of 280 it runs from 117 to 280.
            Rect = New Rectangle(Paper_Width - (Paper_Width * 0.6) + 5, Top, Paper_Width * 0.6 - 5, LineSpace * 2)
            pen.Color = Color.Gray
            pen.DashStyle = Drawing2D.DashStyle.Solid
            itemfont = New Font("Times New Roman", 12, FontStyle.Bold)
            ' The net total font is taken from the Print_Bill_Net_Amt settings only when their
            ' Print entry is 1. Otherwise the 12 pt bold Times New Roman set just above is used.
            With Sales_Print_Ini
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    PrintFont_Name = .Print_Bill_Net_Amt(.FontName)
                    If PrintFont_Name = String.Empty Then PrintFont_Name = FontName
                    tmp_font_size = Val(.Print_Bill_Net_Amt(.FontSize))
                    If tmp_font_size <= 0 Then tmp_font_size = 12
                    regional_bool = IIf(Val(.Print_Bill_Net_Amt(.FontBold)) = 0, False, True)
                    ' Font name, size and bold come from the settings, with 12 as the size
                    ' fallback.
                    Dim NormalStyle4 As System.Drawing.FontStyle : NormalStyle4 = FontStyle.Regular : If regional_bool Then NormalStyle4 = FontStyle.Bold
                    itemfont = New Font(PrintFont_Name, tmp_font_size, NormalStyle4)
                End If
            End With
            e.Graphics.DrawRectangle(pen, Rect)
            ' The net figure is the header's Bill_Net_Amt as stored, not a sum of the lines
            ' printed above.
            PrintText = "Total : " & RSet(Format(Net_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatRight)

            ' Payment and later sections use 20-pixel lines and start 5 pixels below the net total
            ' box.
            LineSpace = 20
            Top = Rect.Top + Rect.Height + 5
            If Sales_Print_Ini.Print_Tender_Dtl Then
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                pen.Color = Color.LightGray : e.Graphics.FillRectangle(pen.Brush, Rect)
                pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)

                itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                e.Graphics.DrawString("Payment Details", itemfont, Brushes.Black, Rect, StrFormat)

                Top = Rect.Top + Rect.Height

                ' Each payment's tender description comes from Dv_Tender by tender code. The row
                ' index is used without checking, so every payment tender code must be present in
                ' Dv_Tender. Descriptions are cut or padded to 13 characters and followed by a
                ' colon.
                For TRow As Integer = 0 To Dv_Paym.Count - 1
                    itemRow = Dv_Tender.Find(Dv_Paym.Item(TRow).Item("Bill_Paym_TenderCode").ToString())
                    Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.4, LineSpace)
                    PrintText = LSet(Mid(Dv_Tender.Item(itemRow).Item("Description").ToString(), 1, 13), 13) & ":"
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                    Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.3, LineSpace)
                    PrintText = RSet(Format(Val(Dv_Paym.Item(TRow).Item("Bill_Paym_Amount").ToString()), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormat)
                    Top = Rect_Amt10.Top + Rect_Amt10.Height

                Next
                ' Coupon denominations print in three right-aligned columns: rate, count, and rate
                ' times count. For example, rate 100 with count 3 prints 300.00.
                If Dv_Coupon_Denom.Count > 0 Then
                    Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.25, LineSpace)
                    PrintText = "Denom"
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormatRight)
                    Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.15, LineSpace)
                    PrintText = "Count"
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormatRight)
                    Rect_Amt = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Paper_Width * 0.3, LineSpace)
                    PrintText = "Amount"
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                    Top = Rect_Amt10.Top + Rect_Amt10.Height

                    For TRow As Integer = 0 To Dv_Coupon_Denom.Count - 1
                        Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.25, LineSpace)
                        PrintText = Format(Val(Dv_Coupon_Denom.Item(TRow).Item("Denom_Coupon_Rate") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormatRight)
                        Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.15, LineSpace)
                        PrintText = CStr(Val(Dv_Coupon_Denom.Item(TRow).Item("Denom_Coupon_Count") & ""))
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormatRight)
                        Rect_Amt = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Paper_Width * 0.3, LineSpace)
                        PrintText = Format(Val(Dv_Coupon_Denom.Item(TRow).Item("Denom_Coupon_Rate") & "") * Val(Dv_Coupon_Denom.Item(TRow).Item("Denom_Coupon_Count") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                        Top = Rect_Amt10.Top + Rect_Amt10.Height
                    Next
                End If
                ' The frame starts under the "Payment Details" band (Rect is still that band
                ' here). Its height is measured up to the top of the last row, which brings it to
                ' that row's bottom because the band and rows share the same 20-pixel height.
                RectItem = New Rectangle(Rect.Left, Rect.Top + Rect.Height, Paper_Width, Rect_Amt10.Top - Rect.Top)
                e.Graphics.DrawRectangle(Pens.Gray, RectItem)

                ' Tender and balance lines appear only when there is change to return.
                If Not Val(Balance) = 0 Then

                    Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                    Rect_Amt10 = New Rectangle(Paper_Width - Paper_Width * 0.3, Top, Paper_Width * 0.3, LineSpace)
                    PrintText = RSet(Format(Tender, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormatRight)
                    Rect_Rate = New Rectangle(Rect_Amt10.Left - 100, Rect_Amt10.Top, 100, LineSpace)
                    PrintText = "Tender :"
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormatRight)

                    Top = Top + LineSpace
                    Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                    Rect_Amt10 = New Rectangle(Paper_Width - Paper_Width * 0.3, Top, Paper_Width * 0.3, LineSpace)
                    PrintText = RSet(Format(Balance, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormatRight)
                    Rect_Rate = New Rectangle(Rect_Amt10.Left - 100, Rect_Amt10.Top, 100, LineSpace)
                    PrintText = "Balance :"
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormatRight)

                    Top = Rect_Amt10.Top + Rect_Amt10.Height

                End If

                ' A second frame encloses the tender and balance lines, from the bottom of the
                ' payment frame down to the current Top. With no balance it has zero height.
                RectItem = New Rectangle(RectItem.Left, RectItem.Top + RectItem.Height, Paper_Width, Top - (RectItem.Top + RectItem.Height))
                e.Graphics.DrawRectangle(Pens.Gray, RectItem)

            End If

            ' The tax summary needs both Prop_Print_Tax_Summary equal to 1 and at least one
            ' Dv_TaxSum row. Its columns take 15/27/17/17/17% of the width, leaving the right 7%
            ' empty.
            If Prop_Print_Tax_Summary = 1 Then

                If Dv_TaxSum.Count > 0 Then
                    Top = Top + LineSpace
                    Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                    Rect_Amt10 = New Rectangle(0, Top, Paper_Width * 0.15, LineSpace)
                    REct_Qty = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Top, Rect.Width * 0.27, LineSpace)
                    Rect_Rate = New Rectangle(REct_Qty.Left + REct_Qty.Width, Top, Rect.Width * 0.17, LineSpace)
                    Rect_Mrp = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Top, Paper_Width * 0.17, LineSpace)
                    Rect_Amt = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Top, Paper_Width * 0.17, LineSpace)
                    itemfont = New Font("Times New Roman", 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", itemfont, Brushes.Black, Rect_Amt10, StrFormatRight)
                    e.Graphics.DrawString("Amt", itemfont, Brushes.Black, REct_Qty, StrFormatRight)
                    e.Graphics.DrawString("Gst", itemfont, Brushes.Black, Rect_Rate, StrFormatRight)
                    e.Graphics.DrawString("SGst", itemfont, Brushes.Black, Rect_Mrp, StrFormatRight)
                    e.Graphics.DrawString("CGst", itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                    e.Graphics.DrawRectangle(Pens.Gray, Rect)
                    itemfont = New Font("Times New Roman", 8, FontStyle.Regular)
                    Top = Top + LineSpace
                    For TRow As Integer = 0 To Dv_TaxSum.Count - 1
                        Rect_Amt10 = New Rectangle(0, Top, Paper_Width * 0.15, LineSpace)
                        REct_Qty = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Top, Rect.Width * 0.27, LineSpace)
                        Rect_Rate = New Rectangle(REct_Qty.Left + REct_Qty.Width, Top, Rect.Width * 0.17, LineSpace)
                        Rect_Mrp = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Top, Paper_Width * 0.17, LineSpace)
                        Rect_Amt = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Top, Paper_Width * 0.17, LineSpace)
                        PrintText = Format(Val(Dv_TaxSum.Item(TRow).Item("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormatRight)
                        ' The taxable amount is the row's net amount minus TCS, packing, freight,
                        ' VAT and the three cess amounts. For example, net 1180 with VAT 180 and
                        ' nothing else gives 1000.00.
                        PrintText = Format(Val(Dv_TaxSum.Item(TRow).Item("Bill_Net_Amt") & "") - Val(Dv_TaxSum.Item(TRow).Item("Bill_TCS_Amt") & "") - Val(Dv_TaxSum.Item(TRow).Item("Bill_Packing_Amt") & "") - Val(Dv_TaxSum.Item(TRow).Item("Bill_Freight_Amt") & "") - Val(Dv_TaxSum.Item(TRow).Item("Bill_Vat_Amt") & "") - Val(Dv_TaxSum.Item(TRow).Item("Bill_Cess_Amt") & "") - Val(Dv_TaxSum.Item(TRow).Item("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum.Item(TRow).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, REct_Qty, StrFormatRight)
                        PrintText = Format(Val(Dv_TaxSum.Item(TRow).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormatRight)
                        PrintText = Format(Val(Dv_TaxSum.Item(TRow).Item("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Mrp, StrFormatRight)
                        PrintText = Format(Val(Dv_TaxSum.Item(TRow).Item("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                        Top = Top + LineSpace

                        ' A nonzero cess adds a second line under the rate, showing the cess
                        ' percent and amount in the Gst column. The additional cess goes in the
                        ' last two columns when it is also nonzero.
                        If Not Val(Dv_TaxSum.Item(TRow).Item("Bill_Cess_Amt") & "") = 0 Then

                            Rect_Amt10 = New Rectangle(0, Top, Paper_Width * 0.15, LineSpace)
                            REct_Qty = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Top, Rect.Width * 0.27, LineSpace)
                            Rect_Rate = New Rectangle(REct_Qty.Left + REct_Qty.Width, Top, Rect.Width * 0.17, LineSpace)
                            Rect_Mrp = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Top, Paper_Width * 0.17, LineSpace)
                            Rect_Amt = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Top, Paper_Width * 0.17, LineSpace)
                            PrintText = "+ Cess " & Format(Val(Dv_TaxSum.Item(TRow).Item("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormatRight)
                            PrintText = Format(Val(Dv_TaxSum.Item(TRow).Item("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormatRight)
                            If Not Val(Dv_TaxSum.Item(TRow).Item("Bill_AddlCess_Amt") & "") = 0 Then
                                PrintText = "Addl Cess"
                                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Mrp, StrFormatRight)
                                PrintText = Format(Val(Dv_TaxSum.Item(TRow).Item("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                            End If
                            Top = Top + LineSpace
                        End If

                    Next
                End If
            End If

            itemfont = New Font("Times New Roman", 8, FontStyle.Regular)
            ' The customer block, including outstanding, due and loyalty, runs only when Dv_Cust
            ' has a row. Customer fields are cut to Paper_Width characters.
            If Dv_Cust.Count > 0 Then
                Top = Top + LineSpace
                PrintText = ""
                ' The Cust ID line always takes a line, even when the id is empty and nothing
                ' visible is drawn.
                If Dv_Cust.Item(0).Item("Cust_Id").ToString <> String.Empty Then
                    PrintText = "Cust ID : " & Mid(Dv_Cust.Item(0).Item("Cust_Id").ToString, 1, Paper_Width)
                End If
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                itemfont = New Font("Times New Roman", 8, FontStyle.Bold)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
                Top = Top + LineSpace

                If Dv_Cust.Item(0).Item("Cust_Name").ToString <> String.Empty Then
                    PrintText = Mid(Dv_Cust.Item(0).Item("Cust_Name").ToString, 1, Paper_Width)
                    Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
                    Top = Top + LineSpace
                End If
                itemfont = New Font("Times New Roman", 8, FontStyle.Regular)

                ' Each address part prints only when its Sales_Print_Ini flag is on and the field
                ' is not empty. Print_Cust_PlaceCity controls both Cust_Address_3 and Cust_Place.
                If Sales_Print_Ini.Print_Cust_Address1 Then
                    If Dv_Cust.Item(0).Item("Cust_Address_1").ToString <> String.Empty Then
                        PrintText = Mid(Dv_Cust.Item(0).Item("Cust_Address_1").ToString, 1, Paper_Width)
                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
                        Top = Top + LineSpace
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Address2 Then
                    If Dv_Cust.Item(0).Item("Cust_Address_2").ToString <> String.Empty Then
                        PrintText = Mid(Dv_Cust.Item(0).Item("Cust_Address_2").ToString, 1, Paper_Width)
                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
                        Top = Top + LineSpace
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_PlaceCity Then
                    If Dv_Cust.Item(0).Item("Cust_Address_3").ToString <> String.Empty Then
                        PrintText = Mid(Dv_Cust.Item(0).Item("Cust_Address_3").ToString, 1, Paper_Width)
                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
                        Top = Top + LineSpace
                    End If
                    If Dv_Cust.Item(0).Item("Cust_Place").ToString <> String.Empty Then
                        PrintText = Mid(Dv_Cust.Item(0).Item("Cust_Place").ToString, 1, Paper_Width)
                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
                        Top = Top + LineSpace
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Phone Then
                    If Dv_Cust.Item(0).Item("Cust_Mobile").ToString <> String.Empty Then
                        PrintText = Mid(Dv_Cust.Item(0).Item("Cust_Mobile").ToString, 1, Paper_Width)
                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
                        Top = Top + LineSpace
                    End If
                End If

                ' Outstanding and due amounts print in 10 pt bold, each only when its Prop_ flag
                ' is on and the first row's amount is nonzero.
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    If Not Val(Dv_CustOut_Pend.Item(0).Item("out_Amt").ToString() & "") = 0 Then
                        PrintText = "Outstanding : " & Format(Val(Dv_CustOut_Pend.Item(0).Item("out_Amt").ToString() & ""), Format_AmtWithPaise)
                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        e.Graphics.DrawString(PrintText, New Drawing.Font("Times New Roman", 10, FontStyle.Bold), Brushes.Black, Rect, StrFormat)
                        Top = Top + LineSpace
                    End If
                End If
                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Not Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString() & "") = 0 Then
                        PrintText = "Due Pending : " & Format(Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString() & ""), Format_AmtWithPaise)
                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        e.Graphics.DrawString(PrintText, New Drawing.Font("Times New Roman", 10, FontStyle.Bold), Brushes.Black, Rect, StrFormat)
                        Top = Top + LineSpace
                    End If
                End If

                ' The loyalty box is two lines tall: a light-gray heading line and a value line.
                ' With the opening flag on it has Opening, Earned and Closing columns of
                ' 40/30/30%; otherwise it has a single 40% "Total Points" column.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                    pen.Color = Color.LightGray : e.Graphics.FillRectangle(pen.Brush, Rect)
                    Rect = New Rectangle(Left, Top, Paper_Width, LineSpace * 2)
                    pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)

                    Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.4, LineSpace)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        PrintText = "Points Opening"
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect_Amt10)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormatCenter)

                        Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.3, LineSpace)
                        PrintText = "Earned"
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect_Rate)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormatCenter)
                        REct_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Paper_Width * 0.3, LineSpace)
                        PrintText = "Closing"

                    Else
                        REct_Qty = New Rectangle(Left, Top, Paper_Width * 0.4, LineSpace)
                        PrintText = "Total Points"
                    End If
                    pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, REct_Qty)
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, REct_Qty, StrFormatCenter)

                    Top = Rect_Amt10.Top + Rect_Amt10.Height
                    Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.4, LineSpace)
                    itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        PrintText = String.Empty
                        ' The opening points are the closing points minus the points earned on
                        ' this bill. For example, a closing of 150 with 20 earned shows Opening
                        ' 130, Earned 20 and Closing 150. Any value that works out to 0 prints
                        ' blank.
                        If Dv_Loyprg_Head.Count > 0 Then PrintText = CStr(Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points")))
                        If Dv_Loyprg_Dtl.Count > 0 And Not Val(PrintText) = 0 Then PrintText = CStr(Val(PrintText) - Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points")))
                        If Val(PrintText) = 0 Then PrintText = String.Empty
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect_Amt10)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormatCenter)

                        Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.3, LineSpace)
                        PrintText = String.Empty
                        If Dv_Loyprg_Dtl.Count > 0 Then PrintText = CStr(Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points")))
                        If Val(PrintText) = 0 Then PrintText = String.Empty
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect_Rate)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormatCenter)
                        REct_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Paper_Width * 0.3, LineSpace)
                    Else
                        REct_Qty = New Rectangle(Left, Top, Paper_Width * 0.4, LineSpace)
                    End If
                    PrintText = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then PrintText = CStr(Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points")))
                    If Val(PrintText) = 0 Then PrintText = String.Empty
                    pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, REct_Qty)
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, REct_Qty, StrFormatCenter)
                    itemfont = New Font("Times New Roman", 8, FontStyle.Regular)
                    Top = Rect_Amt10.Top + Rect_Amt10.Height
                End If

            End If

            ' Salesman ids print one wrapped line per vbCrLf segment under a gray heading. The
            ' frame is redrawn from the heading's top to the last line's bottom.
            If Not SalesManId = String.Empty Then
                Top = Top + 10
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                pen.Color = Color.LightGray : e.Graphics.FillRectangle(pen.Brush, Rect)
                pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                Rect_Amt10 = New Rectangle(Left, Top, Paper_Width, LineSpace)
                itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                PrintText = "Sales Man Details"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)

                itemfont = New Font("Times New Roman", 8, FontStyle.Regular)
                Dim sArr() As String = Split(SalesManId, vbCrLf)
                For Row As Integer = 0 To UBound(sArr)
                    Top = Top + LineSpace
                    PrintText = Trim(sArr(Row))

                    Rect_Amt10 = New Rectangle(Left, Top, Paper_Width, LineSpace)

                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                Next
                Rect = New Rectangle(Left, Rect.Top, Paper_Width, Rect_Amt10.Top + Rect_Amt10.Height - Rect.Top)
                e.Graphics.DrawRectangle(pen, Rect)
                Top = Rect.Top + Rect.Height
            End If

            ' The offer list has a 40-pixel serial column, then 70% of the remaining width for the
            ' offer text, then the rest for BillQty. With a width of 280 that is 40, 168 and 72
            ' pixels.
            If Not Offer_Text_Bills = String.Empty Then
                Top = Top + 10
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                PrintText = "Customer Offers"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
                Top = Rect.Top + Rect.Height
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                pen.Color = Color.LightGray : e.Graphics.FillRectangle(pen.Brush, Rect)
                pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                Rect_Amt10 = New Rectangle(Left, Top, 40, LineSpace)
                REct_Qty = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, (Paper_Width - 40) * 0.7, LineSpace)
                Rect_Rate = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width - Rect_Amt10.Width - REct_Qty.Width, LineSpace)
                PrintText = "Sno."
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                PrintText = "Customer Offer List"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, REct_Qty, StrFormat)
                PrintText = "BillQty"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormat)
                itemfont = New Font("Times New Roman", 8, FontStyle.Regular)

                Dim tmpsArr() As String = Split(Offer_Text_Bills, vbCrLf)

                For Row As Integer = 0 To UBound(tmpsArr)
                    Top = Top + LineSpace
                    Dim ShowText() As String = Split(tmpsArr(Row), "-+-")

                    ItemName = Trim(ShowText(0))
                    Qty = Trim(ShowText(1))
                    PrintText = Trim(ShowText(2))
                    Rect_Amt10 = New Rectangle(Left, Top, 40, LineSpace)
                    REct_Qty = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, (Paper_Width - 40) * 0.7, LineSpace)
                    Rect_Rate = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width - Rect_Amt10.Width - REct_Qty.Width, LineSpace)
                    e.Graphics.DrawString(ItemName, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                    e.Graphics.DrawString(Qty, itemfont, Brushes.Black, REct_Qty, StrFormat)
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormat)
                Next

                Rect = New Rectangle(Left, Rect.Top, Paper_Width, REct_Qty.Top + REct_Qty.Height - Rect.Top)
                e.Graphics.DrawRectangle(pen, Rect)
                Top = Rect.Top + Rect.Height
            End If
            ' The home-delivery block needs a delivery row and at least one of these: crates,
            ' delivered items, a delivery person (Deliv_By greater than 0) or remarks.
            If Dv_Deliv.Count > 0 Then

                If Dv_Crate.Count > 0 Or Not Home_Delivery_Bill_Print = String.Empty Or Val(Dv_Deliv.Item(0).Item("Deliv_By").ToString()) > 0 Or Not Dv_Deliv.Item(0).Item("deliv_remarks").ToString() = String.Empty Then
                    Top = Top + 10
                    Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                    pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                    itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                    PrintText = "Home Delivery Bill"
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
                    itemfont = New Font("Times New Roman", 8, FontStyle.Regular)
                    Top = Rect.Top + Rect.Height

                    If Not Home_Delivery_Bill_Print = String.Empty Then
                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                        itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                        PrintText = "Delivered Product List"
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
                        Top = Rect.Top + Rect.Height

                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        pen.Color = Color.LightGray : e.Graphics.FillRectangle(pen.Brush, Rect)
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)

                        ' Delivered items print only name, rate and quantity. The columns match
                        ' the first three of the 50/17/13% item layout, so they line up with a
                        ' default item table.
                        Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.5, LineSpace)
                        Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.17, LineSpace)
                        REct_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Paper_Width * 0.13, LineSpace)

                        PrintText = "Product"
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                        PrintText = "Rate"
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormatRight)
                        PrintText = "Qty"
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, REct_Qty, StrFormatRight)

                        itemfont = New Font("Times New Roman", 8, FontStyle.Regular)
                        Dim tmpsArr() As String = Split(Home_Delivery_Bill_Print, vbCrLf)
                        For Row As Integer = 0 To UBound(tmpsArr)
                            Top = Top + LineSpace
                            Dim ShowText() As String = Split(tmpsArr(Row), "-+-")
                            ItemName = Trim(ShowText(0))
                            SellingRate = Trim(ShowText(1))
                            Qty = Trim(ShowText(2))
                            Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.5, LineSpace)
                            Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.17, LineSpace)
                            REct_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Paper_Width * 0.13, LineSpace)

                            e.Graphics.DrawString(ItemName, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                            e.Graphics.DrawString(Format(Val(SellingRate), Format_AmtWithPaise), itemfont, Brushes.Black, Rect_Rate, StrFormatRight)
                            e.Graphics.DrawString(Qty, itemfont, Brushes.Black, REct_Qty, StrFormatRight)
                        Next

                        Rect = New Rectangle(Left, Rect.Top, Paper_Width, REct_Qty.Top + REct_Qty.Height - Rect.Top)
                        e.Graphics.DrawRectangle(pen, Rect)

                    End If

                    ' Each following line starts under the current Rect, whichever of the earlier
                    ' delivery lines drew it last. The delivery person is found in Dv_DelivBoy
                    ' without checking the index, so a Deliv_By value above zero must exist there.
                    ' The name is padded or cut to 20 characters.
                    If Val(Dv_Deliv.Item(0).Item("Deliv_By").ToString()) > 0 Then

                        Top = Rect.Top + Rect.Height
                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                        Rect_Amt10 = New Rectangle(Left, Top, 78, LineSpace)
                        Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width - Rect_Amt10.Width, LineSpace)
                        itemRow = Dv_DelivBoy.Find(Val(Dv_Deliv.Item(0).Item("Deliv_By").ToString()))
                        PrintText = "Deliv Boy"
                        itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect_Amt10)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                        PrintText = LSet(Dv_DelivBoy.Item(itemRow).Item("DelBoy_Name").ToString() & "", 20)
                        itemfont = New Font("Times New Roman", 8, FontStyle.Bold)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormat)
                        itemfont = New Font("Times New Roman", 8, FontStyle.Regular)
                    End If

                    ' Remarks are cut to 20 characters and printed in 12 pt bold beside a 78-pixel
                    ' label.
                    If Not Dv_Deliv.Item(0).Item("deliv_remarks").ToString() = String.Empty Then
                        Top = Rect.Top + Rect.Height
                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                        Rect_Amt10 = New Rectangle(Left, Top, 78, LineSpace)
                        Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width - Rect_Amt10.Width, LineSpace)
                        PrintText = "Deliv Rem"
                        itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect_Amt10)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                        PrintText = LSet(Dv_Deliv.Item(0).Item("deliv_remarks").ToString(), 20)
                        itemfont = New Font("Times New Roman", 12, FontStyle.Bold)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormat)
                        itemfont = New Font("Times New Roman", 8, FontStyle.Regular)
                    End If

                    ' Crate ids from every Dv_Crate row are joined with commas and printed in 10
                    ' pt bold on a single line beside a 60-pixel label.
                    If Dv_Crate.Count > 0 Then

                        Top = Rect.Top + Rect.Height
                        Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                        Rect_Amt10 = New Rectangle(Left, Top, 60, LineSpace)
                        Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width - Rect_Amt10.Width, LineSpace)
                        PrintText = "Crate"
                        itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                        pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect_Amt10)
                        e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                        PrintText = ""

                        For Row As Integer = 0 To Dv_Crate.Count - 1
                            If PrintText <> "" Then PrintText = PrintText & ","
                            PrintText = PrintText & Dv_Crate.Item(Row).Item("Crate_Id")
                        Next
                        itemfont = New Font("Times New Roman", 8, FontStyle.Bold)
                        e.Graphics.DrawString(PrintText, New Font(itemfont.Name, 10, FontStyle.Bold), Brushes.Black, Rect_Rate, StrFormat)
                        itemfont = New Font("Times New Roman", 8, FontStyle.Regular)

                    End If
                    Top = Rect.Top + Rect.Height

                End If

            End If
            ' The bill note prints in a two-line box, in 16 pt bold, cut to 20 characters, and
            ' only when the first note row's text is not empty.
            If Dv_Note.Count > 0 Then

                If Not Dv_Note.Item(0).Item("Bill_Note").ToString() = String.Empty Then
                    Top = Top + 10
                    Rect = New Rectangle(Left, Top, Paper_Width, LineSpace * 2)
                    pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                    Rect_Amt10 = New Rectangle(Left, Top, 78, LineSpace * 2)
                    Rect_Rate = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width - Rect_Amt10.Width, LineSpace * 2)
                    PrintText = "Note"
                    itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                    pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect_Amt10)
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                    PrintText = LSet(Dv_Note.Item(0).Item("Bill_Note").ToString(), 20)
                    itemfont = New Font("Times New Roman", 16, FontStyle.Bold)
                    e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Rate, StrFormat)
                    itemfont = New Font("Times New Roman", 8, FontStyle.Regular)

                    Top = Rect.Top + Rect.Height
                End If

            End If

            If Not Pass_Text_Bills = String.Empty Then
                Top = Top + 10
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                PrintText = "Pass Item List"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormat)
                Top = Rect.Top + Rect.Height
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                pen.Color = Color.LightGray : e.Graphics.FillRectangle(pen.Brush, Rect)
                pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.5, LineSpace)
                REct_Qty = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.13, LineSpace)
                Rect_Amt = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width * 0.2, LineSpace)

                PrintText = "Product"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                PrintText = "Qty"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, REct_Qty, StrFormatRight)
                PrintText = "Amt"
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                itemfont = New Font("Times New Roman", 8, FontStyle.Regular)

                Dim tmpsArr() As String = Split(Pass_Text_Bills, vbCrLf)

                For Row As Integer = 0 To UBound(tmpsArr)
                    Top = Top + LineSpace
                    Dim ShowText() As String = Split(tmpsArr(Row), "-+-")

                    ' Pass records hold name, quantity and amount in that order. The third field
                    ' is read into SellingRate and printed in the Amt column.
                    ItemName = Trim(ShowText(0))
                    Qty = Trim(ShowText(1))
                    SellingRate = Trim(ShowText(2))
                    Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.5, LineSpace)
                    REct_Qty = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.13, LineSpace)
                    Rect_Amt = New Rectangle(REct_Qty.Left + REct_Qty.Width, REct_Qty.Top, Paper_Width * 0.2, LineSpace)

                    e.Graphics.DrawString(ItemName, itemfont, Brushes.Black, Rect_Amt10, StrFormat)
                    e.Graphics.DrawString(Format(Val(SellingRate), Format_AmtWithPaise), itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                    e.Graphics.DrawString(Qty, itemfont, Brushes.Black, REct_Qty, StrFormatRight)
                Next

                Rect = New Rectangle(Left, Rect.Top, Paper_Width, REct_Qty.Top + REct_Qty.Height - Rect.Top)
                e.Graphics.DrawRectangle(pen, Rect)
                Top = Rect.Top + Rect.Height

                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                pen.Color = Color.Gray : e.Graphics.DrawRectangle(pen, Rect)
                Rect_Amt10 = New Rectangle(Left, Top, Paper_Width * 0.5, LineSpace)
                Rect_Amt = New Rectangle(Rect_Amt10.Left + Rect_Amt10.Width, Rect_Amt10.Top, Paper_Width * 0.33, LineSpace)
                ' This prints the pass amounts as accumulated above.
                PrintText = RSet(Format(Item_Pass_Qty, Format_AmtWithPaise), 10)
                itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect_Amt, StrFormatRight)
                itemfont = New Font("Times New Roman", 8, FontStyle.Regular)

                Top = Rect.Top + Rect.Height

            End If

            ' Messages 1 to 20 each take one centered 8 pt bold line. An empty message is skipped
            ' without leaving a gap.
            itemfont = New Font("Times New Roman", 8, FontStyle.Bold)
            LineSpace = 15

            If Sales_Print_Ini.Message_1 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If

            If Sales_Print_Ini.Message_2 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If

            If Sales_Print_Ini.Message_3 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If

            If Sales_Print_Ini.Message_4 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If

            If Sales_Print_Ini.Message_5 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If

            If Sales_Print_Ini.Message_6 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If

            If Sales_Print_Ini.Message_7 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_8 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_9 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_10 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_11 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_12 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_13 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_14 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_15 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_16 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If

            If Sales_Print_Ini.Message_17 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If

            If Sales_Print_Ini.Message_18 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If

            If Sales_Print_Ini.Message_19 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If

            If Sales_Print_Ini.Message_20 <> "" Then
                Top = Top + LineSpace
                Rect = New Rectangle(Left, Top, Paper_Width, LineSpace)
                PrintText = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
            End If

            ' A positive barcode height turns on the barcode, which is placed in the middle half
            ' of the width after a two-line gap. A height below 10 is raised to 10 and written
            ' back to Prop_Print_Barcode_Height, so later prints also see 10.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                Top = Top + LineSpace * 2
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                Rect = New Rectangle(Left + Paper_Width * 0.25, Top, Paper_Width * 0.5, Prop_Print_Barcode_Height)

                Dim Barcode As New C1.Win.C1BarCode.C1BarCode
                ' The C1BarCode control renders the bill number in the Ansi39x symbology. The text
                ' is also printed below the image as "* number *", 5 pixels under it.
                Barcode.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
                Barcode.SizeMode = PictureBoxSizeMode.AutoSize
                Barcode.Text = Trim(Dv_Head.Item(0).Item("Bill_No").ToString())
                ' Delivery bills put "99" in front of the bill number, both in the barcode and in
                ' the caption under it.
                If Prop_Print_Barcode_DeliveryBills Then Barcode.Text = "99" & Barcode.Text
                Using Barcode_Image As Image = Barcode.Image
                    e.Graphics.DrawImage(Barcode_Image, Rect)
                End Using
                Rect = New Rectangle(Rect.Left, Rect.Top + Rect.Height + 5, Rect.Width, LineSpace)
                PrintText = "* " & Barcode.Text & " *"
                Barcode.Dispose()
                itemfont = New Font("Times New Roman", 10, FontStyle.Bold)
                e.Graphics.DrawString(PrintText, itemfont, Brushes.Black, Rect, StrFormatCenter)
                Top = Rect.Top + Rect.Height
            End If

            ' The footer image is offset downward by FooterImage_Top from the current cursor,
            ' unlike the header image, which uses fixed coordinates. A zero width or height falls
            ' back in the same way as the header image.
            If Not Sales_Print_Ini.FooterImage = "" Then
                Top = Top + Sales_Print_Ini.FooterImage_Top
                Dim Image As System.Drawing.Image = System.Drawing.Bitmap.FromFile(Sales_Print_Ini.FooterImage)
                Rect = New Rectangle(Sales_Print_Ini.FooterImage_Left, Top, CInt(IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, Paper_Width - Sales_Print_Ini.FooterImage_Left)), CInt(IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50)))
                e.Graphics.DrawImage(Image, Rect)
                Image.Dispose()
            End If

            ' The loop runs Bottom_Skip plus one times, so Bottom_Skip 2 adds three 15-pixel lines
            ' (45 pixels). A negative value adds nothing.
            For BLCount As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                Top = Top + LineSpace
            Next BLCount
            e.Graphics.DrawString("", itemfont, Brushes.Black, Left, Top)
            ' The height used by the bill is left in PC_Height, a member outside this method, as
            ' the final cursor plus one line.
            PC_Height = Top + LineSpace
        Catch Ex As Exception
            ' A failure anywhere is reported with the method name and stops drawing. Whatever was
            ' already drawn stays on the page.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_19", Ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally

        End Try
    End Sub

#End Region

End Class
