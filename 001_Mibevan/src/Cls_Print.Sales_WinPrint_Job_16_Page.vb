' Draws a complete sales receipt on one print page from the bill's DataViews and the layout
' settings held in Sales_Print_Ini. The company header is placed in configured absolute boxes.
' From the GSTIN row down, the sections advance a shared y cursor, Column_Line_2, through the bill
' header, item grid, returns, totals, tenders, tax summary, savings, customer, offer, delivery,
' note and pass lists, messages, barcode and footer image. While it walks Dv_Dtl, the item loop
' also builds newline-separated text lists of returns, offers, delivered items and pass items;
' later sections split these on "-+-" and print them. For roll paper, Sales_WinPrint_Job_16 runs
' this handler once on an offscreen bitmap, sizes the page from the PC_Height stored at the end,
' and then attaches the same handler for the real print. Zero widths of the company header boxes
' are written back into Sales_Print_Ini on the first render and reused on every later one.
Partial Public Class Cls_Print

#Region "Print - WinPrint Dot Matrix Printer"

    ''' <summary>
    ''' Draws the whole sales receipt in one PrintPage call. e.HasMorePages is never set, so
    ''' everything is placed on a single page. Column_Line_2 is the running vertical cursor, and
    ''' each section moves it down as it draws.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_16(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' Str carries the text for the next DrawString and is overwritten before each use. Str2
        ' usually holds a quantity already formatted to the item's decimal places, or the second
        ' field of a record split from one of the text lists.
        Dim Str As String, Str1 As String, Str2 As String
        ' These hold newline-separated records with fields joined by "-+-" and are split apart
        ' again when printed. They start as Nothing, which VB compares equal to String.Empty, so
        ' the first record gets no leading line break.
        Dim Total_New_Bills As String
        ' Return records are added only in the non-sale branch of the item loop. A four-field
        ' return record may be followed by two-field Discount or Off Disc records, and the return
        ' printer tells them apart by their field count.
        Dim Total_Return_Bills As String
        Dim Total_Pass_Bills As String
        ' itm_Remind and itm_RemindQty come from the matched Dv_Item row and are reset to 0 for
        ' every line, so an item that is not found in Dv_Item can never reach the pass list.
        Dim itm_Remind As Integer
        Dim itm_RemindQty As Integer
        ' This is an Integer, so each Val(itm_NetAmt) added to it is rounded to a whole number on
        ' assignment. Example: 99.50 gives 100, then adding 49.75 gives 150.
        Dim Total_New_point_sales As Double
        ' bqpos receives each DataView.Find result in turn: batch, variant, item, delivery detail,
        ' tender and delivery boy. A value of -1 means no match. Each result has to be used or
        ' checked before the next Find overwrites it.
        Dim bqpos As Integer
        Dim RefNo As String
        Dim itm_Cnt As Integer
        Dim itm_Sno As Integer
        ' Max_Decimal starts at 0 and is raised to the largest item_decimal seen on any sale line.
        ' The total qty in the footer is formatted with that many places, so one three-decimal
        ' item makes the whole total print with three decimals.
        Dim Max_Decimal As Integer
        Dim itm_Offer As String
        ' Remind_msg collects one record for each sale line that still has a positive delivered
        ' qty after the delivery-prefix check. A non-empty value both qualifies the delivery block
        ' and fills its Delivered Product List.
        Dim Remind_msg As String = String.Empty
        ' Line2 is the id printed, indented, at the start of each item's figures row. It is
        ' cleared for every line before the Dv_Item lookup decides whether it gets an Item_ID or a
        ' variant Var_ID.
        Dim Line2 As String = ""
        Dim itm_code As Long
        Dim desc As String
        Dim line_str As String
        Dim Lang_Name As String
        ' Every per-line figure is reloaded with Val from the current Dv_Dtl row, so a DBNull or
        ' blank field reads as 0 and nothing carries over from the previous line.
        Dim itm_Srate, itm_Mrp, itm_Sdisc_per, itm_Qty, itm_FreeQty As Double
        Dim Pro_FreeQty As Double
        Dim itm_BasicAmt, itm_Sdisc_amt, itm_vatAmt, itm_NetAmt As Double
        Dim itm_Soffer_amt, itm_exchange_amt As Double
        Dim DeliveredQty As Double
        ' Tot_Sales_Amt and Tot_Saved_Amt are updated at the bottom of the item loop for every
        ' non-void line, sale or return alike.
        Dim Tot_Sales_Amt As Double
        Dim Tot_Saved_Amt As Double
        ' bReturn is a Double and starts at 0. After the loop, a non-zero sum switches on the
        ' Sales line, the return list and, with two or more records, the Return total.
        Dim bReturn As Double

        ' Widths are fractions of the margin width, while x positions start at 0.
        Dim Page_Width As Integer = e.MarginBounds.Width
        ' Column_Line_1 stays 0, so every full-width row starts at x 0. The document built by
        ' Sales_WinPrint_Job_16 sets OriginAtMargins, so on the printed page x 0 is the left
        ' margin and not the paper edge.
        Dim Column_Line_1 As Integer = 0
        ' Column_Line_2 is the y of the current row. Sections add a row height or a small gap
        ' before drawing, or jump to the bottom of the box they drew last. Its final value, after
        ' the bottom skip rows, becomes PC_Height.
        Dim Column_Line_2 As Integer = 0
        ' This is the default row height. It becomes 20 for the bill header, LineItemHeight for
        ' items, and 15 again from the totals on.
        Dim Column_Line_Height As Integer = 15
        ' da holds the records of one text list after a Split on vbCrLf, and da1 holds the fields
        ' of one record after a Split on "-+-". The return, offer, delivered and pass printers all
        ' reuse the pair.
        Dim da As System.Array
        Dim da1 As System.Array

        ' strFormat aligns left, strFormat1 right and strFormat2 centre; all three centre text
        ' vertically in its rectangle.
        Dim strFormat As New StringFormat
        Dim strFormat1 As New StringFormat
        Dim strFormat2 As New StringFormat

        Dim i As Integer

        ' PrintArea is the scratch rectangle for single-cell rows, titles and images. Several
        ' sections read its Top and Height after drawing to place the next row, so the last value
        ' assigned to it matters.
        Dim PrintArea As System.Drawing.Rectangle
        PrintArea = New System.Drawing.Rectangle()
        ' A single pen is reused throughout, and its colour and dash style carry over from one
        ' section to the next.
        Dim registrationPen1 As New System.Drawing.Pen(Color.Black, 1)
        ' RowArea is rebuilt around the item block after the loop, and again around the tender
        ' rows.
        Dim RowArea As System.Drawing.Rectangle
        RowArea = New System.Drawing.Rectangle()
        ' In the item grid, LeftBoxArea is the description column, LeftBoxArea2 the rate,
        ' LeftBoxArea3 the MRP, RightBoxArea the qty and RightBoxArea1 the amount. Later sections
        ' reuse these rectangles with their own meanings, and some read the values the previous
        ' section left behind, such as the totals column taken from RightBoxArea1.
        Dim LeftBoxArea As System.Drawing.Rectangle
        LeftBoxArea = New System.Drawing.Rectangle()
        Dim RightBoxArea As System.Drawing.Rectangle
        RightBoxArea = New System.Drawing.Rectangle()
        Dim LeftBoxArea2 As System.Drawing.Rectangle
        LeftBoxArea2 = New System.Drawing.Rectangle()
        Dim LeftBoxArea3 As System.Drawing.Rectangle
        LeftBoxArea3 = New System.Drawing.Rectangle()
        Dim RightBoxArea1 As System.Drawing.Rectangle
        RightBoxArea1 = New System.Drawing.Rectangle()

        ' Arial is the face for every fixed-font section. It is also the fallback whenever a
        ' configured item column or net total font name is blank.
        Dim Font_Name As String = "Arial"
        strFormat.Alignment = StringAlignment.Near
        strFormat.LineAlignment = StringAlignment.Center
        strFormat1.Alignment = StringAlignment.Far
        strFormat1.LineAlignment = StringAlignment.Center
        strFormat2.Alignment = StringAlignment.Center
        strFormat2.LineAlignment = StringAlignment.Center
        ' printFont is replaced many times. Whatever font was assigned last carries into the next
        ' DrawString that uses it, so the order of these assignments decides the font of several
        ' later sections.
        Dim printFont As Font

        ' All drawing sits inside one Try. The first exception stops the rest of the receipt; it
        ' does not skip only the section that failed.
        Try

            ' Called before any drawing, so anything it paints lies beneath the rest of the
            ' receipt.
            Call Fill_Printpage_White(sender, e)

            ' The header image needs a non-blank path. Image_Left and Image_Top are page
            ' coordinates, so the image can overlap the company name or address boxes if their
            ' configured positions coincide.
            If Sales_Print_Ini.Image <> String.Empty Then
                ' The file is loaded afresh on every render, including the measuring dry run made
                ' by Sales_WinPrint_Job_16 for roll paper.
                Dim img As Image = Image.FromFile(Sales_Print_Ini.Image)
                ' Image.FromFile throws when the file is missing; the catch then stops the whole
                ' receipt. A zero width fills from Image_Left to the right edge, and a zero height
                ' gives 50. Example: Page_Width 280 and Image_Left 20 give width 260. The image
                ' uses absolute coordinates and does not move the cursor.
                PrintArea = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Page_Width - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                ' DrawImage stretches the image to fill PrintArea. A configured width and height
                ' with other proportions than the file distort it.
                e.Graphics.DrawImage(img, PrintArea)
                ' Disposing right after drawing releases the file, which Image.FromFile keeps open
                ' for as long as the Image object lives.
                img.Dispose()
            End If


            Str = ""
            ' The title is drawn at y 0, independent of the cursor and the configured header
            ' positions.
            If Trim(Prop_CompTitle) <> String.Empty Then
                Str = Prop_CompTitle
                ' The title font is fixed at Arial 8 underlined, and Sales_Print_Ini has no
                ' setting for it.
                printFont = New Font(Font_Name, 8, FontStyle.Underline)
                PrintArea = New Rectangle(0, 0, Page_Width, Column_Line_Height)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If

            ' Prop_CompName is drawn even when it is blank; only the -999 top hides it.
            Str = ""
            Str = Prop_CompName
            ' A top of -999 hides the company name. The empty string is still drawn, so nothing
            ' appears.
            If Sales_Print_Ini.CompName_Top = -999 Then Str = ""
            ' Bold is the default style. Only a CompName_Font_Bold of exactly 0 gives regular, so
            ' any other value, including a negative one, stays bold.
            printFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then printFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A zero width defaults to the space from CompName_Left to the right edge, and that
            ' value is written back into Sales_Print_Ini. Later calls then find it non-zero and
            ' keep this width even if Page_Width changes. The same holds for the tag line and both
            ' address lines below.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Page_Width - Sales_Print_Ini.CompName_Left

            ' Every part of the company name box comes from Sales_Print_Ini: left, top, the width
            ' possibly just written back, and the height. There is no fallback when the configured
            ' height or top is 0.
            PrintArea = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the align setting counts: L is left, R is right, anything
            ' else, including blank, is centred.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            Else
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If

            ' The tag line prints only when non-blank, and a top of -999 hides it.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                Str = Prop_CompTagLine
                ' With the -999 top, the tag line keeps its box and font but draws an empty
                ' string, so nothing appears.
                If Sales_Print_Ini.CompTagLine_Top = -999 Then Str = ""
                printFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then printFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)

                If Sales_Print_Ini.CompTagLine_Width = 0 Then Sales_Print_Ini.CompTagLine_Width = Page_Width - Sales_Print_Ini.CompTagLine_Left

                PrintArea = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, Sales_Print_Ini.CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
                Else
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
                End If
            End If

            printFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then printFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            ' Prop_CompAddr is drawn as one string in the configured box. Breaking it into lines
            ' is left to DrawString inside that rectangle.
            Str = Prop_CompAddr

            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Page_Width - Sales_Print_Ini.CompAddr1_Left

            PrintArea = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            Else
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If

            printFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then printFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and pin are joined by single spaces; blank parts still leave their
            ' spaces.
            Str = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Page_Width - Sales_Print_Ini.CompAddr2_Left

            PrintArea = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            Else
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If

            ' Column_Line_2 restarts from the top of the address-line-2 box, not its bottom. The
            ' GSTIN row therefore lands one Column_Line_Height (15) below CompAddr2_Top; with
            ' CompAddr2_Top 60 it is drawn at 75. An address-2 box taller than 15 overlaps that
            ' row.
            Column_Line_1 = 0
            Column_Line_2 = PrintArea.Y

            printFont = New Font(Font_Name, 8, FontStyle.Regular)
            ' The "GSTin : " label and value fill the left side of one full-width rectangle, and
            ' the phone number is drawn right-aligned in the same rectangle.
            Str = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Str = ""
            ' GSTIN is hidden when it is blank or when VAT details are turned off.
            If Not Prop_Print_Vat_Details Then Str = ""
            Column_Line_2 = Column_Line_2 + Column_Line_Height
            PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

            ' A blank phone leaves the right side of the row empty. The cursor still moves down
            ' only once for the shared GSTIN and phone row.
            Str = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Str = ""
            ' The phone number shares the GSTIN row, aligned right in the same rectangle.
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)

            ' The rule sits one row below the top of the GSTIN row, at its bottom edge.
            Column_Line_2 = Column_Line_2 + Column_Line_Height
            ' This rule uses the stock Pens.Black rather than registrationPen1, so the colour and
            ' dash style of the shared pen do not affect it.
            e.Graphics.DrawLine(Pens.Black, Column_Line_1, Column_Line_2, Page_Width, Column_Line_2)

            ' A duplicate copy adds one centred DUPLICATE row, drawn in the Arial 8 regular font
            ' left over from the GSTIN row. Original bills take no space here.
            If Prop_Duplicate Then
                Str = "DUPLICATE"

                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)

                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)

            End If

            ' The bill type, Bill No, Date and Time, Cashier and Counter, and column heading rows
            ' all use this height of 20.
            Column_Line_Height = 20
            ' SP, CA, CC and WL map to their labels. Any other payment type, blank included,
            ' prints CREDIT BILL. Dv_Head must hold at least one row, or the catch stops the print
            ' here.
            printFont = New Font(Font_Name, 8, FontStyle.Bold)
            '<<Bill Type header print
            If Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                Str = "SPLIT BILL"
            ElseIf Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                Str = "CASH BILL"
            ElseIf Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                Str = "CARD BILL"
            ElseIf Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                Str = "WALLET BILL"
            Else
                Str = "CREDIT BILL"
            End If
            ' With tender details off the label is just BILL, matching the skipped tender list.
            If Not Sales_Print_Ini.Print_Tender_Dtl Then Str = "BILL"

            Column_Line_2 = Column_Line_2 + Column_Line_Height
            ' Fractional widths such as Page_Width * 0.35 are converted to Integer when passed to
            ' Rectangle. With Page_Width 280 the result is exactly 98, so the bill type box runs
            ' from 0 to 98.
            PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.35, Column_Line_Height)
            ' The pen is set to solid black because its state carries over from earlier use. The
            ' bill type fill below takes its colour from the pen's Brush.
            registrationPen1.DashStyle = Drawing2D.DashStyle.Solid
            registrationPen1.Color = Color.Black
            ' Pen.Brush is a solid black brush here, giving a black box with white text.
            e.Graphics.FillRectangle(registrationPen1.Brush, PrintArea)
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.White, PrintArea, strFormat2)

            ' RefNo comes from Bill_Ref_No and fills the framed box on the right. Bill_No is read
            ' separately, for the barcode.
            RefNo = Trim(Dv_Head.Item(0).Item("Bill_Ref_No").ToString)

            Str = RefNo.Trim
            printFont = New Font(Font_Name, 8, FontStyle.Regular)
            ' The reference number box takes the right 35%, and the "Bill No" label the 30% to its
            ' left. At Page_Width 280 the box starts at 182 and the label at 98, exactly where the
            ' black label box ends.
            PrintArea = New Rectangle(Page_Width - (Page_Width * 0.35), Column_Line_2, Page_Width * 0.35, Column_Line_Height)
            ' An outline frames the reference number. The Bill No label beside it has no frame.
            e.Graphics.DrawRectangle(registrationPen1, PrintArea)
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)

            Str = "Bill No"
            PrintArea = New Rectangle(PrintArea.Left - (Page_Width * 0.3), Column_Line_2, Page_Width * 0.3, Column_Line_Height)
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)

            ' The extra 5 leaves a small gap between the bill type row and the Date row.
            Column_Line_2 = PrintArea.Top + PrintArea.Height + 5
            Str = "Date"
            ' Date, value, time and value take .21+.3+.23+.26, the full width, each cell starting
            ' where the previous one ends.
            PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.21, Column_Line_Height)
            registrationPen1.Color = Color.LightGray
            registrationPen1.Color = Color.Black
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

            ' The "dd/MM/yyyy" pattern prints the day first, with a two-digit day and month and a
            ' four-digit year, separated by slashes.
            Str = Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")
            PrintArea = New Rectangle(PrintArea.Left + PrintArea.Width, Column_Line_2, Page_Width * 0.3, Column_Line_Height)
            registrationPen1.Color = Color.Black
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

            Str = "Time"
            PrintArea = New Rectangle(PrintArea.Left + PrintArea.Width, Column_Line_2, Page_Width * 0.23, Column_Line_Height)
            registrationPen1.Color = Color.LightGray
            registrationPen1.Color = Color.Black
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)

            ' The "hh:mm:ss tt" pattern gives a 12-hour clock with the AM or PM designator, so
            ' 14:05:09 prints as 02:05:09 PM.
            Str = Format(Dv_Head.Item(0).Item("Bill_Time"), "hh:mm:ss tt")
            PrintArea = New Rectangle(PrintArea.Left + PrintArea.Width, Column_Line_2, Page_Width * 0.26, Column_Line_Height)
            registrationPen1.Color = Color.Black
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)

            ' The Cashier row follows directly below the Date row, with no gap.
            Column_Line_2 = PrintArea.Top + PrintArea.Height
            Str = "Cashier"
            PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.21, Column_Line_Height)
            registrationPen1.Color = Color.LightGray
            registrationPen1.Color = Color.Black
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

            ' Login_Id fills the cashier cell. The counter code on the right comes from the bill
            ' header's Ctr_Code.
            Str = Login_Id
            PrintArea = New Rectangle(PrintArea.Left + PrintArea.Width, Column_Line_2, Page_Width * 0.3, Column_Line_Height)
            registrationPen1.Color = Color.Black
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

            Str = "Counter"
            PrintArea = New Rectangle(PrintArea.Left + PrintArea.Width, Column_Line_2, Page_Width * 0.23, Column_Line_Height)
            registrationPen1.Color = Color.LightGray
            registrationPen1.Color = Color.Black
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)

            Str = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString)
            PrintArea = New Rectangle(PrintArea.Left + PrintArea.Width, Column_Line_2, Page_Width * 0.26, Column_Line_Height)
            registrationPen1.Color = Color.Black
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)

            ' The column heading row sits directly below the Cashier row, still at height 20.
            Column_Line_2 = PrintArea.Top + PrintArea.Height

            PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
            registrationPen1.Color = Color.LightGray
            registrationPen1.Color = Color.Black
            ' Column headings use Arial 9 bold, one point larger than the header rows above them.
            printFont = New Font(Font_Name, 9, FontStyle.Bold)
            Str = "Description"

            ' Four column splits follow, and each adds up to the full width. MRP and rate:
            ' .27+.17+.17+.16+.23. Neither: .3+.35+.35. MRP only: .27+.23+.2+.3. Any other flag
            ' values, rate only included, fall to the last split. The MRP column sits left of the
            ' rate column.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                ' With Page_Width 280, this split gives Description 0 to 76, MRP 76 to 124, Rate
                ' 124 to 172, Qty 172 to 217 and Amt 217 to 281. Each width is rounded on its own
                ' (75.6 to 76, 47.6 to 48, 44.8 to 45, 64.4 to 64) before the next box starts at
                ' the previous box's right edge.
                LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.27, Column_Line_Height)
                LeftBoxArea3 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.17, Column_Line_Height)
                LeftBoxArea2 = New Rectangle(LeftBoxArea3.Left + LeftBoxArea3.Width, LeftBoxArea3.Top, Page_Width * 0.17, Column_Line_Height)
                RightBoxArea = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, LeftBoxArea2.Top, Page_Width * 0.16, Column_Line_Height)
                RightBoxArea1 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width * 0.23, Column_Line_Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' At Page_Width 280, the split with neither MRP nor rate gives Description 0 to
                ' 84, Qty 84 to 182 and Amt 182 to 280. LeftBoxArea2 and LeftBoxArea3 keep
                ' whatever values they already held.
                LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.3, Column_Line_Height)
                RightBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.35, Column_Line_Height)
                RightBoxArea1 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width * 0.35, Column_Line_Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' At Page_Width 280, the MRP-only split gives Description 0 to 76, MRP 76 to 140,
                ' Qty 140 to 196 and Amt 196 to 280.
                LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.27, Column_Line_Height)
                LeftBoxArea3 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.23, Column_Line_Height)
                RightBoxArea = New Rectangle(LeftBoxArea3.Left + LeftBoxArea3.Width, LeftBoxArea3.Top, Page_Width * 0.2, Column_Line_Height)
                RightBoxArea1 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width * 0.3, Column_Line_Height)
            Else
                LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.27, Column_Line_Height)
                LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.23, Column_Line_Height)
                RightBoxArea = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, LeftBoxArea2.Top, Page_Width * 0.2, Column_Line_Height)
                RightBoxArea1 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width * 0.3, Column_Line_Height)
            End If

            ' When an item column's Print entry is 1, its configured Left and Width replace the
            ' computed box. The row position and height still come from the cursor.
            With Sales_Print_Ini
                ' Val of a blank or non-numeric Print entry is 0, so such entries keep the
                ' computed box. For the heading row the configured Height is ignored, and the row
                ' height stays 20.
                If Val(.Print_Item_Desc(.Print)) = 1 Then LeftBoxArea = New Rectangle(Val(.Print_Item_Desc(.Left)), Column_Line_2, Val(.Print_Item_Desc(.Width)), Column_Line_Height)
                If Val(.Print_Item_Rate(.Print)) = 1 Then LeftBoxArea2 = New Rectangle(Val(.Print_Item_Rate(.Left)), Column_Line_2, Val(.Print_Item_Rate(.Width)), Column_Line_Height)
                If Val(.Print_Item_MRP(.Print)) = 1 Then LeftBoxArea3 = New Rectangle(Val(.Print_Item_MRP(.Left)), Column_Line_2, Val(.Print_Item_MRP(.Width)), Column_Line_Height)
                If Val(.Print_Item_Qty(.Print)) = 1 Then RightBoxArea = New Rectangle(Val(.Print_Item_Qty(.Left)), Column_Line_2, Val(.Print_Item_Qty(.Width)), Column_Line_Height)
                If Val(.Print_Item_Amt(.Print)) = 1 Then RightBoxArea1 = New Rectangle(Val(.Print_Item_Amt(.Left)), Column_Line_2, Val(.Print_Item_Amt(.Width)), Column_Line_Height)
            End With

            ' Description is always drawn, whatever the MRP and rate flags. Only the Rate and Mrp
            ' headings depend on those flags.
            e.Graphics.DrawString("Description", printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
            ' Rate and Mrp headings appear only when their config value is exactly 1, matching the
            ' columns filled in the loop.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat1)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("Mrp", printFont, System.Drawing.Brushes.Black, LeftBoxArea3, strFormat1)
            ' The Qty and Amt headings are always drawn, right-aligned so they sit over the
            ' right-aligned figures of each item.
            e.Graphics.DrawString("Qty", printFont, System.Drawing.Brushes.Black, RightBoxArea, strFormat1)
            e.Graphics.DrawString("Amt", printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

            registrationPen1.Color = Color.Black
            registrationPen1.DashStyle = Drawing2D.DashStyle.Solid
            ' Solid rules at the top and bottom of the heading row enclose it. The second rule
            ' lies one row height, 20, below the first.
            e.Graphics.DrawLine(registrationPen1, Column_Line_1, Column_Line_2, Page_Width, Column_Line_2)
            e.Graphics.DrawLine(registrationPen1, Column_Line_1, Column_Line_2 + Column_Line_Height, Page_Width, Column_Line_2 + Column_Line_Height)

            ' RowArea marks the top of the item block; its height is set after the loop.
            RowArea = New Rectangle(LeftBoxArea.Left, LeftBoxArea.Top + LeftBoxArea.Height, Page_Width, 0)
            ' itm_Cnt is zeroed here, so only lines counted in the loop below reach the Items
            ' figure and the offer Sno column.
            itm_Cnt = 0

            ' These bill-level figures are read once from the first Dv_Head row. They feed the
            ' totals lines, the Sales line when returns exist, the Tender and Balance rows and the
            ' qty block, and they are never recomputed from the detail lines.
            Dim bSales As Double
            Dim bNet As Double
            Dim bIDisc As Double
            Dim bCDisc1Per As Double
            Dim bCDisc1Amt As Double
            Dim bIDisc2 As Double
            Dim bCDisc2Per As Double
            Dim bCDisc2Amt As Double
            Dim bExAmt As Double
            Dim bVat As Double
            Dim bSrv As Double
            Dim bTCS As Double
            Dim bPacking As Double
            Dim bFreight As Double
            Dim bRoundOff As Double
            Dim bLoyaDis As Double
            Dim bTender As Double
            Dim bChange As Double
            Dim bTotQty As Double


            ' Appending "" turns DBNull into an empty string, which Val reads as 0. Val stops at
            ' the first non-numeric character, so "12.5x" gives 12.5.
            bSales = Val(Dv_Head.Item(0).Item("Bill_Basic_Amt").ToString & "")
            bNet = Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString & "")
            bIDisc = Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & "")
            bCDisc1Per = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Perc").ToString & "")
            bCDisc1Amt = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt").ToString & "")
            bIDisc2 = Val(Dv_Head.Item(0).Item("Bill_Item_Disc2_Amt").ToString & "")
            bCDisc2Per = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Perc").ToString & "")
            bCDisc2Amt = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Amt").ToString & "")
            bExAmt = Val(Dv_Head.Item(0).Item("Bill_Exchange_amt").ToString & "")
            bVat = Val(Dv_Head.Item(0).Item("Bill_Vat_Amt").ToString & "")
            bSrv = Val(Dv_Head.Item(0).Item("Bill_Paym_SrvChrg_Amt").ToString & "")
            bTCS = Val(Dv_Head.Item(0).Item("Bill_TCS_Amt").ToString & "")
            bPacking = Val(Dv_Head.Item(0).Item("Bill_Packing_Amt").ToString & "")
            bFreight = Val(Dv_Head.Item(0).Item("Bill_Freight_Amt").ToString & "")
            bRoundOff = Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt").ToString & "")
            bLoyaDis = Val(Dv_Head.Item(0).Item("Bill_Redeem_Dis_amt").ToString & "")
            bTender = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Tender").ToString & "")
            bChange = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Return").ToString & "")
            ' bTotQty is the header's stored total qty, not a sum of the printed lines. A value of
            ' 0 skips the whole qty, weight and item-count block.
            bTotQty = Val(Dv_Head.Item(0).Item("Bill_Total_Qty").ToString & "")


            ' Verdana 8 bold is the starting font for all five item-row fonts until the configured
            ' column fonts replace them.
            printFont = New Font("Verdana", 8, FontStyle.Bold)
            ' The Sales line, return list and Return total drawn after the loop also use this
            ' height, because the reset to 15 happens only at the E & O.E. row.
            Column_Line_Height = Sales_Print_Ini.LineItemHeight
            ' TA_sales is the "You have Saved" figure. It starts from the two bill cash discounts,
            ' and the loop adds each paid line's (MRP - rate) * qty, its item discount and its
            ' offer discount. Example: MRP 50, rate 45, qty 2 gives 10; an item discount of 3 and
            ' a cash discount of 5 bring it to 18. Exchange amounts are not included.
            Dim TA_sales As Double = bCDisc1Amt + bCDisc2Amt
            ' Tot_Weight sums the positive qty of lines whose item has item_decimal above 0. For
            ' example, 1.25 and 0.5 give 1.75, printed as 1.750 in the Weight row. Lines with zero
            ' or negative qty add nothing.
            Dim Tot_Weight As Double = 0

            Dim Font_Name_Line1 As String = Font_Name
            Dim Font_Size_Line1 As Integer = 8
            Dim Font_Bold_Line1 As Boolean = False
            Dim Font_Style_Line1 As FontStyle

            ' The five item fonts start as the same Verdana 8 bold object. Each is replaced only
            ' when its column's Print entry is 1, inside the loop, and the replacement then stays
            ' in use for all later items, the return list and the Sales and Return lines.
            Dim PrintFont_Line1 As Font
            Dim PrintFont_Line2 As Font
            Dim PrintFont_Line3 As Font
            Dim PrintFont_Line_Qty As Font
            Dim PrintFont_Line_Amt As Font

            PrintFont_Line1 = printFont
            PrintFont_Line2 = printFont
            PrintFont_Line3 = printFont
            PrintFont_Line_Qty = printFont
            PrintFont_Line_Amt = printFont

            '--item Field

            For i = 0 To Dv_Dtl.Count - 1

                ' Lines with a non-zero Bill_Void_Qty are skipped entirely. They add nothing to
                ' itm_Cnt, the totals, TA_sales or any of the offer, delivery, pass or return
                ' lists.
                If Val(Dv_Dtl.Item(i)("Bill_Void_Qty").ToString & "") = 0 Then

                    ' itm_code is the key for Dv_Item.Find, which searches that view's Sort
                    ' column, so Dv_Item must be sorted by item code for the master data to be
                    ' found.
                    itm_code = Val(Dv_Dtl.Item(i)("Bill_Item_Code").ToString & "")
                    ' line_str starts as the bill's own item name in upper case. It is replaced by
                    ' the master item_name when the item is found with a non-"0" Item_ID.
                    line_str = Trim(Dv_Dtl.Item(i)("Bill_Item_Name").ToString & "").ToUpper
                    itm_Qty = Val(Dv_Dtl.Item(i)("Bill_Qty").ToString & "")
                    itm_FreeQty = Val(Dv_Dtl.Item(i)("Bill_Free_Qty").ToString & "")
                    itm_Srate = Val(Dv_Dtl.Item(i)("Bill_Selling").ToString & "")
                    itm_Mrp = Val(Dv_Dtl.Item(i)("Bill_Mrp").ToString & "")
                    itm_Sdisc_per = Val(Dv_Dtl.Item(i)("Bill_Item_Disc_Perc").ToString & "")
                    itm_Sdisc_amt = Val(Dv_Dtl.Item(i)("Bill_Item_Disc_Amt").ToString & "")
                    ' Bill_Item_Disc2_Amt is the line's offer discount. It prints as Offer Dis and
                    ' adds to TA_sales and Tot_Saved_Amt. Bill_Exchange_amt prints as Exchange Dis
                    ' and adds to neither.
                    itm_Soffer_amt = Val(Dv_Dtl.Item(i)("Bill_Item_Disc2_Amt").ToString & "")
                    itm_exchange_amt = Val(Dv_Dtl.Item(i)("Bill_Exchange_amt").ToString & "")
                    itm_BasicAmt = Val(Dv_Dtl.Item(i)("Bill_Basic_Amt").ToString & "")
                    itm_NetAmt = Val(Dv_Dtl.Item(i)("Bill_Net_Amt").ToString & "")
                    itm_vatAmt = Val(Dv_Dtl.Item(i)("Bill_Vat_Amt").ToString & "")

                    ' A non-blank Bill_Cust_Offer puts a sale line into the Customer Offers list
                    ' printed after the customer block.
                    itm_Offer = Trim(Dv_Dtl.Item(i)("Bill_Cust_Offer").ToString & "")

                    ' Batch code leads to the variant and then to its Var_ID; bqpos is reused for
                    ' each lookup. DataView.Find searches the view's Sort key and returns -1 when
                    ' nothing matches, so a missing batch or variant leaves lng_Item_id blank.
                    bqpos = Dv_Batch.Find(Val(Dv_Dtl.Item(i)("Bill_Batch_Code").ToString & ""))
                    ' The variant lookup runs only when the batch was found. A missing batch
                    ' leaves bqpos at -1, so neither the variant lookup nor the Var_ID read
                    ' happens.
                    If bqpos >= 0 Then bqpos = Dv_Variant.Find(Val(Dv_Batch.Item(bqpos)("Batch_Variant_Code").ToString & ""))

                    Dim lng_Item_id As String
                    lng_Item_id = ""
                    ' Concatenating "" turns a DBNull Var_ID into an empty string, which then
                    ' behaves as if no variant had been found.
                    If bqpos >= 0 Then lng_Item_id = Dv_Variant.Item(bqpos)("Var_ID") & ""

                    ' bqpos is reused again, now for the item lookup by item code in Dv_Item.
                    bqpos = Dv_Item.Find(itm_code)

                    ' These are cleared for every line. An item missing from Dv_Item therefore
                    ' prints with 0 decimals, no id, no regional name and no pass-list entry,
                    ' instead of the previous line's values.
                    itm_Sno = 0
                    itm_Remind = 0
                    itm_RemindQty = 0
                    Lang_Name = String.Empty
                    Line2 = ""

                    If bqpos >= 0 Then
                        ' item_decimal is the number of decimal places used for every quantity of
                        ' this item. itm_Sno 3 gives the pattern "#0.000", so 2.5 prints as
                        ' "2.500"; 0 gives "#0", which prints whole numbers. Items not found in
                        ' Dv_Item keep 0.
                        itm_Sno = Val(Dv_Item.Item(bqpos)("item_decimal").ToString & "")
                        itm_Remind = Val(Dv_Item.Item(bqpos)("item_is_remind").ToString & "")
                        itm_RemindQty = Val(Dv_Item.Item(bqpos)("item_remind_qty").ToString & "")

                        ' An Item_ID of "0" keeps the bill's own item name instead of the master
                        ' item name.
                        If Trim(Dv_Item.Item(bqpos)("Item_ID").ToString & "") <> "0" Then Line2 = Trim(Dv_Item.Item(bqpos)("Item_ID").ToString & "")
                        ' A found variant id replaces Item_ID in Line2. This also happens when
                        ' Item_ID is "0", so such an item keeps its bill name but still shows the
                        ' variant id on its figures row.
                        If lng_Item_id <> "" Then Line2 = lng_Item_id
                        ' The same non-"0" Item_ID test that sets Line2 also decides whether the
                        ' master name replaces the bill name.
                        If Trim(Dv_Item.Item(bqpos)("Item_ID").ToString & "") <> "0" Then line_str = Trim(Dv_Item.Item(bqpos)("item_name").ToString & "").ToUpper
                        ' The regional short name is used only when the item has a non-"0"
                        ' Item_ID, a regional language font is set and the short name is not
                        ' blank.
                        If Trim(Dv_Item.Item(bqpos)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(bqpos)("item_lngShort_Name").ToString & "") <> "" Then Lang_Name = Trim(Dv_Item.Item(bqpos)("item_lngShort_Name").ToString & "")

                    End If

                    ' MRP is raised to the selling rate when lower, so the (MRP - rate) * qty
                    ' saving never goes negative. Example: MRP 40 with rate 45 prints MRP 45 and
                    ' adds 0 saving.
                    If itm_Mrp < itm_Srate Then itm_Mrp = itm_Srate

                    ' Pro_FreeQty receives the line's delivered quantity from Dv_DelivDtl, matched
                    ' on Bill_sno. It stays 0 when that view is empty or the line has no delivery
                    ' row.
                    Pro_FreeQty = 0
                    If Dv_DelivDtl.Count > 0 Then
                        ' Dv_DelivDtl.Find searches the view's Sort key, which has to be the bill
                        ' line number for this match to succeed.
                        bqpos = Dv_DelivDtl.Find(Val(Dv_Dtl.Item(i)("Bill_sno").ToString & ""))
                        If bqpos >= 0 Then
                            Pro_FreeQty = Dv_DelivDtl.Item(bqpos).Item("Deliv_Qty").ToString
                            ' Rounds the delivered qty to the item's decimal places through Format
                            ' and converts it back to a number. With itm_Sno 2, 1.237 becomes
                            ' "1.24" and then 1.24; with itm_Sno 0, 2.6 becomes 3.
                            Pro_FreeQty = Format(Pro_FreeQty, IIf(itm_Sno = 0, "#0", "#0." & New String("0"c, itm_Sno)))
                        End If
                    End If


                    ' Only items with decimal places count toward Tot_Weight; whole-number items
                    ' never do, however large their qty.
                    If itm_Sno > 0 Then
                        If itm_Qty > 0 Then Tot_Weight = Tot_Weight + itm_Qty
                    End If


                    ' itm_Cnt counts every non-void line, returns included. It is printed as
                    ' "Items" and used as the Sno of each customer offer.
                    itm_Cnt = itm_Cnt + 1

                    ' A line with a positive qty or positive free qty is treated as a sale.
                    ' Anything else goes to the return list, including a line whose qty and free
                    ' qty are both zero.
                    If itm_Qty > 0 Or itm_FreeQty > 0 Then

                        ' Str2 is the paid qty at the item's decimal places. The free-only branch
                        ' below overwrites it with the free qty before drawing.
                        Str2 = Format(itm_Qty, IIf(itm_Sno = 0, "#0", "#0." & New String("0"c, itm_Sno)))
                        ' Only sale lines raise Max_Decimal, so a return line's decimals never
                        ' change how the footer total qty is formatted.
                        If itm_Sno > Max_Decimal Then Max_Decimal = itm_Sno

                        Str = LSet(Mid(line_str, 1, Page_Width - 22), Page_Width - 22) & RSet(Format(itm_Srate, ModCommon_Variables.Format_AmtWithPaise), 7) & RSet(Str2, 7) & RSet(Format(itm_BasicAmt, ModCommon_Variables.Format_AmtWithPaise), 8)
                        ' Each item starts just below the last row drawn for the previous item.
                        Column_Line_2 = LeftBoxArea.Top + LeftBoxArea.Height
                        If itm_Cnt > 1 Then
                            registrationPen1.Color = Color.Black
                            registrationPen1.DashStyle = Drawing2D.DashStyle.Dot
                        End If

                        ' The name row spans the full page width at the current LineItemHeight,
                        ' whatever width the description column is configured to.
                        Dim prn_Area As Rectangle = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)

                        ' The name row spans the full width and prints the regional name when one
                        ' was chosen.
                        If Lang_Name <> "" Then
                            ' The regional font takes its style from printFont, which is still
                            ' Verdana 8 bold at this point, so regional names print bold.
                            Draw_With_Temp_Font(e.Graphics, Lang_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, printFont.Style), System.Drawing.Brushes.Black, prn_Area, strFormat)
                        Else
                            ' PrintFont_Line1 is replaced only in the block further down, so the
                            ' first item's name row uses the Verdana 8 bold start font. Later name
                            ' rows use the configured description font when one is set.
                            e.Graphics.DrawString(line_str, PrintFont_Line1, System.Drawing.Brushes.Black, prn_Area, strFormat)
                        End If

                        ' desc keeps the printed item name before line_str is reused for the id
                        ' row. The delivered and pass lists print desc.
                        desc = line_str
                        ' Lang_Name is cleared right after the name row, so the figures row drawn
                        ' below always prints line_str. Here line_str is the indented Line2 id,
                        ' not the regional name.
                        Lang_Name = ""

                        ' Each sale item takes two rows. The first row holds the full-width name;
                        ' the second holds "  " plus Line2 (the variant Var_ID if one was found,
                        ' else Item_ID), followed by rate, MRP, qty and amount.
                        line_str = "  " & Line2


                        ' The figures row starts exactly one LineItemHeight below the top of the
                        ' name row.
                        Column_Line_2 = Column_Line_2 + Column_Line_Height

                        ' Repeats the header split at the new row position so the figures line up
                        ' under the column headings.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            ' Rebuilding the split here discards any configured column override
                            ' from the previous item before the With block applies it again at the
                            ' new y.
                            LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.27, Column_Line_Height)
                            LeftBoxArea3 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.17, Column_Line_Height)
                            LeftBoxArea2 = New Rectangle(LeftBoxArea3.Left + LeftBoxArea3.Width, LeftBoxArea3.Top, Page_Width * 0.17, Column_Line_Height)
                            RightBoxArea = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, LeftBoxArea2.Top, Page_Width * 0.16, Column_Line_Height)
                            RightBoxArea1 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width * 0.23, Column_Line_Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.3, Column_Line_Height)
                            RightBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.35, Column_Line_Height)
                            RightBoxArea1 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width * 0.35, Column_Line_Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.27, Column_Line_Height)
                            LeftBoxArea3 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.23, Column_Line_Height)
                            RightBoxArea = New Rectangle(LeftBoxArea3.Left + LeftBoxArea3.Width, LeftBoxArea3.Top, Page_Width * 0.2, Column_Line_Height)
                            RightBoxArea1 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width * 0.3, Column_Line_Height)
                        Else
                            LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.27, Column_Line_Height)
                            LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.23, Column_Line_Height)
                            RightBoxArea = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, LeftBoxArea2.Top, Page_Width * 0.2, Column_Line_Height)
                            RightBoxArea1 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width * 0.3, Column_Line_Height)
                        End If

                        ' Each Print flag of 1 places its column at the configured Left, Width and
                        ' Height and builds a font for it. A blank font name falls back to Arial,
                        ' a size of 0 or below to 8, and a non-zero FontBold gives bold. These
                        ' fonts stay in use for the later discount, free-qty and return rows.
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                ' Here the configured Height is also used. The next row, placed at
                                ' LeftBoxArea.Top + LeftBoxArea.Height, therefore depends on it
                                ' rather than on LeftBoxArea's default LineItemHeight, and a
                                ' Height of 0 puts the next row at this row's y.
                                LeftBoxArea = New Rectangle(Val(.Print_Item_Desc(.Left)), Column_Line_2, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                Font_Name_Line1 = .Print_Item_Desc(.FontName)
                                If Font_Name_Line1 = String.Empty Then Font_Name_Line1 = Font_Name
                                ' Font_Size_Line1 is an Integer, so a fractional configured size
                                ' is rounded on assignment, with halves going to the even number:
                                ' 9.5 gives 10 and 8.5 gives 8.
                                Font_Size_Line1 = Val(.Print_Item_Desc(.FontSize))
                                If Font_Size_Line1 <= 0 Then Font_Size_Line1 = 8
                                ' Any non-zero FontBold selects bold, not only 1.
                                Font_Bold_Line1 = Val(.Print_Item_Desc(.FontBold)) <> 0
                                Font_Style_Line1 = FontStyle.Regular
                                If Font_Bold_Line1 Then Font_Style_Line1 = FontStyle.Bold
                                PrintFont_Line1 = New Font(Font_Name_Line1, Font_Size_Line1, Font_Style_Line1)
                            End If

                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                LeftBoxArea2 = New Rectangle(Val(.Print_Item_Rate(.Left)), Column_Line_2, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                Font_Name_Line1 = .Print_Item_Rate(.FontName)
                                If Font_Name_Line1 = String.Empty Then Font_Name_Line1 = Font_Name
                                Font_Size_Line1 = Val(.Print_Item_Rate(.FontSize))
                                If Font_Size_Line1 <= 0 Then Font_Size_Line1 = 8
                                Font_Bold_Line1 = Val(.Print_Item_Rate(.FontBold)) <> 0
                                Font_Style_Line1 = FontStyle.Regular
                                If Font_Bold_Line1 Then Font_Style_Line1 = FontStyle.Bold
                                PrintFont_Line2 = New Font(Font_Name_Line1, Font_Size_Line1, Font_Style_Line1)
                            End If

                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                LeftBoxArea3 = New Rectangle(Val(.Print_Item_MRP(.Left)), Column_Line_2, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                Font_Name_Line1 = .Print_Item_MRP(.FontName)
                                If Font_Name_Line1 = String.Empty Then Font_Name_Line1 = Font_Name
                                Font_Size_Line1 = Val(.Print_Item_MRP(.FontSize))
                                If Font_Size_Line1 <= 0 Then Font_Size_Line1 = 8
                                Font_Bold_Line1 = Val(.Print_Item_MRP(.FontBold)) <> 0
                                Font_Style_Line1 = FontStyle.Regular
                                If Font_Bold_Line1 Then Font_Style_Line1 = FontStyle.Bold
                                PrintFont_Line3 = New Font(Font_Name_Line1, Font_Size_Line1, Font_Style_Line1)
                            End If

                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                RightBoxArea = New Rectangle(Val(.Print_Item_Qty(.Left)), Column_Line_2, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                Font_Name_Line1 = .Print_Item_Qty(.FontName)
                                If Font_Name_Line1 = String.Empty Then Font_Name_Line1 = Font_Name
                                Font_Size_Line1 = Val(.Print_Item_Qty(.FontSize))
                                If Font_Size_Line1 <= 0 Then Font_Size_Line1 = 8
                                Font_Bold_Line1 = Val(.Print_Item_Qty(.FontBold)) <> 0
                                Font_Style_Line1 = FontStyle.Regular
                                If Font_Bold_Line1 Then Font_Style_Line1 = FontStyle.Bold
                                PrintFont_Line_Qty = New Font(Font_Name_Line1, Font_Size_Line1, Font_Style_Line1)
                            End If

                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                RightBoxArea1 = New Rectangle(Val(.Print_Item_Amt(.Left)), Column_Line_2, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                Font_Name_Line1 = .Print_Item_Amt(.FontName)
                                If Font_Name_Line1 = String.Empty Then Font_Name_Line1 = Font_Name
                                Font_Size_Line1 = Val(.Print_Item_Amt(.FontSize))
                                If Font_Size_Line1 <= 0 Then Font_Size_Line1 = 8
                                Font_Bold_Line1 = Val(.Print_Item_Amt(.FontBold)) <> 0
                                Font_Style_Line1 = FontStyle.Regular
                                If Font_Bold_Line1 Then Font_Style_Line1 = FontStyle.Bold
                                PrintFont_Line_Amt = New Font(Font_Name_Line1, Font_Size_Line1, Font_Style_Line1)
                            End If
                        End With

                        ' A line with a negative qty and a positive free qty enters this sale
                        ' block but matches neither the paid branch nor the free-only branch, so
                        ' its figures row stays blank and no Free Qty row is added.
                        If itm_Qty > 0 Then
                            If Lang_Name <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Lang_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, printFont.Style), System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                            Else
                                e.Graphics.DrawString(line_str, PrintFont_Line1, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                            End If

                            ' Rate and MRP figures print only when their config value is 1,
                            ' matching the headings.
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(itm_Srate, ModCommon_Variables.Format_AmtWithPaise), PrintFont_Line2, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat1)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(itm_Mrp, ModCommon_Variables.Format_AmtWithPaise), PrintFont_Line3, System.Drawing.Brushes.Black, LeftBoxArea3, strFormat1)
                            ' Str2 already holds the paid qty, formatted to the item's decimal
                            ' places above.
                            e.Graphics.DrawString(Str2, PrintFont_Line_Qty, System.Drawing.Brushes.Black, RightBoxArea, strFormat1)
                            ' The Amt column shows Bill_Basic_Amt. Item discount, offer discount
                            ' and exchange appear as separate rows under the item when they apply.
                            e.Graphics.DrawString(Format(itm_BasicAmt, ModCommon_Variables.Format_AmtWithPaise), PrintFont_Line_Amt, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                            ' Only paid quantity adds MRP savings; free quantity does not.
                            TA_sales = TA_sales + (itm_Mrp - itm_Srate) * itm_Qty

                        ElseIf itm_FreeQty > 0 And itm_Qty = 0 Then

                            ' On a free-only line the qty column shows the free qty and the Amt
                            ' column shows "Free" one point larger, all in bold.
                            Str2 = Format(itm_FreeQty, IIf(itm_Sno = 0, "#0", "#0." & New String("0"c, itm_Sno)))

                            ' Lang_Name was cleared right after the name row, so this regional
                            ' branch does not run for the figures row, and the plain branch draws
                            ' the indented id in bold.
                            If Lang_Name <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Lang_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                            Else
                                Draw_With_Temp_Font(e.Graphics, line_str, New Font(PrintFont_Line1.Name, PrintFont_Line1.Size, FontStyle.Bold), System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                            End If
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(itm_Srate, ModCommon_Variables.Format_AmtWithPaise), New Font(PrintFont_Line2.Name, PrintFont_Line2.Size, FontStyle.Bold), System.Drawing.Brushes.Black, LeftBoxArea2, strFormat1)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(itm_Mrp, ModCommon_Variables.Format_AmtWithPaise), New Font(PrintFont_Line3.Name, PrintFont_Line3.Size, FontStyle.Bold), System.Drawing.Brushes.Black, LeftBoxArea3, strFormat1)
                            Draw_With_Temp_Font(e.Graphics, Str2, New Font(PrintFont_Line_Qty.Name, PrintFont_Line_Qty.Size, FontStyle.Bold), System.Drawing.Brushes.Black, RightBoxArea, strFormat1)
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(PrintFont_Line_Amt.Name, PrintFont_Line_Amt.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                        End If

                        ' A paid line that also has free quantity gets a separate bold "Free Qty"
                        ' row showing the free amount.
                        If itm_FreeQty > 0 And itm_Qty > 0 Then
                            ' Str2 now holds the free qty. The paid qty was already drawn on the
                            ' figures row above.
                            Str2 = Format(itm_FreeQty, IIf(itm_Sno = 0, "#0", "#0." & New String("0"c, itm_Sno)))
                            ' Sub-rows start below the previous row's description box. They keep
                            ' each column's x and width but use a fixed height of 15, whatever
                            ' LineItemHeight is.
                            Column_Line_2 = LeftBoxArea.Top + LeftBoxArea.Height
                            ' The label box runs from the left edge up to the qty column, so "Free
                            ' Qty" cannot overlap the qty figure.
                            LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, RightBoxArea.Left, 15)
                            ' The rate box keeps its x and width, and only its top and its fixed
                            ' height of 15 change. RightBoxArea1 is rebuilt the same way so later
                            ' sub-rows can still read its Left.
                            LeftBoxArea2 = New Rectangle(LeftBoxArea2.Left, LeftBoxArea.Top, LeftBoxArea2.Width, 15)
                            RightBoxArea = New Rectangle(RightBoxArea.Left, LeftBoxArea2.Top, RightBoxArea.Width, 15)
                            RightBoxArea1 = New Rectangle(RightBoxArea1.Left, RightBoxArea.Top, RightBoxArea1.Width, 15)
                            Str = "Free Qty"
                            ' The label and the value are bold copies of the configured
                            ' description and qty fonts, at their configured sizes.
                            Draw_With_Temp_Font(e.Graphics, Str, New Font(PrintFont_Line1.Name, PrintFont_Line1.Size, FontStyle.Bold), System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                            Draw_With_Temp_Font(e.Graphics, Str2, New Font(PrintFont_Line_Qty.Name, PrintFont_Line_Qty.Size, FontStyle.Bold), System.Drawing.Brushes.Black, RightBoxArea, strFormat1)
                        End If

                        ' The discount amount goes into TA_sales whether or not Print_ItemDiscount
                        ' lets the row be printed.
                        If itm_Sdisc_amt <> 0 Then

                            ' When Print_ItemDiscount is off, no discount row is drawn and the
                            ' cursor does not move for it.
                            If Sales_Print_Ini.Print_ItemDiscount Then

                                ' Each sub-row starts at the bottom of the previous description
                                ' box, whether that box was the figures row or a Free Qty row.
                                Column_Line_2 = LeftBoxArea.Top + LeftBoxArea.Height
                                ' Discount labels may run up to the Amt column, since these rows
                                ' show no qty.
                                LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, RightBoxArea1.Left, 15)
                                LeftBoxArea2 = New Rectangle(LeftBoxArea2.Left, LeftBoxArea.Top, LeftBoxArea2.Width, 15)
                                RightBoxArea = New Rectangle(RightBoxArea.Left, LeftBoxArea2.Top, RightBoxArea.Width, 15)
                                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, RightBoxArea.Top, RightBoxArea1.Width, 15)

                                Str = "Discount"
                                ' The percentage is added only when non-zero, for example
                                ' "Discount 10.00 %".
                                If itm_Sdisc_per <> 0 Then
                                    ' The "#0.00" pattern always shows two decimals, so a 5
                                    ' percent discount prints as 5.00 followed by " %".
                                    Str = Str & " " & Format(itm_Sdisc_per, "#0.00") & " %"
                                End If
                                e.Graphics.DrawString(Str, PrintFont_Line1, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)

                                ' The amount uses the configured Amt font, while the label uses
                                ' the description font, so the figure lines up with the item
                                ' amounts above.
                                e.Graphics.DrawString(Format(itm_Sdisc_amt, ModCommon_Variables.Format_AmtWithPaise), PrintFont_Line_Amt, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)
                            End If
                            ' This runs whether or not the row was printed; hiding discounts
                            ' changes only the layout, not the saved figure.
                            TA_sales = TA_sales + itm_Sdisc_amt

                        End If

                        ' Offer Dis uses the same layout as the discount row and stacks below it
                        ' when both are present.
                        If itm_Soffer_amt <> 0 Then

                            ' The same Print_ItemDiscount setting hides this row too; when it is
                            ' off, no space is taken.
                            If Sales_Print_Ini.Print_ItemDiscount Then
                                Column_Line_2 = LeftBoxArea.Top + LeftBoxArea.Height
                                LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, RightBoxArea1.Left, 15)
                                LeftBoxArea2 = New Rectangle(LeftBoxArea2.Left, LeftBoxArea.Top, LeftBoxArea2.Width, 15)
                                RightBoxArea = New Rectangle(RightBoxArea.Left, LeftBoxArea2.Top, RightBoxArea.Width, 15)
                                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, RightBoxArea.Top, RightBoxArea1.Width, 15)

                                Str = "Offer Dis"

                                e.Graphics.DrawString(Str, PrintFont_Line1, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)

                                e.Graphics.DrawString(Format(itm_Soffer_amt, ModCommon_Variables.Format_AmtWithPaise), PrintFont_Line_Amt, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)
                            End If

                            TA_sales = TA_sales + itm_Soffer_amt

                        End If

                        ' Exchange rows are printed whenever the amount is non-zero, without the
                        ' Print_ItemDiscount check. They never add to TA_sales or Tot_Saved_Amt.
                        If itm_exchange_amt <> 0 Then
                            ' The exchange row stacks under whichever row was drawn last for this
                            ' item: figures, Free Qty, Discount or Offer Dis.
                            Column_Line_2 = LeftBoxArea.Top + LeftBoxArea.Height
                            LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, RightBoxArea1.Left, 15)
                            LeftBoxArea2 = New Rectangle(LeftBoxArea2.Left, LeftBoxArea.Top, LeftBoxArea2.Width, 15)
                            RightBoxArea = New Rectangle(RightBoxArea.Left, LeftBoxArea2.Top, RightBoxArea.Width, 15)
                            RightBoxArea1 = New Rectangle(RightBoxArea1.Left, RightBoxArea.Top, RightBoxArea1.Width, 15)

                            ' The label is fixed. Only the amount comes from the line, printed in
                            ' the Amt column.
                            Str = "Exchange Dis"

                            e.Graphics.DrawString(Str, PrintFont_Line1, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)

                            e.Graphics.DrawString(Format(itm_exchange_amt, ModCommon_Variables.Format_AmtWithPaise), PrintFont_Line_Amt, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                        End If

                        ' The delivered row needs a non-blank Print_Delivery_Prefix and a
                        ' delivered quantity above zero. Pro_FreeQty is then reset to 0, so the
                        ' item is not also added to Remind_msg below. The "Delivered Product List"
                        ' therefore only receives items while the prefix is blank.
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Pro_FreeQty) > 0 Then
                            ' The delivered qty is formatted again with the item's decimals, and
                            ' the configured prefix is joined before it with one space; for
                            ' example a prefix "Qty" and 2 with 0 decimals give "Qty 2".
                            Str2 = Format(Pro_FreeQty, IIf(itm_Sno = 0, "#0", "#0." & New String("0"c, itm_Sno)))
                            Str2 = Sales_Print_Ini.Print_Delivery_Prefix & " " & Str2
                            Column_Line_2 = LeftBoxArea.Top + LeftBoxArea.Height
                            LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, RightBoxArea.Left, 15)
                            LeftBoxArea2 = New Rectangle(LeftBoxArea2.Left, LeftBoxArea.Top, LeftBoxArea2.Width, 15)
                            RightBoxArea = New Rectangle(RightBoxArea.Left, LeftBoxArea2.Top, RightBoxArea.Width, 15)
                            RightBoxArea1 = New Rectangle(RightBoxArea1.Left, RightBoxArea.Top, RightBoxArea1.Width, 15)
                            Str = "Delivered"
                            ' The label and the value print one point larger than their configured
                            ' fonts, in bold, so the Delivered row stands out from the item's
                            ' other sub-rows.
                            Draw_With_Temp_Font(e.Graphics, Str, New Font(PrintFont_Line1.Name, PrintFont_Line1.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                            Draw_With_Temp_Font(e.Graphics, Str2, New Font(PrintFont_Line_Qty.Name, PrintFont_Line_Qty.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, RightBoxArea, strFormat1)
                            Pro_FreeQty = 0
                        End If

                        If Val(Pro_FreeQty) > 0 Then
                            Str2 = Format(Val(Pro_FreeQty), IIf(itm_Sno = 0, "#0", "#0." & New String("0"c, itm_Sno)))
                            ' A line break goes in front of every record except the first, so
                            ' Split later yields exactly one element per record.
                            If Remind_msg <> String.Empty Then Remind_msg = Remind_msg & vbCrLf
                            ' Remind_msg record layout: name cut or padded to 18, rate right-set
                            ' to 7 (a longer rate is kept whole), qty right-set to 7, joined by
                            ' "-+-". No field may contain "-+-", because the record is split on it
                            ' later.
                            Remind_msg = Remind_msg & LSet(Mid(desc, 1, 18), 18) & "-+-" & Format(itm_Srate, ModCommon_Variables.Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Str2, 7)
                        End If

                        ' Offer record: itm_Cnt as Sno (5), the offer text cut to 20, and the
                        ' billed quantity.
                        If itm_Offer <> String.Empty Then
                            If Total_New_Bills <> String.Empty Then Total_New_Bills = Total_New_Bills & vbCrLf
                            ' The offer text is cut to 20 characters and the qty right-set to 7.
                            ' The Sno is itm_Cnt, the line's position among non-void lines, so the
                            ' offer numbers skip lines that carry no offer and return lines.
                            Total_New_Bills = Total_New_Bills & LSet(CStr(itm_Cnt), 5) & "-+-" & Mid(itm_Offer, 1, 20) & "-+-" & RSet(Format(itm_Qty, IIf(itm_Sno = 0, "#0", "#0." & New String("0"c, itm_Sno))), 7)
                        End If

                        ' An item goes on the pass list when item_is_remind is above 0 and the
                        ' billed qty exceeds item_remind_qty. With a remind qty of 5, a qty of 6
                        ' is listed and 5 is not.
                        If Val(itm_Remind) > 0 And Val(itm_RemindQty) < Val(itm_Qty) Then
                            ' Str2 is the billed qty, formatted again with the item's decimal
                            ' places for the pass record.
                            Str2 = Format(Val(itm_Qty), IIf(itm_Sno = 0, "#0", "#0." & New String("0"c, itm_Sno)))
                            ' Pass records follow the same line-break rule as the other lists, so
                            ' the first has no leading break.
                            If Total_Pass_Bills <> String.Empty Then Total_Pass_Bills = Total_Pass_Bills & vbCrLf
                            Total_Pass_Bills = Total_Pass_Bills & LSet(Mid(desc, 1, 18), 18) & "-+-" & RSet(Str2, 7) & "-+-" & Format(itm_NetAmt, ModCommon_Variables.Format_AmtWithPaise).PadLeft(7)
                            ' Sums the net amounts of the listed pass items; the result is
                            ' printed under the pass list.
                            Total_New_point_sales = Val(Total_New_point_sales) + Val(itm_NetAmt)
                        End If

                    Else
                        ' Return lines print the name chosen above, which is the master name when
                        ' the item was found, and never the Line2 id or the regional name.
                        desc = line_str
                        ' A negative qty keeps its minus sign, so -2 with 0 decimals gives "-2".
                        Str2 = Format(itm_Qty, IIf(itm_Sno = 0, "#0", "#0." & New String("0"c, itm_Sno)))
                        If Total_Return_Bills <> String.Empty Then Total_Return_Bills = Total_Return_Bills & vbCrLf
                        ' Return record: name (18), rate (7), qty (7), amount (8). Discount and
                        ' offer records that follow carry only a label and an amount.
                        Total_Return_Bills = Total_Return_Bills & LSet(Mid(desc, 1, 18), 18) & "-+-" & Format(itm_Srate, ModCommon_Variables.Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Str2, 7) & "-+-" & Format(itm_BasicAmt, ModCommon_Variables.Format_AmtWithPaise).PadLeft(8)
                        ' Discount and offer records are appended only when non-zero, each on its
                        ' own line directly after its return record.
                        If itm_Sdisc_amt <> 0 Then Total_Return_Bills = Total_Return_Bills & vbCrLf & "Discount" & "-+-" & Format(itm_Sdisc_amt, ModCommon_Variables.Format_AmtWithPaise).PadLeft(8)
                        If itm_Soffer_amt <> 0 Then Total_Return_Bills = Total_Return_Bills & vbCrLf & "Off Disc" & "-+-" & Format(itm_Soffer_amt, ModCommon_Variables.Format_AmtWithPaise).PadLeft(8)

                        ' bReturn sums only the basic amounts of return lines; their discounts are
                        ' listed but not added here.
                        bReturn = bReturn + itm_BasicAmt

                    End If

                    ' Both running totals include return lines as well as sale lines.
                    Tot_Sales_Amt = Tot_Sales_Amt + itm_BasicAmt
                    Tot_Saved_Amt = Tot_Saved_Amt + itm_Sdisc_amt + itm_Soffer_amt

                End If
            Next i

            ' Closes the item block at the bottom of the last box drawn, which may be a discount,
            ' free-qty or delivered sub-row. With no printable items the block ends at the bottom
            ' of the header row.
            RowArea = New Rectangle(RowArea.Left, RowArea.Top, RowArea.Width, RightBoxArea1.Top + RightBoxArea1.Height - RowArea.Top)
            ' The 3-unit gap separates the item block from what follows. The return branch below
            ' replaces it with a 2-unit gap.
            Column_Line_2 = RowArea.Top + RowArea.Height + 3

            ' The return section prints only when the summed basic amount of the return lines is
            ' non-zero. Return lines whose basic amounts sum to exactly 0 print nothing here.
            If bReturn <> 0 Then

                ' With returns present, "Sales :" shows bSales minus the summed basic amount of
                ' the return lines.
                Column_Line_2 = RowArea.Top + RowArea.Height + 2
                ' The Sales line and the Return total use a 67/33 split: the label is
                ' right-aligned in the left box and the amount right-aligned in the right box.
                LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.67, Column_Line_Height)
                RightBoxArea1 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.33, Column_Line_Height)
                Str = "Sales : "
                e.Graphics.DrawString(Str, PrintFont_Line1, System.Drawing.Brushes.Black, LeftBoxArea, strFormat1)
                ' Example: bSales 1000 and bReturn 150 print 850 here, while the Total line
                ' further down still shows bSales itself.
                Str = Format(bSales - bReturn, ModCommon_Variables.Format_AmtWithPaise)
                e.Graphics.DrawString(Str, PrintFont_Line_Amt, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)
                ' Together with the advance at the top of the loop, this leaves one blank row
                ' between the Sales line and the first return record.
                Column_Line_2 = Column_Line_2 + Column_Line_Height

                ' Each record built in the item loop becomes one printed row, in the order the
                ' lines appeared in Dv_Dtl.
                da = Split(Total_Return_Bills, vbCrLf)

                For i = 0 To UBound(da)
                    Column_Line_2 = Column_Line_2 + Column_Line_Height
                    ' Splitting on "-+-" gives four fields for a return record and two for a
                    ' Discount or Off Disc record.
                    da1 = Split(da(i), "-+-")

                    line_str = Trim(da1(0))
                    ' Discount and Off Disc records carry only a label and an amount.
                    If UBound(da1) >= 3 Then
                        ' The trimmed text fields are assigned back into Double variables, reusing
                        ' itm_Srate and itm_BasicAmt as scratch values for the current record.
                        itm_Srate = Trim(da1(1))
                        Str2 = Trim(da1(2))
                        itm_BasicAmt = Trim(da1(3))
                    Else
                        ' For a two-field record the amount is the last field.
                        itm_BasicAmt = Trim(da1(UBound(da1)))
                    End If

                    ' Return rows use a fixed 50/17/13/20 split and ignore the configured item
                    ' column positions.
                    LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.5, Column_Line_Height)
                    LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.17, Column_Line_Height)
                    RightBoxArea = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, LeftBoxArea2.Top, Page_Width * 0.13, Column_Line_Height)
                    RightBoxArea1 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width * 0.2, Column_Line_Height)
                    ' A four-field record prints name, rate, qty and amount. A record with fewer
                    ' fields, or one whose name reads DISCOUNT, prints only its name and amount.
                    If UBound(da1) >= 3 And Trim(line_str).ToUpper <> Trim("Discount").ToUpper Then
                        e.Graphics.DrawString(line_str, PrintFont_Line1, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                        e.Graphics.DrawString(Format(Val(itm_Srate), ModCommon_Variables.Format_AmtWithPaise), PrintFont_Line2, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat1)
                        ' The return qty is drawn with PrintFont_Line3, the font built for the MRP
                        ' column, not the qty font.
                        e.Graphics.DrawString(Str2, PrintFont_Line3, System.Drawing.Brushes.Black, RightBoxArea, strFormat1)
                        e.Graphics.DrawString(Format(Val(itm_BasicAmt), ModCommon_Variables.Format_AmtWithPaise), PrintFont_Line_Amt, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)
                    Else
                        Str = line_str
                        e.Graphics.DrawString(Str, PrintFont_Line1, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                        e.Graphics.DrawString(Format(Val(itm_BasicAmt), ModCommon_Variables.Format_AmtWithPaise), PrintFont_Line_Amt, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)
                    End If

                Next

                Column_Line_2 = Column_Line_2 + Column_Line_Height

                ' UBound(da) > 0 means two or more return records. A single return without
                ' discount records prints no "Return :" total.
                If UBound(da) > 0 Then
                    LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.67, Column_Line_Height)
                    RightBoxArea1 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.33, Column_Line_Height)
                    Str = "Return : "
                    e.Graphics.DrawString(Str, PrintFont_Line1, System.Drawing.Brushes.Black, LeftBoxArea, strFormat1)
                    ' The total shows bReturn, the sum of the return lines' basic amounts without
                    ' their discounts.
                    Str = Format(bReturn, ModCommon_Variables.Format_AmtWithPaise)
                    e.Graphics.DrawString(Str, PrintFont_Line_Amt, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)
                    Column_Line_2 = Column_Line_2 + Column_Line_Height
                End If

            End If


            ' Solid style replaces the dotted style the item loop sets from the second item on,
            ' before the rule under the item or return block.
            registrationPen1.DashStyle = Drawing2D.DashStyle.Solid
            e.Graphics.DrawLine(registrationPen1, Column_Line_1, Column_Line_2, Page_Width, Column_Line_2)

            Column_Line_Height = 15
            PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
            ' The footer mark names GST only when VAT details are printed.
            Str = "E & O.E., #Incl Gst"
            If Not Prop_Print_Vat_Details Then Str = "E & O.E."
            ' printFont is still the Verdana 8 bold set before the item loop, so the E & O.E. mark
            ' prints in that font.
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

            ' The total amounts reuse the x of the last amount box and are widened by 5 to the
            ' left; every charge line below keeps that column.
            RightBoxArea1 = New Rectangle(RightBoxArea1.Left - 5, Column_Line_2, RightBoxArea1.Width + 5, Column_Line_Height)

            ' Example: with the MRP-and-rate split at Page_Width 280 and no override, the last Amt
            ' box is x 217, width 64, so the totals column is x 212, width 69, and the labels fill
            ' 112 to 212. The column follows whichever section drew last: an item Amt box, a
            ' return row or the Return total line.
            Str = RSet(Format(bSales, ModCommon_Variables.Format_AmtWithPaise), 12)
            printFont = New Font(Font_Name, 8, FontStyle.Bold)

            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

            ' Labels go in a 100-unit box immediately left of the amount column.
            PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)

            ' Charge labels and figures use Arial 8 regular, while the Total figure above them is
            ' bold.
            printFont = New Font(Font_Name, 8, FontStyle.Regular)

            Str = "Total : "
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)


            ' Each charge, discount and round-off line appears only when non-zero. "#####.00"
            ' suppresses a leading zero, so 0.5 prints as ".50", and each figure is right-set to
            ' 10.
            If Val(bSrv) <> 0 Then
                ' Each shown line moves the cursor down one 15-unit row and rebuilds the amount
                ' box at the new y. Hidden lines take no space, so the list closes up.
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, Column_Line_2, RightBoxArea1.Width, Column_Line_Height)
                ' Example: 12.5 formats as 12.50 and is padded on the left to 10 characters, and
                ' right alignment in the box then places it.
                Str = RSet(Format(bSrv, "#####.00"), 10)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)

                Str = "(+) SrvChrg  :"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            End If

            If Val(bTCS) <> 0 Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, Column_Line_2, RightBoxArea1.Width, Column_Line_Height)
                Str = RSet(Format(bTCS, "#####.00"), 10)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)

                Str = "(+) TCS      :"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            End If


            If Val(bPacking) <> 0 Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, Column_Line_2, RightBoxArea1.Width, Column_Line_Height)
                Str = RSet(Format(bPacking, "#####.00"), 10)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)

                Str = "(+) Packing  :"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            End If

            If Val(bFreight) <> 0 Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, Column_Line_2, RightBoxArea1.Width, Column_Line_Height)
                Str = RSet(Format(bFreight, "#####.00"), 10)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)

                Str = "(+) Freight  :"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            End If

            ' Figures print without a sign of their own. Whether they add to or subtract from the
            ' total shows only in the (+) or (-) prefix of the label.
            If Val(bIDisc) <> 0 Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, Column_Line_2, RightBoxArea1.Width, Column_Line_Height)
                Str = RSet(Format(bIDisc, "#####.00"), 10)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)
                Str = "(-) Item Dis :"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            End If

            If Val(bIDisc2) <> 0 Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, Column_Line_2, RightBoxArea1.Width, Column_Line_Height)
                Str = RSet(Format(bIDisc2, "#####.00"), 10)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)
                Str = "(-) I.Off Dis:"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            End If


            ' bCDisc1Amt prints as Cash Dis and bCDisc2Amt below it as Offr Dis. Both also seeded
            ' TA_sales before the item loop.
            If Val(bCDisc1Amt) <> 0 Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, Column_Line_2, RightBoxArea1.Width, Column_Line_Height)
                Str = RSet(Format(bCDisc1Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)
                Str = "(-) Cash Dis :"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            End If
            If Val(bCDisc2Amt) <> 0 Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, Column_Line_2, RightBoxArea1.Width, Column_Line_Height)
                Str = RSet(Format(bCDisc2Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)
                Str = "(-) Offr Dis :"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            End If

            ' Exchange here is the bill-level amount from the header. The per-line exchange rows
            ' above are printed separately and never add to the saved figure.
            If Val(bExAmt) <> 0 Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, Column_Line_2, RightBoxArea1.Width, Column_Line_Height)
                Str = RSet(Format(bExAmt, "#####.00"), 10)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)
                Str = "(-) Exchange :"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            End If

            ' The redeemed loyalty discount comes from Bill_Redeem_Dis_amt in the bill header.
            If Val(bLoyaDis) <> 0 Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, Column_Line_2, RightBoxArea1.Width, Column_Line_Height)
                Str = RSet(Format(bLoyaDis, "#####.00"), 10)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)
                Str = "(-) Loya Dis :"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            End If
            ' Round Off has no prefix. A negative value prints with its own minus, so -0.5 gives
            ' -.50.
            If Val(bRoundOff) <> 0 Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                RightBoxArea1 = New Rectangle(RightBoxArea1.Left, Column_Line_2, RightBoxArea1.Width, Column_Line_Height)
                Str = RSet(Format(bRoundOff, "#####.00"), 10)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                PrintArea = New Rectangle(RightBoxArea1.Left - 100, Column_Line_2, 100, Column_Line_Height)
                Str = "Round Off:"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            End If

            ' The qty, weight and item-count block is drawn only when the bill's total qty is
            ' non-zero. Its qty label and value also need Print_Tot_Qty, while the item count
            ' always prints.
            If bTotQty <> 0 Then
                ' The qty block starts one row below the last totals line drawn, or below Total
                ' when no charge lines appeared.
                Column_Line_2 = Column_Line_2 + Column_Line_Height

                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.4, Column_Line_Height * 2)
                registrationPen1.Color = Color.Black
                registrationPen1.DashStyle = Drawing2D.DashStyle.Solid
                ' Total qty uses Max_Decimal places: with Max_Decimal 3, a total of 4.75 prints
                ' "4.750".
                Str2 = Format(bTotQty, IIf(Max_Decimal = 0, "#0", "#0." & New String("0"c, Max_Decimal)))
                Str = "Qty : "
                ' The block's left 40 percent is split 60/40 into label and value. At Page_Width
                ' 280 the label runs from 0 to 67 and the value from 67 to 112.
                LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.4 * 0.6, Column_Line_Height)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                Str = Str2
                LeftBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, Column_Line_2, Page_Width * 0.4 * 0.4, Column_Line_Height)
                ' The value font is set whether or not Print_Tot_Qty lets it print, so the Weight
                ' label below inherits Arial 10 bold, unlike the 8-point Qty label.
                printFont = New Font(Font_Name, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)

                ' The weight row prints whenever Print_Tot_Weight is set, including "0.000".
                If Sales_Print_Ini.Print_Tot_Weight Then
                    Str2 = Format(Tot_Weight, "#0.000")
                    Str = "Weight: "
                    ' The weight row sits below the qty row, which keeps its place even when
                    ' Print_Tot_Qty hides its text.
                    LeftBoxArea = New Rectangle(Column_Line_1, LeftBoxArea.Top + LeftBoxArea.Height, Page_Width * 0.4 * 0.6, Column_Line_Height)
                    ' With Print_Tot_Weight on but no weighed items, this still prints, showing
                    ' 0.000 as the value.
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                    Str = Str2
                    LeftBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.4 * 0.4, Column_Line_Height)
                    printFont = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                End If


                Str = "Items : "
                ' Items goes under the weight row when that was drawn, otherwise directly under
                ' the qty row.
                LeftBoxArea = New Rectangle(Column_Line_1, LeftBoxArea.Top + LeftBoxArea.Height, Page_Width * 0.4 * 0.6, Column_Line_Height)
                printFont = New Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                ' The Integer count is turned into text by assignment to Str, and printed in Arial
                ' 10 bold.
                Str = itm_Cnt
                LeftBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.4 * 0.4, Column_Line_Height)
                printFont = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)

            Else
                Column_Line_2 = Column_Line_2 + Column_Line_Height
            End If

            ' The net total box starts level with the qty block on the right 60% less a 5-unit
            ' gap, or one row below the last total line when that block is left out; at
            ' Page_Width 280 that is x 117, width 163. It is three rows high when a weight is
            ' shown and two otherwise.
            If Sales_Print_Ini.Print_Tot_Weight And Tot_Weight <> 0 Then
                PrintArea = New Rectangle(Page_Width - (Page_Width * 0.6) + 5, Column_Line_2, Page_Width * 0.6 - 5, Column_Line_Height * 3)
            Else
                PrintArea = New Rectangle(Page_Width - (Page_Width * 0.6) + 5, Column_Line_2, Page_Width * 0.6 - 5, Column_Line_Height * 2)
            End If

            registrationPen1.Color = Color.Black
            registrationPen1.DashStyle = Drawing2D.DashStyle.Solid
            ' The net total defaults to 12 bold; a configured size of 0 or less falls back to 12.
            printFont = New Font(Font_Name, 12, FontStyle.Bold)
            With Sales_Print_Ini
                ' Only the font can be overridden. The net total box keeps its computed position
                ' and size.
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    Font_Name_Line1 = .Print_Bill_Net_Amt(.FontName)
                    If Font_Name_Line1 = String.Empty Then Font_Name_Line1 = Font_Name
                    Font_Size_Line1 = Val(.Print_Bill_Net_Amt(.FontSize))
                    If Font_Size_Line1 <= 0 Then Font_Size_Line1 = 12
                    Font_Bold_Line1 = Val(.Print_Bill_Net_Amt(.FontBold)) <> 0
                    Font_Style_Line1 = FontStyle.Regular
                    If Font_Bold_Line1 Then Font_Style_Line1 = FontStyle.Bold
                    printFont = New Font(Font_Name_Line1, Font_Size_Line1, Font_Style_Line1)

                End If
            End With
            ' The net amount is right-set to 12 characters after the label, and the whole string
            ' is drawn right-aligned in the box.
            Str = "Total : " & RSet(Format(bNet, ModCommon_Variables.Format_AmtWithPaise), 12)
            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat1)
            ' Double rule 2 units apart above the net total and a single rule below, all full
            ' width.
            e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top, Page_Width, PrintArea.Top)
            e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top - 2, Page_Width, PrintArea.Top - 2)
            e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top + PrintArea.Height, Page_Width, PrintArea.Top + PrintArea.Height)
            ' The 10-unit gap separates the rule under the net total from the tender rows or the
            ' next section.
            Column_Line_2 = PrintArea.Top + PrintArea.Height + 10

            ' One row per payment: the tender description cut or padded to 13 plus ":", then the
            ' amount right-set to 10.
            If Sales_Print_Ini.Print_Tender_Dtl Then
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)

                registrationPen1.Color = Color.LightGray
                registrationPen1.Color = Color.Black
                ' The tender rows and the Tender and Balance rows all use Arial 10 bold.
                printFont = New Font(Font_Name, 10, FontStyle.Bold)
                For i = 0 To Dv_Paym.Count - 1
                    ' Find matches Dv_Tender's Sort key, so the view must be sorted by tender code
                    ' for the payment's description to be found.
                    bqpos = Dv_Tender.Find(Dv_Paym.Item(i)("Bill_Paym_TenderCode").ToString)

                    LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.3, Column_Line_Height)
                    ' Every payment's tender code has to be present in Dv_Tender. A -1 from Find
                    ' makes Item throw, and the catch then ends the page at this row.
                    Str = LSet(Mid(Dv_Tender.Item(bqpos)("Description").ToString, 1, 13), 13) & ":"
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                    LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.3, Column_Line_Height)
                    ' Bill_Paym_Amount is read through Val and right-set to 10, then drawn
                    ' left-aligned in a 30 percent box beside the description.
                    Str = RSet(Format(Val(Dv_Paym.Item(i)("Bill_Paym_Amount").ToString), ModCommon_Variables.Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat)

                    ' Each payment row follows the previous one directly, one row height below it.
                    Column_Line_2 = LeftBoxArea.Top + LeftBoxArea.Height
                Next


                RowArea = New Rectangle(PrintArea.Left, PrintArea.Top + PrintArea.Height, Page_Width, LeftBoxArea.Top - PrintArea.Top)


                ' Tender and balance rows appear only when change was given.
                If Val(bChange) <> 0 Then


                    PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                    ' At Page_Width 280 the amount box is x 196, width 84, and the label box runs
                    ' from 96 to 196.
                    LeftBoxArea = New Rectangle(Page_Width - (Page_Width * 0.3), Column_Line_2, Page_Width * 0.3, Column_Line_Height)
                    Str = RSet(Format(bTender, ModCommon_Variables.Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat1)

                    LeftBoxArea2 = New Rectangle(LeftBoxArea.Left - 100, LeftBoxArea.Top, 100, Column_Line_Height)
                    Str = "Tender :"
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat1)

                    Column_Line_2 = Column_Line_2 + Column_Line_Height
                    PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                    LeftBoxArea = New Rectangle(Page_Width - (Page_Width * 0.3), Column_Line_2, Page_Width * 0.3, Column_Line_Height)
                    Str = RSet(Format(bChange, ModCommon_Variables.Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat1)

                    LeftBoxArea2 = New Rectangle(LeftBoxArea.Left - 100, LeftBoxArea.Top, 100, Column_Line_Height)
                    Str = "Balance :"
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat1)

                    Column_Line_2 = LeftBoxArea.Top + LeftBoxArea.Height
                End If

                RowArea = New Rectangle(RowArea.Left, RowArea.Top + RowArea.Height, Page_Width, Column_Line_2 - (RowArea.Top + RowArea.Height))
            End If
            'tax details
            If Prop_Print_Tax_Summary = 1 Then
                ' The tax summary needs Prop_Print_Tax_Summary equal to 1 and at least one
                ' Dv_TaxSum row.
                If Dv_TaxSum.Count > 0 Then
                    ' The tax summary starts after a one-row gap.
                    Column_Line_2 = Column_Line_2 + Column_Line_Height
                    PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                    ' The tax columns use .15+.27+.17+.17+.17 of the width, 93% in all, so the row
                    ' ends short of the right edge.
                    LeftBoxArea = New Rectangle(0, Column_Line_2, Page_Width * 0.15, Column_Line_Height)
                    ' At Page_Width 280 the tax columns are Tax% 0 to 42, Amt 42 to 118, Gst 118
                    ' to 166, SGst 166 to 214 and CGst 214 to 262.
                    RightBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, Column_Line_2, Page_Width * 0.27, Column_Line_Height)
                    LeftBoxArea2 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, Column_Line_2, Page_Width * 0.17, Column_Line_Height)
                    LeftBoxArea3 = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, Column_Line_2, Page_Width * 0.17, Column_Line_Height)
                    RightBoxArea1 = New Rectangle(LeftBoxArea3.Left + LeftBoxArea3.Width, Column_Line_2, Page_Width * 0.17, Column_Line_Height)

                    printFont = New Font(Font_Name, 8, FontStyle.Bold)

                    ' The headings are right-aligned to sit over the right-aligned figures. The
                    ' Gst column shows each rate's Bill_Vat_Amt.
                    e.Graphics.DrawString("Tax%", printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat1)
                    e.Graphics.DrawString("Amt", printFont, System.Drawing.Brushes.Black, RightBoxArea, strFormat1)
                    e.Graphics.DrawString("Gst", printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat1)
                    e.Graphics.DrawString("SGst", printFont, System.Drawing.Brushes.Black, LeftBoxArea3, strFormat1)
                    e.Graphics.DrawString("CGst", printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)
                    ' Only the heading row gets a grey frame; the rate rows below it are unframed.
                    e.Graphics.DrawRectangle(Pens.Gray, PrintArea)

                    ' The rate rows use Arial 8 regular, after the bold headings.
                    printFont = New Font(Font_Name, 8, FontStyle.Regular)
                    Column_Line_2 = Column_Line_2 + Column_Line_Height

                    For i = 0 To Dv_TaxSum.Count - 1
                        LeftBoxArea = New Rectangle(0, Column_Line_2, Page_Width * 0.15, Column_Line_Height)
                        ' PrintArea still spans the full width here, so PrintArea.Width and
                        ' Page_Width give the same column widths.
                        RightBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, Column_Line_2, PrintArea.Width * 0.27, Column_Line_Height)
                        LeftBoxArea2 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, Column_Line_2, PrintArea.Width * 0.17, Column_Line_Height)
                        LeftBoxArea3 = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, Column_Line_2, Page_Width * 0.17, Column_Line_Height)
                        RightBoxArea1 = New Rectangle(LeftBoxArea3.Left + LeftBoxArea3.Width, Column_Line_2, Page_Width * 0.17, Column_Line_Height)

                        ' Each Dv_TaxSum row is one tax rate, printed with two decimals, so 5
                        ' shows as 5.00.
                        Str = Format(Val(Dv_TaxSum.Item(i)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat1)
                        ' Taxable amount is net minus TCS, packing, freight, GST and all three
                        ' cess amounts. Example: net 1180 with GST 180 and nothing else gives
                        ' 1000.
                        Str = Format(Val(Dv_TaxSum.Item(i)("Bill_Net_Amt") & "") - Val(Dv_TaxSum.Item(i)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum.Item(i)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum.Item(i)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum.Item(i)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum.Item(i)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum.Item(i)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum.Item(i)("Bill_OthCess_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)

                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea, strFormat1)


                        ' Bill_Vat_Amt goes under Gst, with bill_sgst_amt and bill_cgst_amt beside
                        ' it in the SGst and CGst columns.
                        Str = Format(Val(Dv_TaxSum.Item(i)("Bill_Vat_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat1)
                        Str = Format(Val(Dv_TaxSum.Item(i)("bill_sgst_amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea3, strFormat1)
                        Str = Format(Val(Dv_TaxSum.Item(i)("bill_cgst_amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)

                        ' The cursor moves one row after each rate row, and one more after its
                        ' cess row when there is one.
                        Column_Line_2 = Column_Line_2 + Column_Line_Height
                        ' A cess row follows only rates that have cess. Addl cess is shown in that
                        ' same row and only when the cess amount itself is non-zero.
                        If Val(Dv_TaxSum.Item(i)("Bill_Cess_Amt") & "") <> 0 Then
                            LeftBoxArea = New Rectangle(0, Column_Line_2, Page_Width * 0.15, Column_Line_Height)
                            RightBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, Column_Line_2, PrintArea.Width * 0.27, Column_Line_Height)
                            LeftBoxArea2 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, Column_Line_2, PrintArea.Width * 0.17, Column_Line_Height)
                            LeftBoxArea3 = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, Column_Line_2, Page_Width * 0.17, Column_Line_Height)
                            RightBoxArea1 = New Rectangle(LeftBoxArea3.Left + LeftBoxArea3.Width, Column_Line_2, Page_Width * 0.17, Column_Line_Height)
                            ' The cess label and rate share the narrow Tax% column, for example "+
                            ' Cess 1.00".
                            Str = "+ Cess "
                            Str = Str & Format(Val(Dv_TaxSum.Item(i)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat1)
                            ' The cess amount goes in the Gst column, leaving the Amt column empty
                            ' on this row.
                            Str = Format(Val(Dv_TaxSum.Item(i)("Bill_Cess_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)

                            e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat1)

                            ' The Addl Cess label and amount use the SGst and CGst columns of the
                            ' same cess row.
                            If Val(Dv_TaxSum.Item(i)("Bill_AddlCess_Amt") & "") <> 0 Then
                                Str = "Addl Cess"
                                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea3, strFormat1)
                                Str = Format(Val(Dv_TaxSum.Item(i)("Bill_AddlCess_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)
                            End If
                            Column_Line_2 = Column_Line_2 + Column_Line_Height
                        End If

                    Next i
                End If
            End If
            ' Setting TA_sales to 0 when the saved-amount option is off also skips the line, since
            ' only a positive amount prints.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then TA_sales = 0
            If Val(TA_sales) > 0 Then

                Column_Line_2 = Column_Line_2 + Column_Line_Height
                Str = "You have Saved "
                ' The label takes the left 40 percent of the width inside a grey frame.
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.4, Column_Line_Height)
                printFont = New Font(Font_Name, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, PrintArea)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

                Str = Format(TA_sales, ModCommon_Variables.Format_AmtWithPaise)
                ' The saved amount takes the remaining 60% of the width, beside the 40% label box.
                PrintArea = New Rectangle(PrintArea.Left + PrintArea.Width, Column_Line_2, Page_Width - PrintArea.Width, Column_Line_Height)
                ' The saved figure is Arial 12 bold, left-aligned in its own grey-framed box.
                printFont = New Font(Font_Name, 12, FontStyle.Bold)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)
                e.Graphics.DrawRectangle(Pens.Gray, PrintArea)
                Column_Line_2 = Column_Line_2 + Column_Line_Height

            End If

            ' Arial 8 regular replaces the font of the saved figure whether or not that line was
            ' drawn.
            printFont = New Font(Font_Name, 8, FontStyle.Regular)
            ' The customer block needs at least one Dv_Cust row; the address, place and phone
            ' lines each also need their print option and a non-blank value.
            If Dv_Cust.Count > 0 Then
                ' The customer block starts after a one-row gap.
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                Str = ""
                ' A blank Cust_Id still takes its row, because the cursor moves after the empty
                ' string is drawn.
                If Dv_Cust.Item(0)("Cust_Id").ToString <> String.Empty Then Str = "Cust ID : " & Mid(Dv_Cust.Item(0)("Cust_Id").ToString, 1, Page_Width)
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                printFont = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

                ' The name row is skipped without taking space when Cust_Name is blank. It prints
                ' in the same 8-point bold as the id.
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                If Dv_Cust.Item(0)("Cust_Name").ToString <> String.Empty Then
                    Str = Mid(Dv_Cust.Item(0)("Cust_Name").ToString, 1, Page_Width)
                    PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

                    Column_Line_2 = Column_Line_2 + Column_Line_Height
                End If

                ' Address and contact rows return to Arial 8 regular.
                printFont = New Font(Font_Name, 8, FontStyle.Regular)

                If Sales_Print_Ini.Print_Cust_Address1 Then
                    If Dv_Cust.Item(0)("Cust_Address_1").ToString <> String.Empty Then
                        Str = Mid(Dv_Cust.Item(0)("Cust_Address_1").ToString, 1, Page_Width)
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

                        Column_Line_2 = Column_Line_2 + Column_Line_Height
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Address2 Then
                    If Dv_Cust.Item(0)("Cust_Address_2").ToString <> String.Empty Then
                        Str = Mid(Dv_Cust.Item(0)("Cust_Address_2").ToString, 1, Page_Width)
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

                        Column_Line_2 = Column_Line_2 + Column_Line_Height
                    End If
                End If

                ' Print_Cust_PlaceCity controls two rows, Cust_Address_3 and then Cust_Place, each
                ' shown only when non-blank.
                If Sales_Print_Ini.Print_Cust_PlaceCity Then
                    If Dv_Cust.Item(0)("Cust_Address_3").ToString <> String.Empty Then
                        Str = Mid(Dv_Cust.Item(0)("Cust_Address_3").ToString, 1, Page_Width)
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

                        Column_Line_2 = Column_Line_2 + Column_Line_Height
                    End If

                    ' Cust_Place gets its own row below Cust_Address_3; the two are not joined.
                    If Dv_Cust.Item(0)("Cust_Place").ToString <> String.Empty Then
                        Str = Mid(Dv_Cust.Item(0)("Cust_Place").ToString, 1, Page_Width)
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

                        Column_Line_2 = Column_Line_2 + Column_Line_Height
                    End If
                End If

                ' Print_Cust_Phone prints Cust_Mobile, on its own row.
                If Sales_Print_Ini.Print_Cust_Phone Then
                    If Dv_Cust.Item(0)("Cust_Mobile").ToString <> String.Empty Then
                        Str = Mid(Dv_Cust.Item(0)("Cust_Mobile").ToString, 1, Page_Width)
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

                        Column_Line_2 = Column_Line_2 + Column_Line_Height
                    End If
                End If

                ' Outstanding and due lines each need their option on, a row present and a
                ' non-zero amount.
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    If Val(Dv_CustOut_Pend.Item(0)("out_Amt").ToString & "") <> 0 Then
                        Str = "Outstanding : " & Format(Val(Dv_CustOut_Pend.Item(0)("out_Amt").ToString & ""), ModCommon_Variables.Format_AmtWithPaise)
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                        ' The outstanding amount is drawn with an inline Arial 10 bold font,
                        ' leaving printFont unchanged for the rows that follow.
                        e.Graphics.DrawString(Str, New Font(Font_Name, 10, FontStyle.Bold), System.Drawing.Brushes.Black, PrintArea, strFormat)
                        Column_Line_2 = Column_Line_2 + Column_Line_Height
                    End If
                End If
                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend.Item(0)("due_Amt").ToString & "") <> 0 Then
                        Str = "Due Pending : " & Format(Val(Dv_CustDue_Pend.Item(0)("due_Amt").ToString & ""), ModCommon_Variables.Format_AmtWithPaise)
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                        e.Graphics.DrawString(Str, New Font(Font_Name, 10, FontStyle.Bold), System.Drawing.Brushes.Black, PrintArea, strFormat)
                        Column_Line_2 = Column_Line_2 + Column_Line_Height
                    End If
                End If

                ' The loyalty block needs the print-loyalty config set to 1 and at least one
                ' loyalty head or detail row.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    Column_Line_2 = Column_Line_2 + Column_Line_Height
                    PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                    PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height * 2)
                    ' LeftBoxArea is the first 40 percent column of the loyalty heading row, and
                    ' its bottom edge places the values row.
                    LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.4, Column_Line_Height)
                    ' With the opening option there are three columns (opening .4, earned .3,
                    ' closing .3); otherwise there is a single "Total Points" column.
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Str = "Points Opening"
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                        LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.3, Column_Line_Height)
                        Str = "Earned"
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat)
                        RightBoxArea = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, LeftBoxArea2.Top, Page_Width * 0.3, Column_Line_Height)
                        Str = "Closing"
                    Else
                        RightBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.4, Column_Line_Height)
                        Str = "Total Points"
                    End If

                    ' This draws Closing in the third column, or Total Points in the only column.
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea, strFormat)

                    ' The values go one row below the headings.
                    Column_Line_2 = LeftBoxArea.Top + LeftBoxArea.Height
                    LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.4, Column_Line_Height)
                    printFont = New Font(Font_Name, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Str = String.Empty
                        ' The numeric points are converted to text on assignment to Str, so Val
                        ' can read them back for the checks below.
                        If Dv_Loyprg_Head.Count > 0 Then Str = Val(Dv_Loyprg_Head.Item(0)("loyprg_points"))
                        ' Opening points are the current points less the points earned on this
                        ' bill, computed only when the current points are non-zero. Example: 150
                        ' current and 20 earned print an opening of 130.
                        If Dv_Loyprg_Dtl.Count > 0 And Val(Str) <> 0 Then Str = Val(Str) - Val(Dv_Loyprg_Dtl.Item(0)("loyprg_points"))
                        ' Zero point values print blank instead of "0".
                        If Val(Str) = 0 Then Str = String.Empty
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                        LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.3, Column_Line_Height)
                        Str = String.Empty
                        ' Earned points come from the first Dv_Loyprg_Dtl row.
                        If Dv_Loyprg_Dtl.Count > 0 Then Str = Val(Dv_Loyprg_Dtl.Item(0)("loyprg_points"))
                        If Val(Str) = 0 Then Str = String.Empty
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat)
                        RightBoxArea = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, LeftBoxArea2.Top, Page_Width * 0.3, Column_Line_Height)

                    Else
                        RightBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.4, Column_Line_Height)
                    End If
                    Str = String.Empty
                    ' The closing or total points column always shows the loyalty head's current
                    ' points.
                    If Dv_Loyprg_Head.Count > 0 Then Str = Val(Dv_Loyprg_Head.Item(0)("loyprg_points"))
                    If Val(Str) = 0 Then Str = String.Empty
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea, strFormat)
                    ' After the values row the font returns to Arial 8 regular and the cursor
                    ' moves below it.
                    printFont = New Font(Font_Name, 8, FontStyle.Regular)
                    Column_Line_2 = LeftBoxArea.Top + LeftBoxArea.Height
                End If
            End If

            ' Offer list columns: Sno 40 units, offer text 70% of the rest, and BillQty after
            ' that.
            If Total_New_Bills <> String.Empty Then

                ' The offer list starts 10 units below the previous section.
                Column_Line_2 = Column_Line_2 + 10
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                registrationPen1.Color = Color.Gray
                ' Only the title row is framed here, in grey.
                e.Graphics.DrawRectangle(registrationPen1, PrintArea)
                printFont = New Font(Font_Name, 10, FontStyle.Bold)
                Str = "Customer Offers"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)
                Column_Line_2 = PrintArea.Top + PrintArea.Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                registrationPen1.Color = Color.LightGray
                ' registrationPen1.Brush follows the pen's colour, so setting LightGray first
                ' fills a light grey header band. The pen then turns grey again to frame it.
                e.Graphics.FillRectangle(registrationPen1.Brush, PrintArea)

                registrationPen1.Color = Color.Gray
                e.Graphics.DrawRectangle(registrationPen1, PrintArea)
                LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, 40, Column_Line_Height)
                ' At Page_Width 280: Sno runs from 0 to 40, the offer text from 40 to 208 (240 *
                ' 0.7 = 168), and BillQty from 208 to 280.
                RightBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, (Page_Width - 40) * 0.7, Column_Line_Height)
                LeftBoxArea2 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width - LeftBoxArea.Width - RightBoxArea.Width, Column_Line_Height)
                Str = "Sno."
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                Str = "Customer Offer List"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea, strFormat)
                Str = "BillQty"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat)
                printFont = New Font(Font_Name, 8, FontStyle.Regular)
                ' Each offer record becomes one row, with the fields Sno, offer text and qty.
                da = Split(Total_New_Bills, vbCrLf)

                For i = 0 To UBound(da)
                    Column_Line_2 = Column_Line_2 + Column_Line_Height
                    da1 = Split(da(i), "-+-")

                    line_str = Trim(da1(0))
                    Str2 = Trim(da1(1))
                    Str = Trim(da1(2))

                    LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, 40, Column_Line_Height)
                    RightBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, (Page_Width - 40) * 0.7, Column_Line_Height)
                    LeftBoxArea2 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width - LeftBoxArea.Width - RightBoxArea.Width, Column_Line_Height)

                    e.Graphics.DrawString(line_str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                    e.Graphics.DrawString(Str2, printFont, System.Drawing.Brushes.Black, RightBoxArea, strFormat)
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat)

                Next
                ' The frame runs from the column header row to the last offer row.
                PrintArea = New Rectangle(Column_Line_1, PrintArea.Top, Page_Width, RightBoxArea.Top + RightBoxArea.Height - PrintArea.Top)
                e.Graphics.DrawRectangle(registrationPen1, PrintArea)


                ' The cursor continues below the framed list.
                Column_Line_2 = PrintArea.Top + PrintArea.Height

            End If

            If Dv_Deliv.Count > 0 Then

                ' The delivery block needs a delivery row plus at least one of: crates, delivered
                ' items, a delivery boy or remarks.
                If Dv_Crate.Count > 0 Or Remind_msg <> String.Empty Or Val(Dv_Deliv.Item(0)("Deliv_By").ToString) > 0 Or Dv_Deliv.Item(0)("deliv_remarks").ToString <> String.Empty Then

                    ' The delivery block starts after a one-row gap.
                    Column_Line_2 = Column_Line_2 + Column_Line_Height

                    PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                    registrationPen1.Color = Color.Gray
                    printFont = New Font(Font_Name, 10, FontStyle.Bold)
                    ' The Home Delivery Bill title is drawn without a frame, in Arial 10 bold.
                    Str = "Home Delivery Bill"
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)
                    Column_Line_2 = PrintArea.Top + PrintArea.Height
                    printFont = New Font(Font_Name, 8, FontStyle.Regular)
                    ' The delivered product list prints only when Remind_msg holds at least one
                    ' record.
                    If Remind_msg <> String.Empty Then
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                        registrationPen1.Color = Color.Gray
                        printFont = New Font(Font_Name, 10, FontStyle.Bold)
                        Str = "Delivered Product List"
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)

                        Column_Line_2 = PrintArea.Top + PrintArea.Height
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)

                        registrationPen1.Color = Color.Black
                        e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top, Page_Width, PrintArea.Top)
                        registrationPen1.DashStyle = Drawing2D.DashStyle.Solid
                        e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top + PrintArea.Height, Page_Width, PrintArea.Top + PrintArea.Height)
                        ' The product list uses the same 50/17/13 columns as the return list, with
                        ' no amount column.
                        LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.5, Column_Line_Height)
                        LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.17, Column_Line_Height)
                        RightBoxArea = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, LeftBoxArea2.Top, Page_Width * 0.13, Column_Line_Height)
                        Str = "Product"
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                        Str = "Rate"
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat1)
                        Str = "Qty"
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea, strFormat1)

                        printFont = New Font(Font_Name, 8, FontStyle.Regular)

                        ' Each delivered record gives a name, a rate and a qty.
                        da = Split(Remind_msg, vbCrLf)

                        For i = 0 To UBound(da)
                            Column_Line_2 = Column_Line_2 + Column_Line_Height
                            da1 = Split(da(i), "-+-")

                            line_str = Trim(da1(0))
                            ' The rate text is assigned back into itm_Srate, then reformatted
                            ' through Val for printing.
                            itm_Srate = Trim(da1(1))
                            Str2 = Trim(da1(2))

                            LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.5, Column_Line_Height)
                            LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.17, Column_Line_Height)
                            RightBoxArea = New Rectangle(LeftBoxArea2.Left + LeftBoxArea2.Width, LeftBoxArea2.Top, Page_Width * 0.13, Column_Line_Height)

                            e.Graphics.DrawString(line_str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                            e.Graphics.DrawString(Format(Val(itm_Srate), ModCommon_Variables.Format_AmtWithPaise), printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat1)
                            e.Graphics.DrawString(Str2, printFont, System.Drawing.Brushes.Black, RightBoxArea, strFormat1)
                        Next
                        PrintArea = New Rectangle(Column_Line_1, PrintArea.Top, Page_Width, RightBoxArea.Top + RightBoxArea.Height - PrintArea.Top)
                        ' A rule closes the list under its last row.
                        e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top + PrintArea.Height, Page_Width, PrintArea.Top + PrintArea.Height)
                    End If

                    If Val(Dv_Deliv.Item(0)("Deliv_By").ToString) > 0 Then
                        ' PrintArea is either the product list or the title row, so the delivery
                        ' boy row sits directly below whichever was drawn last.
                        Column_Line_2 = PrintArea.Top + PrintArea.Height
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                        registrationPen1.Color = Color.Black
                        e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top + PrintArea.Height, Page_Width, PrintArea.Top + PrintArea.Height)

                        ' The label column is a fixed 78 units wide, and the value fills the rest
                        ' of the width.
                        LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, 78, Column_Line_Height)
                        LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width - LeftBoxArea.Width, Column_Line_Height)

                        ' Dv_DelivBoy must be sorted by delivery-boy id for Find to match.
                        bqpos = Dv_DelivBoy.Find(Val(Dv_Deliv.Item(0)("Deliv_By").ToString))
                        Str = "Deliv Boy"

                        printFont = New Font(Font_Name, 10, FontStyle.Bold)
                        registrationPen1.Color = Color.Gray
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)

                        ' The delivery boy has to exist in Dv_DelivBoy; otherwise bqpos is -1,
                        ' Item throws and the catch ends the page. The name is cut or padded to 20
                        ' characters.
                        Str = LSet(Dv_DelivBoy.Item(bqpos)("DelBoy_Name").ToString & "", 20)
                        printFont = New Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat)
                        printFont = New Font(Font_Name, 8, FontStyle.Regular)
                    End If

                    ' The remarks print on their own row below the delivery boy row, or below the
                    ' list or title when there is no delivery boy.
                    If Dv_Deliv.Item(0)("deliv_remarks").ToString <> String.Empty Then
                        Column_Line_2 = PrintArea.Top + PrintArea.Height
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                        registrationPen1.Color = Color.Gray
                        e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top + PrintArea.Height, Page_Width, PrintArea.Top + PrintArea.Height)
                        LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, 78, Column_Line_Height)
                        LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width - LeftBoxArea.Width, Column_Line_Height)
                        Str = "Deliv Rem"

                        printFont = New Font(Font_Name, 10, FontStyle.Bold)
                        registrationPen1.Color = Color.Gray
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)

                        ' Only the first 20 characters of the remarks print, in Arial 12 bold.
                        Str = LSet(Dv_Deliv.Item(0)("deliv_remarks").ToString, 20)
                        printFont = New Font(Font_Name, 12, FontStyle.Bold)
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat)
                        printFont = New Font(Font_Name, 8, FontStyle.Regular)
                    End If

                    ' Crates print on a framed row below the previous delivery row.
                    If Dv_Crate.Count > 0 Then
                        Column_Line_2 = PrintArea.Top + PrintArea.Height
                        PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                        registrationPen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(registrationPen1, PrintArea)
                        LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, 60, Column_Line_Height)
                        LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width - LeftBoxArea.Width, Column_Line_Height)
                        Str = "Crate"
                        printFont = New Font(Font_Name, 10, FontStyle.Bold)
                        registrationPen1.Color = Color.Gray
                        ' The crate label box gets its own grey frame inside the framed row.
                        e.Graphics.DrawRectangle(registrationPen1, LeftBoxArea)
                        e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                        Str = ""
                        ' Crate ids are joined by commas without spaces.
                        For i = 0 To Dv_Crate.Count - 1
                            If Str <> "" Then Str = Str & ","
                            ' Each Crate_Id is appended as text, in the order of the Dv_Crate
                            ' rows.
                            Str = Str & Dv_Crate.Item(i)("Crate_Id")
                        Next
                        printFont = New Font(Font_Name, 8, FontStyle.Bold)
                        ' The crate ids are drawn in an inline Arial 10 bold font.
                        e.Graphics.DrawString(Str, New Font(printFont.Name, 10, FontStyle.Bold), System.Drawing.Brushes.Black, LeftBoxArea2, strFormat)
                        printFont = New Font(Font_Name, 8, FontStyle.Regular)
                    End If
                    ' The cursor moves below the last delivery row drawn.
                    Column_Line_2 = PrintArea.Top + PrintArea.Height
                End If
            End If


            If Dv_Note.Count > 0 Then

                ' The note comes only from the first Dv_Note row, and only when its text is
                ' non-blank.
                If Dv_Note.Item(0)("Bill_Note").ToString <> String.Empty Then

                    Column_Line_2 = Column_Line_2 + 10
                    ' The note takes a two-row area, with a 78-unit label column and the text
                    ' beside it.
                    PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height * 2)
                    registrationPen1.Color = Color.Gray
                    LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, 78, Column_Line_Height * 2)
                    LeftBoxArea2 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width - LeftBoxArea.Width, Column_Line_Height * 2)
                    Str = "Note"


                    printFont = New Font(Font_Name, 10, FontStyle.Bold)
                    registrationPen1.Color = Color.Gray
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)

                    ' Only the first 20 characters of the note print, at 16 point bold.
                    Str = LSet(Dv_Note.Item(0)("Bill_Note").ToString, 20)
                    printFont = New Font(Font_Name, 16, FontStyle.Bold)
                    e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea2, strFormat)
                    printFont = New Font(Font_Name, 8, FontStyle.Regular)

                    ' The cursor continues below the two-row note area.
                    Column_Line_2 = PrintArea.Top + PrintArea.Height
                End If
            End If

            If Total_Pass_Bills <> String.Empty Then

                ' The pass list starts after a one-row gap.
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                registrationPen1.Color = Color.Gray
                printFont = New Font(Font_Name, 10, FontStyle.Bold)
                Str = "Pass Item List"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat)
                Column_Line_2 = PrintArea.Top + PrintArea.Height

                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                registrationPen1.Color = Color.LightGray

                registrationPen1.Color = Color.Black
                e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top, Page_Width, PrintArea.Top)
                registrationPen1.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top + PrintArea.Height, Page_Width, PrintArea.Top + PrintArea.Height)

                ' Pass columns are product 50 percent, qty 13 percent and Amt 20 percent, so at
                ' Page_Width 280 they run 0 to 140, 140 to 176 and 176 to 232.
                LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.5, Column_Line_Height)
                RightBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.13, Column_Line_Height)
                RightBoxArea1 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width * 0.2, Column_Line_Height)
                Str = "Product"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                Str = "Qty"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea, strFormat1)
                Str = "Amt"
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)


                printFont = New Font(Font_Name, 8, FontStyle.Regular)
                da = Split(Total_Pass_Bills, vbCrLf)

                For i = 0 To UBound(da)
                    Column_Line_2 = Column_Line_2 + Column_Line_Height
                    da1 = Split(da(i), "-+-")

                    line_str = Trim(da1(0))
                    ' The fields are name, qty and net amount.
                    Str2 = Trim(da1(1))
                    ' The third field of a pass record is the line's net amount, printed in the
                    ' Amt column.
                    itm_Srate = Trim(da1(2))

                    LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.5, Column_Line_Height)
                    RightBoxArea = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.13, Column_Line_Height)
                    RightBoxArea1 = New Rectangle(RightBoxArea.Left + RightBoxArea.Width, RightBoxArea.Top, Page_Width * 0.2, Column_Line_Height)

                    e.Graphics.DrawString(line_str, printFont, System.Drawing.Brushes.Black, LeftBoxArea, strFormat)
                    e.Graphics.DrawString(Format(Val(itm_Srate), ModCommon_Variables.Format_AmtWithPaise), printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)
                    e.Graphics.DrawString(Str2, printFont, System.Drawing.Brushes.Black, RightBoxArea, strFormat1)
                Next
                PrintArea = New Rectangle(Column_Line_1, PrintArea.Top, Page_Width, RightBoxArea.Top + RightBoxArea.Height - PrintArea.Top)
                e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top + PrintArea.Height, Page_Width, PrintArea.Top + PrintArea.Height)
                ' The total row starts where the list ends.
                Column_Line_2 = PrintArea.Top + PrintArea.Height

                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                registrationPen1.Color = Color.Gray
                e.Graphics.DrawLine(registrationPen1, Column_Line_1, PrintArea.Top + PrintArea.Height, Page_Width, PrintArea.Top + PrintArea.Height)
                LeftBoxArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width * 0.5, Column_Line_Height)
                ' The total sits in a box from 50 to 83 percent of the width, right-aligned, with
                ' no label.
                RightBoxArea1 = New Rectangle(LeftBoxArea.Left + LeftBoxArea.Width, LeftBoxArea.Top, Page_Width * 0.33, Column_Line_Height)
                ' The pass-list total, the running sum of the listed net amounts.
                Str = RSet(Format(Total_New_point_sales, ModCommon_Variables.Format_AmtWithPaise), 10)
                printFont = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, RightBoxArea1, strFormat1)
                printFont = New Font(Font_Name, 8, FontStyle.Regular)

            End If


            ' The messages print in Arial 8 bold.
            printFont = New Font(Font_Name, 8, FontStyle.Bold)
            Column_Line_Height = 15
            ' Each of the 20 messages takes one centred 15-unit row; blank messages take no space.
            If Sales_Print_Ini.Message_1 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_2 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_3 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_4 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_5 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_6 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_7 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_8 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_9 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_10 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_11 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_12 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_13 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_14 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_15 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_16 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_17 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_18 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_19 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If
            If Sales_Print_Ini.Message_20 <> "" Then
                Column_Line_2 = Column_Line_2 + Column_Line_Height
                PrintArea = New Rectangle(Column_Line_1, Column_Line_2, Page_Width, Column_Line_Height)
                Str = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
            End If

            If Val(Prop_Print_Barcode_Height) > 0 Then
                ' The barcode starts two rows, 30 units, below the cursor.
                Column_Line_2 = Column_Line_2 + Column_Line_Height * 2
                ' Heights below 10 are raised to 10 and stored back in Prop_Print_Barcode_Height.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The barcode sits in the middle half of the width and is stretched to fill it; a
                ' Page_Width of 280 gives x 70 and width 140.
                PrintArea = New Rectangle(Column_Line_1 + Page_Width * 0.25, Column_Line_2, Page_Width * 0.5, Prop_Print_Barcode_Height)
                Dim _BarCode As New C1.Win.C1BarCode.C1BarCode
                ' Ansi39x is C1BarCode's Code 39 variant; the text printed underneath is wrapped
                ' in asterisks.
                _BarCode.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
                _BarCode.SizeMode = PictureBoxSizeMode.AutoSize
                ' The barcode encodes the trimmed Bill_No, not the Bill_Ref_No shown in the header
                ' box.
                _BarCode.Text = Trim(Dv_Head.Item(0)("Bill_No").ToString)
                ' Delivery bills get "99" before the bill number, so bill 1234 encodes as 991234.
                ' The text printed under the bars shows the same prefixed value.
                If Prop_Print_Barcode_DeliveryBills Then _BarCode.Text = "99" & _BarCode.Text
                ' Using disposes the barcode image right after it is drawn.
                Using objBarImage As Image = _BarCode.Image
                    e.Graphics.DrawImage(objBarImage, PrintArea)
                End Using

                ' The caption row sits 5 units under the bars, as wide as the barcode and centred.
                PrintArea = New Rectangle(PrintArea.Left, PrintArea.Top + PrintArea.Height + 5, PrintArea.Width, Column_Line_Height)
                Str = "* " & _BarCode.Text & " *"
                ' The control is disposed once its text has been copied into Str.
                _BarCode.Dispose()
                printFont = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(Str, printFont, System.Drawing.Brushes.Black, PrintArea, strFormat2)
                ' The cursor moves below the caption row.
                Column_Line_2 = PrintArea.Top + PrintArea.Height

            End If

            If Sales_Print_Ini.FooterImage <> String.Empty Then
                ' FooterImage_Top is an offset from the current cursor, unlike the header image,
                ' which uses absolute page coordinates. The cursor is not advanced by the image
                ' height afterwards, so Bottom_Skip has to cover it.
                Column_Line_2 = Column_Line_2 + Sales_Print_Ini.FooterImage_Top
                ' A missing footer image file makes FromFile throw, and the catch ends the page
                ' after everything drawn so far.
                Dim img As Image = Image.FromFile(Sales_Print_Ini.FooterImage)
                ' A zero width fills from FooterImage_Left to the right edge, and a zero height
                ' gives 50.
                PrintArea = New Rectangle(Sales_Print_Ini.FooterImage_Left, Column_Line_2, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, Page_Width - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                ' DrawImage stretches the footer image into its box, just as for the header image.
                e.Graphics.DrawImage(img, PrintArea)
                img.Dispose()
            End If
            ' 0 To Bottom_Skip runs Bottom_Skip + 1 times; a value of 3 adds 4 rows of 15, which
            ' is 60.
            For i = 0 To Sales_Print_Ini.Bottom_Skip
                Column_Line_2 = Column_Line_2 + Column_Line_Height
            Next

            ' Draws an empty string at the final cursor, after the bottom skip rows.
            e.Graphics.DrawString("", printFont, System.Drawing.Brushes.Black, Column_Line_1, Column_Line_2)
            ' PC_Height, the roll paper's length, is the final y plus one more row.
            PC_Height = Column_Line_2 + Column_Line_Height
        Catch ex As Exception
            ' Any exception, such as a missing image file or an empty Dv_Head, ends the page at
            ' that point. Whatever was already drawn stays on the page.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_16", ex, "", MsgBoxStyle.Critical)
            ' On this path PC_Height is not assigned, so it keeps whatever value it held before
            ' the call, and a roll page sized from it uses that earlier value.
            Exit Sub
        Finally

        End Try
    End Sub


#End Region
End Class
