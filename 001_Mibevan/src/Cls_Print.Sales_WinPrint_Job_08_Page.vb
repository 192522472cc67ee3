' Draws one sales receipt page with GDI+ from bill data held in shared data views (head, detail,
' item, delivery, payment, tender, tax summary, customer, loyalty and note views) and from layout
' settings in Sales_Print_Ini. A single PrintPage handler moves a running y cursor from the
' configured header down through bill info, item rows, totals, tenders, tax summary, savings,
' customer and loyalty details, buffered offer, delivery and pass tables, footer messages, an
' optional bar code and a footer image. While it loops over the detail rows, it builds delimited
' string buffers that are split and drawn later, below the totals. It ends by storing the final
' cursor plus one row in PC_Height, so a measuring call on an offscreen surface can size roll
' paper before the real print. It also writes computed header widths and a raised bar code height
' back into shared settings, so later calls see those values.
Partial Public Class Cls_Print

    ''' <summary>
    ''' Draws the whole sales receipt in one PrintPage call by moving a running intTop cursor down
    ''' the page. HasMorePages is never set, so everything has to fit on this single page.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_08(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' strOutput is the scratch text for every draw call. The other three strings are record
        ' buffers filled during the item loop and drawn after the totals. They start as Nothing,
        ' and VB's <> against String.Empty treats Nothing as empty, so the first append adds no
        ' leading newline.
        Dim strOutput, strQty, strcomplementary, strcuttingP, strcuttingprint As String
        ' line is reused as the index returned by DataView.Find for the item, delivery detail,
        ' tender and delivery person views. Each use overwrites the previous one, so it must be
        ' read before the next Find.
        Dim cutting1, complementary, line As Integer
        ' Holds the bill reference shown in the boxed Bill No field. The bar code further down
        ' uses the separate Bill_No column instead.
        Dim Bill_Ref_No As String
        ' L counts every non-voided detail line, sale or return. cut_ting starts at 0 and only
        ' ever grows, so it ends as the largest decimal count among the printed sale lines.
        Dim L, cutting, cut_ting As Integer
        Dim strcurComplementary As String
        ' Collects the delivered product records. It is initialised to empty, unlike the other
        ' buffers, but it is tested the same way.
        Dim strNewPrintout As String = String.Empty
        ' Long, because the item code is looked up as a whole number against the item view's sort
        ' key.
        Dim Get_Qty As Long
        ' stritemname is the current line's upper-cased name in the item loop. Later it is reused
        ' for the first field of each buffered record when the buffers are split.
        Dim stritemname As String
        ' i drives the detail, payment, tax summary and crate loops. j drives the buffer splits
        ' and the bottom skip.
        Dim i, j As Integer
        ' Per-line values are read again on every loop pass. Any value not read on a pass keeps
        ' the previous line's value, which is why the item settings are reset to 0 explicitly
        ' before each lookup.
        Dim dblRate, dblMrp, dblDisc, dblBilledQty, dblFreeQty, dblSno, dblAmt, dblItemDis, dblItemVat, dblItemNet, dblItemDis2, dblItemExchange As Double
        ' Double locals start at 0 in VB, so these running totals need no explicit reset.
        ' intTot_PassAmt is a Double despite its prefix, so the pass total keeps paise.
        Dim dblTot_Amt, dblTot_Dis, TotBasic_amount, dblTot_SavingAmt, dblTotalQty, intTot_PassAmt As Double
        ' Bill-level amounts read once from the first head row and printed in the totals ladder.
        ' The two cash discount amounts also seed the savings total.
        Dim dblBasic_Amt, dblNet_Amt, dblBillItem_Dis, dblBillCash_Disc1_Perc, dblBillCash_Disc1_Amt, dblTotVatAmt, dblBillItem_Dis2, dblBillcash_Disc2_Perc, dblBillcash_Disc2_Amt As Double
        ' Bill-level charges and exchange amount. Each gets its own ladder row only when its value
        ' is nonzero.
        Dim dblBill_Exchange_amount, dblBill_Service_Charge, dblBill_Tcs_Amt, dblBill_Packing_Amt, dblBill_Freight_Amt As Double
        ' Round-off, loyalty redemption, and cash tendered and returned. Tender and Balance rows
        ' depend on the cash return being nonzero.
        Dim dblBill_Round_Off_Amt, dblLoyadis, dblTotCashTendered, dblTotCash_Bal As Double
        ' Widths are taken from the margin bounds, but x starts at 0. Most columns are set as
        ' fractions of this width.
        Dim intPageWidth As Integer = e.MarginBounds.Width
        ' intLeft stays 0 throughout the page. When the document has OriginAtMargins set, as the
        ' job builder does, x 0 is the left margin edge.
        Dim intLeft As Integer = 0
        ' intTop is the single running y cursor. Every section reads it to place its first row and
        ' advances it past its last row, so reordering sections means keeping this hand-off
        ' intact.
        Dim intTop As Integer = 0
        ' This value is the current row height and is changed per section. It is 15 for the
        ' header, 20 for the bill number rows, LineItemHeight for items, and 15 again from the
        ' totals onward.
        Dim intFontHeight As Integer = 15
        ' Receive the results of Split on the record buffers. arryLines holds one record per
        ' element and arryfields holds that record's "-+-" separated fields.
        Dim arryLines, arryfields As Array
        ' objFormat aligns left, objFormat1 right and objFormat2 centre. All three centre text
        ' vertically, so a line sits mid-row whatever the row height.
        Dim objFormat As New System.Drawing.StringFormat()
        Dim objFormat1 As New System.Drawing.StringFormat()
        Dim objFormat2 As New System.Drawing.StringFormat()
        ' General-purpose scratch rectangle. Several later sections start from its bottom edge, so
        ' its last assigned value decides where the next section begins.
        Dim objRectangle As New System.Drawing.Rectangle()
        ' One pen shared by the whole page. Its colour and dash style are changed in place, and a
        ' setting stays in effect until it is changed again, so later rules inherit whatever the
        ' previous section left.
        Dim objPen As New System.Drawing.Pen(Color.Black, 1)
        ' Tracks the bounds of the item area, and later the tender area. The cursor below the item
        ' rows is derived from its bottom.
        Dim objRectangleTransArea As New System.Drawing.Rectangle()
        ' Column rectangles reused by every table section with different meanings.
        ' objRectangleTransRate starts as an empty 0,0,0,0 rectangle, and the item sub-rows carry
        ' its Left and Width forward unchanged.
        Dim objRectangleTrans As New System.Drawing.Rectangle()
        Dim objRectangleTransQty As New System.Drawing.Rectangle()
        Dim objRectangleTransRate As New System.Drawing.Rectangle()
        Dim objRectangleTransDesc As New System.Drawing.Rectangle()
        Dim objRectangleTransAmt As New System.Drawing.Rectangle()
        ' Fixed family for every body row. Only the header lines take their font from the INI
        ' settings.
        Dim FontName As String = "Times New Roman"
        ' Reassigned before each section. Each section sets the size and style it needs instead of
        ' relying on the previous one.
        Dim objfont As Font
        '---
        objFormat.Alignment = StringAlignment.Near
        ' Vertical centring applies to all three formats, so a label and its value drawn in
        ' rectangles of the same top and height line up on one baseline.
        objFormat.LineAlignment = StringAlignment.Center
        '---
        objFormat1.Alignment = StringAlignment.Far
        objFormat1.LineAlignment = StringAlignment.Center
        '---
        objFormat2.Alignment = StringAlignment.Center
        objFormat2.LineAlignment = StringAlignment.Center
        '---
        Try
            '----START: Print Page background filled with white colour when it is blank
            Call Fill_Printpage_White(sender, e)
            '----END: Print Page background filled with white colour when it is blank
            If Sales_Print_Ini.Image <> String.Empty Then
                ' If the image file is missing, Image.FromFile throws. The Catch then ends the
                ' page and nothing below the header prints.
                Dim objimage As Image = Image.FromFile(Sales_Print_Ini.Image)
                ' A width of 0 stretches from Image_Left to the right edge. A height of 0 uses 50.
                objRectangle = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, intPageWidth - (Sales_Print_Ini.Image_Left)), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                ' DrawImage stretches the image to fill the rectangle exactly, so the aspect ratio
                ' is not kept unless the configured width and height match it.
                e.Graphics.DrawImage(objimage, objRectangle)
                ' Image.FromFile keeps the file open until the image is disposed, so disposing
                ' right after drawing releases the file for the next print.
                objimage.Dispose()
            End If
            '---
            strOutput = ""
            ' The title is always drawn at the very top in underlined 8 pt, with no INI
            ' positioning.
            If Trim(Prop_CompTitle) <> String.Empty Then
                ' Only drawn when the title has non-blank text. Otherwise nothing is drawn and no
                ' space is reserved, since the header lines use absolute positions anyway.
                strOutput = Prop_CompTitle
                ' Fixed 8 pt underlined font in the body family. Only the company name, tag line
                ' and addresses take fonts from the INI settings.
                objfont = New Font(FontName, 8, FontStyle.Underline)
                ' The title row sits at y 0 and is 15 high, so a configured header line with a top
                ' below 15 will overlap it.
                objRectangle = New Rectangle(0, 0, intPageWidth, intFontHeight)
                ' Centred across the full width. Text too long for the rectangle wraps inside it,
                ' and whatever falls below the 15-pixel height is cut off.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '---
            strOutput = ""
            ' The company name is drawn even when blank, unlike the title and tag line, which are
            ' skipped when their text is blank.
            strOutput = Prop_CompName
            ' A top of -999 hides the company name by emptying the text. The rectangle is still
            ' built at that off-page position. The tag line uses the same -999 rule.
            If Sales_Print_Ini.CompName_Top = -999 Then strOutput = ""
            ' Font name and size come from the INI. Bold is the default and is only replaced by
            ' regular when the bold setting is 0.
            objfont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            ' A bold setting of 0 means regular. Any other value keeps bold.
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then objfont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' The computed width is written back into Sales_Print_Ini. From then on the width is
            ' no longer 0, so later calls keep this page's width even if the margins change. The
            ' same holds for the tag line and both address widths.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = intPageWidth - (Sales_Print_Ini.CompName_Left)
            ' Left, top and height come straight from the INI. Only a zero width is filled in from
            ' the page width.
            objRectangle = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Alignment uses only the first letter, in any case. "L" means left, "R" means right,
            ' and anything else, including empty, means center.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                ' Left-aligned inside the configured rectangle.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                ' Right-aligned, so the text ends at the rectangle's right edge.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            Else
                ' Centred is the fallback for any alignment value other than L or R.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '---
            If Trim(Prop_CompTagLine) <> String.Empty Then
                ' Set before the -999 test, so a hidden tag line still draws an empty string in
                ' its rectangle.
                strOutput = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then strOutput = ""
                ' Same bold-by-default rule as the company name, using the tag line's own INI
                ' keys.
                objfont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then objfont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                ' Writes the computed width back the same way the company name does.
                If Sales_Print_Ini.CompTagLine_Width = 0 Then Sales_Print_Ini.CompTagLine_Width = intPageWidth - (Sales_Print_Ini.CompTagLine_Left)
                ' The rectangle uses the tag line's own left, top, width and height, independent
                ' of the company name's position.
                objRectangle = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, Sales_Print_Ini.CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                ' The first letter of the tag line alignment picks the format, matching the
                ' company name rule.
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    ' Left-aligned tag line.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    ' Right-aligned tag line.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
                Else
                    ' Centred tag line, used for any other alignment value.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
                End If
            End If
            '----
            objfont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            ' Regular weight only when the bold setting is 0, as for the other header lines.
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then objfont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            ' The full address property goes on one configured line, with no cutting other than
            ' clipping by the rectangle.
            strOutput = Prop_CompAddr
            ' Same one-time width write-back as the other header lines.
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = intPageWidth - (Sales_Print_Ini.CompAddr1_Left)
            ' Positioned independently of the other header lines by its own INI values.
            objRectangle = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            ' Alignment chosen from the first letter of the INI value.
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                ' Left-aligned first address line.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                ' Right-aligned first address line.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            Else
                ' Centred first address line.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '----
            objfont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            ' The second address line follows the same font rule with its own INI keys.
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then objfont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and pin are joined with single spaces, so an empty part leaves a double
            ' space.
            strOutput = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim + " " + Prop_CompPin.Trim
            ' Filled in once, like the other header widths.
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = intPageWidth - (Sales_Print_Ini.CompAddr2_Left)
            ' This rectangle is the one the body cursor is taken from just below, so CompAddr2_Top
            ' decides where the bill section starts.
            objRectangle = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            ' Alignment for the place, city and pin line.
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                ' Left-aligned second address line.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                ' Right-aligned second address line.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            Else
                ' Centred second address line.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '---
            intLeft = 0
            ' The body cursor starts from the Y of the second address rectangle, whatever its
            ' configured top. If another header line is placed lower than CompAddr2, the body will
            ' overlap it. Two rows of 15 are then skipped before the rule.
            intTop = objRectangle.Y
            ' 8 pt regular is the body font for the rule area and the DUPLICATE row.
            objfont = New Font(FontName, 8, FontStyle.Regular)
            '-----
            intTop = intTop + intFontHeight
            intTop = intTop + intFontHeight
            ' The first full-width rule, drawn with the shared 1-pixel black pen rather than
            ' objPen.
            e.Graphics.DrawLine(Pens.Black, intLeft, intTop, intPageWidth, intTop)
            '----DUPLICATE when checked this option is TRUE
            If Prop_Duplicate = True Then
                ' Only a reprint flagged through Prop_Duplicate gets this row. It adds one 15-high
                ' row, and everything below moves down by that amount.
                strOutput = "DUPLICATE"
                ' The cursor moves before drawing, so the word sits in the row just below the
                ' rule.
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                ' Centred across the full width.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '----
            intFontHeight = 20
            ' Bold is used for the bill type label only. The font is switched back to regular
            ' before the number is drawn.
            objfont = New Font(FontName, 8, FontStyle.Bold)
            ' Dv_Head(0) must exist. If the head view is empty, the indexer throws, the Catch ends
            ' the page, and only the header is printed. The codes are compared exactly, so
            ' lower-case codes fall through to CREDIT BILL.
            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                ' SP is printed as a split payment.
                strOutput = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                ' CA is printed as cash.
                strOutput = "CASH BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                ' CC is printed as card.
                strOutput = "CARD BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                ' WL is printed as wallet.
                strOutput = "WALLET BILL"
            Else
                ' Any other code, including blank, prints as credit.
                strOutput = "CREDIT BILL"
            End If
            ' With tender details off, the label becomes plain BILL, and the tender rows further
            ' down are skipped by the same flag.
            If Sales_Print_Ini.Print_Tender_Dtl = False Then strOutput = "BILL"
            ' The bill type row starts one 20-high row below the rule, or below the DUPLICATE row
            ' when that is shown.
            intTop = intTop + intFontHeight
            ' The label takes the left 35%. Rectangle takes Integers, so fractional widths are
            ' rounded on conversion.
            objRectangle = New Rectangle(intLeft, intTop, intPageWidth * 0.35, intFontHeight)
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
            ' The box around the bill number needs a solid black pen, whatever style the pen had
            ' before.
            objPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            ' The colour is set together with the style, so the box is black.
            objPen.Color = Color.Black
            ' The bill reference, not Bill_No, goes in the box.
            Bill_Ref_No = Trim(Dv_Head(0)("Bill_Ref_No").ToString)
            ' Trimmed again before drawing, so padded reference values stay centred in the box.
            strOutput = Bill_Ref_No.Trim
            ' The number and the labels that follow are regular weight.
            objfont = New Font(FontName, 8, FontStyle.Regular)
            ' The bill number box is the right 35% of the width, with the label in the 30% just
            ' left of it. For example, a width of 280 puts the box at x 182 with width 98, and the
            ' label at x 98 with width 84.
            objRectangle = New Rectangle(intPageWidth - (intPageWidth * 0.35), intTop, intPageWidth * 0.35, intFontHeight)
            ' The box is drawn before the text, so the number sits inside the border.
            e.Graphics.DrawRectangle(objPen, objRectangle)
            ' Centred inside the box.
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            '------
            strOutput = "Bill No"
            ' The label box ends exactly at the number box's left edge.
            objRectangle = New Rectangle(objRectangle.Left - (intPageWidth * 0.3), intTop, intPageWidth * 0.3, intFontHeight)
            ' Right-aligned, so "Bill No" sits next to the box.
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            '-----
            intTop = objRectangle.Top + objRectangle.Height + 5
            strOutput = "Date :"
            '---
            objRectangle = New Rectangle(intLeft, intTop, intPageWidth * 0.21, intFontHeight)
            objPen.Color = Color.LightGray
            '---
            objPen.Color = Color.Black
            ' The Date label is left-aligned in the first 21%.
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
            '---
            strOutput = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy") + " " + Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            ' Together with the 21% label, the date takes 99% of the width.
            objRectangle = New Rectangle(objRectangle.Left + objRectangle.Width, intTop, intPageWidth * 0.78, intFontHeight)
            ' Only the final pen colour matters, since the date row draws text and no lines.
            objPen.Color = Color.Black
            ' The time part uses hh and tt, so it shows a 12-hour clock with an AM/PM marker, for
            ' example 02:05:09 PM next to the date in day-month-year order.
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
            '---
            intTop = objRectangle.Top + objRectangle.Height
            ' The User label takes the same 21% column as the Date label above it.
            strOutput = "User :"
            '---
            objRectangle = New Rectangle(intLeft, intTop, intPageWidth * 0.21, intFontHeight)
            objPen.Color = Color.LightGray
            '---
            objPen.Color = Color.Black
            ' Left-aligned label.
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
            ' The logged-in id printed here comes from Login_Id, not from the bill head row.
            strOutput = Login_Id
            ' The user id takes 30%, starting right after the label.
            objRectangle = New Rectangle(objRectangle.Left + objRectangle.Width, intTop, intPageWidth * 0.3, intFontHeight)
            objPen.Color = Color.Black
            ' Left-aligned user id.
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
            '---
            strOutput = "Ctr :"
            ' User row widths are 21, 30, 23 and 26 percent, adding up to the full width.
            objRectangle = New Rectangle(objRectangle.Left + objRectangle.Width, intTop, intPageWidth * 0.23, intFontHeight)
            objPen.Color = Color.LightGray
            '---
            objPen.Color = Color.Black
            ' Right-aligned, so "Ctr :" sits next to the counter code.
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            ' The counter code is read from the first head row and trimmed.
            strOutput = Trim(Dv_Head(0)("Ctr_Code").ToString)
            objRectangle = New Rectangle(objRectangle.Left + objRectangle.Width, intTop, intPageWidth * 0.26, intFontHeight)
            objPen.Color = Color.Black
            ' Right-aligned in the last 26%, so the code ends at the right edge.
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            '-----
            intTop = objRectangle.Top + objRectangle.Height
            '---
            objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
            ' The column header row is full width at the 20-pixel row height.
            objPen.Color = Color.LightGray
            '---
            objPen.Color = Color.Black
            ' Column headings are 9 pt bold, one point larger than the item rows.
            objfont = New Font(FontName, 9, FontStyle.Bold)
            ' The 75/25 split for description and amount matches the item rows below.
            objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.75, intFontHeight)
            ' The amount column starts where the description ends. For example, a width of 280
            ' gives a description of 210 and an amount column at x 210, 70 wide.
            objRectangleTransAmt = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.25, intFontHeight)
            '---
            e.Graphics.DrawString("Description", objfont, Brushes.Black, objRectangleTrans, objFormat)
            ' Right-aligned so "Amt" lines up with the right-aligned amounts below.
            e.Graphics.DrawString("Amt", objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
            objPen.Color = Color.Black
            objPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            ' The rule above the heading row.
            e.Graphics.DrawLine(objPen, intLeft, intTop, intPageWidth, intTop)
            ' The rule below the heading row, at top plus the 20-pixel row height.
            e.Graphics.DrawLine(objPen, intLeft, intTop + intFontHeight, intPageWidth, intTop + intFontHeight)
            '----Initialisation Varileble
            objRectangleTransArea = New Rectangle(objRectangleTrans.Left, objRectangleTrans.Top + objRectangleTrans.Height, intPageWidth, 0)
            '----
            L = 0
            '----Inti of Bill Level Discount And Amount
            dblBasic_Amt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            ' Val reads only a leading number and uses a period as the decimal point whatever the
            ' culture. Empty or DBNull text gives 0, so a missing column value prints as 0 instead
            ' of failing.
            dblNet_Amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            dblBillItem_Dis = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            dblBillCash_Disc1_Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            ' Cash discount 1 amount. It is also added into the savings total before the loop.
            dblBillCash_Disc1_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            dblBillItem_Dis2 = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            dblBillcash_Disc2_Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            ' Cash discount 2 amount. It is also part of the initial savings.
            dblBillcash_Disc2_Amt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            ' The bill-level exchange amount has its own ladder row. It is not part of savings.
            dblBill_Exchange_amount = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            dblTotVatAmt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            ' The service charge is read from the payment-related column of the head row.
            dblBill_Service_Charge = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            dblBill_Tcs_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            dblBill_Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            dblBill_Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            ' Round-off is printed as stored, with its own sign.
            dblBill_Round_Off_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            ' Loyalty redemption discount, shown in the ladder when nonzero.
            dblLoyadis = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            ' Cash tendered, printed only together with a nonzero cash return.
            dblTotCashTendered = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            ' Cash return. A nonzero value is what makes the Tender and Balance rows appear.
            dblTotCash_Bal = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")
            ' The total quantity from the head row, not a sum of the printed lines. A value of 0
            ' hides the whole Qty and Items block.
            dblTotalQty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")
            '---
            objfont = New Font(FontName, 8, FontStyle.Regular)
            ' Main item rows use the configured LineItemHeight. Sub-rows under an item are always
            ' 15 high.
            intFontHeight = Sales_Print_Ini.LineItemHeight
            ' Savings start from the two bill-level cash discounts. The loop then adds the
            ' MRP-over-selling difference for billed quantity and both item discount amounts.
            ' Exchange amounts are never added. The total is zeroed at the saving block when the
            ' config value is off.
            dblTot_SavingAmt = dblBillCash_Disc1_Amt + dblBillcash_Disc2_Amt
            '----START : Printing Lineitem
            For i = 0 To Dv_Dtl.Count - 1
                '----Printing line item dtl which is not fully voided---24or25-Sep-2015
                If Val(Dv_Dtl(i)("Bill_Void_Qty").ToString & "") = 0 Then
                    ' Get_Qty holds the numeric item code, not a quantity. DataView.Find searches
                    ' the view's sort key, so Dv_Item must be sorted on that code. A code that is
                    ' not found returns -1, and the item settings then stay 0.
                    Get_Qty = Val(Dv_Dtl(i)("Bill_Item_Code").ToString & "")
                    ' Names are upper-cased, so every printed item name and every buffered record
                    ' name is in capitals.
                    stritemname = Trim(Dv_Dtl(i)("Bill_Item_Name").ToString & "").ToUpper
                    ' A billed quantity of 0 or less, with no free quantity, sends the line to the
                    ' return buffer.
                    dblBilledQty = Val(Dv_Dtl(i)("Bill_Qty").ToString & "")
                    dblFreeQty = Val(Dv_Dtl(i)("Bill_Free_Qty").ToString & "")
                    ' The selling rate. It feeds the MRP saving and the delivered list's Rate
                    ' column.
                    dblRate = Val(Dv_Dtl(i)("Bill_Selling").ToString & "")
                    ' MRP, raised to the selling rate below if it is lower.
                    dblMrp = Val(Dv_Dtl(i)("Bill_Mrp").ToString & "")
                    ' Discount percentage, printed only inside the item Discount sub-row.
                    dblDisc = Val(Dv_Dtl(i)("Bill_Item_Disc_Perc").ToString & "")
                    dblItemDis = Val(Dv_Dtl(i)("Bill_Item_Disc_Amt").ToString & "")
                    dblItemDis2 = Val(Dv_Dtl(i)("Bill_Item_Disc2_Amt").ToString & "")
                    ' A nonzero per-line exchange amount gets its own sub-row.
                    dblItemExchange = Val(Dv_Dtl(i)("Bill_Exchange_amt").ToString & "")
                    ' The line's basic amount. This is the value printed in the item's Amt column
                    ' and summed into the return total for return lines.
                    dblAmt = Val(Dv_Dtl(i)("Bill_Basic_Amt").ToString & "")
                    ' The net amount. It is recorded only for pass list lines.
                    dblItemNet = Val(Dv_Dtl(i)("Bill_Net_Amt").ToString & "")
                    dblItemVat = Val(Dv_Dtl(i)("Bill_Vat_Amt").ToString & "")
                    ' Trimmed, so an offer made only of spaces counts as no offer.
                    strcurComplementary = Trim(Dv_Dtl(i)("Bill_Cust_Offer").ToString & "")
                    ' Find takes the numeric code as the key. The result indexes into the view's
                    ' sorted order, not the underlying table.
                    line = Dv_Item.Find(Get_Qty)
                    ' These reset on every line, so an item missing from the item view gets 0
                    ' decimals and no pass list test, instead of the previous item's values.
                    cutting = 0
                    cutting1 = 0
                    complementary = 0
                    '-----SmartName Print Selected If Condition Checking
                    Dim strShortName = String.Empty
                    If line >= 0 Then
                        ' cutting sets the decimals for this item's quantities. cutting1 and
                        ' complementary drive the pass list test further down.
                        cutting = Val(Dv_Item.Item(line)("item_decimal").ToString & "")
                        ' A nonzero value enables the pass list test for this item.
                        cutting1 = Val(Dv_Item.Item(line)("item_is_remind").ToString & "")
                        ' The quantity threshold for the pass list. It is compared against the
                        ' billed quantity only.
                        complementary = Val(Dv_Item.Item(line)("item_remind_qty").ToString & "")
                        ' The regional short name is used only when all three hold: Item_ID is not
                        ' "0", a regional language is set, and the short name is non-empty.
                        ' Prop_Regional_Langauge is passed as the font family name when drawing
                        ' it.
                        If Trim(Dv_Item.Item(line)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(line)("item_lngShort_Name").ToString & "") <> "" Then
                            ' Only the trimmed short name is kept. The main name is still built
                            ' and used for the buffers.
                            strShortName = Trim(Dv_Item.Item(line)("item_lngShort_Name").ToString & "")
                        End If
                    End If
                    ' An MRP below the selling price is raised to the selling price. This means
                    ' the MRP saving for a line can never be negative.
                    If dblMrp < dblRate Then dblMrp = dblRate

                    '----Pending Challan Qty----
                    dblSno = 0
                    ' Dv_DelivDtl.Find is keyed on the bill serial number, so that view must be
                    ' sorted on it. Despite its name, dblSno holds the delivered quantity, with 0
                    ' meaning none.
                    If Dv_DelivDtl.Count > 0 Then
                        ' This Find overwrites line, which is safe because the item row values
                        ' were already copied out above.
                        line = Dv_DelivDtl.Find(Val(Dv_Dtl(i)("Bill_sno").ToString & ""))
                        If line >= 0 Then
                            ' CDbl, unlike Val, throws on empty or DBNull text, so a matching
                            ' delivery row with no quantity ends the page through the Catch.
                            dblSno = CDbl(Dv_DelivDtl(line)("Deliv_Qty").ToString)
                            ' The Format result is a string that is assigned back to a Double.
                            ' This rounds the delivered quantity to the item's decimals. For
                            ' example, 2.456 with cutting 2 becomes 2.46.
                            dblSno = Format(dblSno, IIf(cutting = 0, "#0", "#0." & New String("0"c, cutting)))
                        End If
                    End If
                    '---------
                    L = L + 1
                    ' Lines with a positive billed or free quantity print as sales rows. Zero and
                    ' negative quantities both go to the return buffer instead. L has already
                    ' counted either kind.
                    If (dblBilledQty > 0 Or dblFreeQty > 0) Then

                        '----QuantityPrint
                        strQty = Format(dblBilledQty, IIf(cutting = 0, "#0", "#0." & New String("0"c, cutting)))
                        ' cut_ting keeps the largest decimal count among the printed sale lines.
                        ' The total quantity is formatted with it at the end. For example, items
                        ' with 0 and 3 decimals give a total like 12.500.
                        If cutting > cut_ting Then
                            ' Updated only for sale lines, so return lines' decimals never widen
                            ' the total quantity.
                            cut_ting = cutting
                        End If
                        '--
                        strOutput = LSet(Mid(stritemname, 1, intPageWidth - 22), intPageWidth - 22) & RSet(Format(dblRate, Format_AmtWithPaise), 7) & RSet(strQty, 7) & RSet(Format(dblAmt, Format_AmtWithPaise), 8)
                        ' Each item starts below objRectangleTrans. Free, discount, exchange and
                        ' delivered sub-rows move that rectangle down, so they push the next item
                        ' down as well.
                        intTop = objRectangleTrans.Top + objRectangleTrans.Height
                        '---
                        If L > 1 Then
                            ' The pen is only changed here, not used in the item rows. The dotted
                            ' style stays until it is reset to solid before the rule under the
                            ' items.
                            objPen.Color = Color.Black
                            objPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
                        End If
                        ' The main row uses LineItemHeight. The 75/25 split gives the name three
                        ' quarters of the width.
                        objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.75, intFontHeight)
                        ' The amount column starts at the name column's right edge. Its Left is
                        ' what the sub-rows reuse below.
                        objRectangleTransAmt = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.25, intFontHeight)
                        '-----BOTH Qty and Free Qty the print goes here
                        If dblBilledQty > 0 Then
                            ' The regional short name replaces the main name in the row, but the
                            ' buffers below still use the upper-cased main name.
                            If strShortName <> "" Then
                                ' The regional font uses the INI size and the current font's
                                ' style. Draw_With_Temp_Font receives a font created just for this
                                ' call.
                                Draw_With_Temp_Font(e.Graphics, strShortName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, objfont.Style), Brushes.Black, objRectangleTrans, objFormat)
                            Else
                                ' Drawn in the current regular 8 pt body font.
                                e.Graphics.DrawString(stritemname, objfont, Brushes.Black, objRectangleTrans, objFormat)
                            End If

                            ' Right-aligned basic amount. Rate and quantity are not drawn in the
                            ' main row.
                            e.Graphics.DrawString(Format(dblAmt, Format_AmtWithPaise), objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                            ' The MRP saving counts only billed quantity. Free-only lines add
                            ' nothing to savings.
                            dblTot_SavingAmt = dblTot_SavingAmt + ((dblMrp - dblRate) * dblBilledQty)
                        ElseIf dblFreeQty > 0 And dblBilledQty = 0 Then
                            ' Free-only lines format the free quantity with the item's decimals.
                            strQty = Format(dblFreeQty, IIf(cutting = 0, "#0", "#0." & New String("0"c, cutting)))
                            If strShortName <> "" Then
                                ' Free-only lines show the regional name in bold at the INI size.
                                Draw_With_Temp_Font(e.Graphics, strShortName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, objRectangleTrans, objFormat)
                            Else
                                ' Free-only lines show the main name in bold, so they stand out
                                ' from billed lines.
                                Draw_With_Temp_Font(e.Graphics, stritemname, New Font(objfont.Name, objfont.Size, FontStyle.Bold), Brushes.Black, objRectangleTrans, objFormat)
                            End If

                            ' The amount column shows the word Free, one point larger, instead of
                            ' an amount.
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(objfont.Name, objfont.Size + 1, FontStyle.Bold), Brushes.Black, objRectangleTransAmt, objFormat1)
                        End If
                        '---
                        If dblFreeQty > 0 And dblBilledQty > 0 Then
                            ' A line with both billed and free quantity gets a separate Free Qty
                            ' sub-row under the main row.
                            strQty = Format(dblFreeQty, IIf(cutting = 0, "#0", "#0." & New String("0"c, cutting)))
                            ' Sub-rows stack from the bottom of the previous row. This is how each
                            ' added sub-row pushes later rows down.
                            intTop = objRectangleTrans.Top + objRectangleTrans.Height
                            ' Because x starts at 0, a width of objRectangleTransAmt.Left gives
                            ' the whole space left of the amount column. For example, 210 on a
                            ' width of 280.
                            objRectangleTrans = New Rectangle(intLeft, intTop, objRectangleTransAmt.Left, 15)
                            ' Only the top of the rate rectangle moves. Its zero width is carried
                            ' forward.
                            objRectangleTransRate = New Rectangle(objRectangleTransRate.Left, objRectangleTrans.Top, objRectangleTransRate.Width, 15)
                            ' The quantity rectangle takes the amount column's position, so the
                            ' free quantity is right-aligned under the amounts.
                            objRectangleTransQty = New Rectangle(objRectangleTransAmt.Left, objRectangleTransRate.Top, objRectangleTransAmt.Width, 15)
                            ' The amount rectangle moves down with the sub-row at a fixed height
                            ' of 15.
                            objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, objRectangleTransQty.Top, objRectangleTransAmt.Width, 15)
                            strOutput = "Free Qty"
                            ' The label is bold in the current font family and size.
                            Draw_With_Temp_Font(e.Graphics, strOutput, New Font(objfont.Name, objfont.Size, FontStyle.Bold), Brushes.Black, objRectangleTrans, objFormat)
                            ' The quantity is bold and right-aligned in the amount column.
                            Draw_With_Temp_Font(e.Graphics, strQty, New Font(objfont.Name, objfont.Size, FontStyle.Bold), Brushes.Black, objRectangleTransQty, objFormat1)
                        End If
                        '--
                        '---LineItemDiscount
                        If Not (dblItemDis = 0) Then
                            ' When item discounts are not printed, no sub-row is added, but the
                            ' discount still counts toward savings just below.
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                ' The Discount sub-row stacks under the main row or under the Free
                                ' Qty row.
                                intTop = objRectangleTrans.Top + objRectangleTrans.Height
                                ' The same full-width-minus-amount label area as the other
                                ' sub-rows.
                                objRectangleTrans = New Rectangle(intLeft, intTop, objRectangleTransAmt.Left, 15)
                                objRectangleTransRate = New Rectangle(objRectangleTransRate.Left, objRectangleTrans.Top, objRectangleTransRate.Width, 15)
                                ' The quantity rectangle keeps its earlier Left and Width. Only
                                ' its top moves.
                                objRectangleTransQty = New Rectangle(objRectangleTransQty.Left, objRectangleTransRate.Top, objRectangleTransQty.Width, 15)
                                ' The amount column moves down with the sub-row.
                                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, objRectangleTransQty.Top, objRectangleTransAmt.Width, 15)
                                strOutput = "Discount"
                                ' The percentage is appended only when nonzero, for example
                                ' "Discount 10.00 %".
                                If Not (dblDisc = 0) Then strOutput = strOutput & " " & Format(dblDisc, "#0.00") & " %"
                                ' Left-aligned discount label, with the percentage when it
                                ' applies.
                                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                                ' The discount amount is right-aligned in the amount column,
                                ' formatted like the line amounts.
                                e.Graphics.DrawString(Format(dblItemDis, Format_AmtWithPaise), objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                            End If
                            ' Added whether or not the sub-row was printed.
                            dblTot_SavingAmt = dblTot_SavingAmt + (dblItemDis)
                        End If
                        '----
                        '---LineItemDiscount
                        If Not (dblItemDis2 = 0) Then
                            ' The second item discount is printed under the same
                            ' Print_ItemDiscount switch as the first.
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                ' It stacks under any sub-row already drawn for this line.
                                intTop = objRectangleTrans.Top + objRectangleTrans.Height
                                objRectangleTrans = New Rectangle(intLeft, intTop, objRectangleTransAmt.Left, 15)
                                objRectangleTransRate = New Rectangle(objRectangleTransRate.Left, objRectangleTrans.Top, objRectangleTransRate.Width, 15)
                                objRectangleTransQty = New Rectangle(objRectangleTransQty.Left, objRectangleTransRate.Top, objRectangleTransQty.Width, 15)
                                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, objRectangleTransQty.Top, objRectangleTransAmt.Width, 15)
                                ' This label differs from the "Off Disc" used for return line
                                ' records.
                                strOutput = "Offer Dis"
                                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                                ' Right-aligned in the amount column.
                                e.Graphics.DrawString(Format(dblItemDis2, Format_AmtWithPaise), objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                            End If
                            ' Counted in savings whether or not the sub-row was printed.
                            dblTot_SavingAmt = dblTot_SavingAmt + (dblItemDis2)
                        End If
                        '---Exchange Dis
                        If Not (dblItemExchange = 0) Then
                            ' The exchange sub-row is drawn whenever the amount is nonzero. It has
                            ' no INI switch.
                            intTop = objRectangleTrans.Top + objRectangleTrans.Height
                            objRectangleTrans = New Rectangle(intLeft, intTop, objRectangleTransAmt.Left, 15)
                            objRectangleTransRate = New Rectangle(objRectangleTransRate.Left, objRectangleTrans.Top, objRectangleTransRate.Width, 15)
                            objRectangleTransQty = New Rectangle(objRectangleTransQty.Left, objRectangleTransRate.Top, objRectangleTransQty.Width, 15)
                            objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, objRectangleTransQty.Top, objRectangleTransAmt.Width, 15)
                            ' The exchange amount prints as stored, without a sign label.
                            strOutput = "Exchange Dis"
                            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                            ' Right-aligned exchange amount.
                            e.Graphics.DrawString(Format(dblItemExchange, Format_AmtWithPaise), objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                        End If
                        '----Printing Delivery Temperary
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(dblSno) > 0 Then
                            ' The delivered quantity is formatted again with the item's decimals
                            ' for display.
                            strQty = Format(dblSno, IIf(cutting = 0, "#0", "#0." & New String("0"c, cutting)))
                            ' The prefix and the quantity are joined with one space, for example
                            ' prefix D and quantity 2 give "D 2".
                            strQty = Sales_Print_Ini.Print_Delivery_Prefix + " " + strQty
                            ' The Delivered sub-row stacks under any earlier sub-rows of this
                            ' line.
                            intTop = objRectangleTrans.Top + objRectangleTrans.Height
                            objRectangleTrans = New Rectangle(intLeft, intTop, objRectangleTransAmt.Left, 15)
                            objRectangleTransRate = New Rectangle(objRectangleTransRate.Left, objRectangleTrans.Top, objRectangleTransRate.Width, 15)
                            ' The quantity goes into the amount column position, right-aligned.
                            objRectangleTransQty = New Rectangle(objRectangleTransAmt.Left, objRectangleTransRate.Top, objRectangleTransAmt.Width, 15)
                            objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, objRectangleTransQty.Top, objRectangleTransAmt.Width, 15)
                            strOutput = "Delivered"
                            ' Label one point larger and bold.
                            Draw_With_Temp_Font(e.Graphics, strOutput, New Font(objfont.Name, objfont.Size + 1, FontStyle.Bold), Brushes.Black, objRectangleTrans, objFormat)
                            ' The prefixed quantity in the same larger bold font.
                            Draw_With_Temp_Font(e.Graphics, strQty, New Font(objfont.Name, objfont.Size + 1, FontStyle.Bold), Brushes.Black, objRectangleTransQty, objFormat1)
                            ' Zeroing the delivered quantity makes the next test false, so a line
                            ' shown inline as Delivered is not also added to the delivered product
                            ' list.
                            dblSno = 0
                        End If
                        ' This is reached with a positive value only when no delivery prefix is
                        ' configured. The quantity then goes into the delivered product buffer
                        ' instead.
                        If Val(dblSno) > 0 Then
                            ' Formatted with the item's decimals before it is buffered.
                            strQty = Format(Val(dblSno), IIf(cutting = 0, "#0", "#0." & New String("0"c, cutting)))
                            If strNewPrintout <> String.Empty Then
                                ' The separator goes before each record except the first, so a
                                ' split gives exactly one element per record.
                                strNewPrintout = strNewPrintout & vbNewLine
                            End If
                            ' Records use "-+-" between fields and vbNewLine between records. The
                            ' reader splits on "-+-", so the fields themselves must not contain
                            ' it. The name is padded or cut to 18 characters, and rate and
                            ' quantity are right-set to 7 (a longer rate is kept whole).
                            strNewPrintout = strNewPrintout & LSet(Mid(stritemname, 1, 18), 18) & "-+-" & Format(dblRate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(strQty, 7)
                        End If
                        ' The offer buffer is filled only for sale lines, since return lines take
                        ' the other branch.
                        If strcurComplementary <> String.Empty Then
                            If strcomplementary <> String.Empty Then
                                ' Newline separator between offer records.
                                strcomplementary = strcomplementary & vbNewLine
                            End If
                            ' Each offer record is the line number L padded to 5, then the offer
                            ' text cut to 20 characters. Only those first two fields are drawn in
                            ' the offer table.
                            strcomplementary = strcomplementary & LSet(L, 5) & "-+-" & Mid(strcurComplementary, 1, 20) & "-+-" & RSet(strQty, 7)
                        End If
                        '----InStock Lite Remind _Qty 
                        If Val(cutting1) > 0 And Val(complementary) < Val(dblBilledQty) Then
                            ' The billed quantity is formatted for the pass record.
                            strQty = Format(Val(dblBilledQty), IIf(cutting = 0, "#0", "#0." & New String("0"c, cutting)))
                            If strcuttingprint <> String.Empty Then
                                ' Newline separator between pass records.
                                strcuttingprint = strcuttingprint & vbNewLine
                            End If
                            ' A line goes on the pass list when item_is_remind is above 0 and the
                            ' billed quantity exceeds item_remind_qty. The amount recorded is the
                            ' line's net amount.
                            strcuttingprint = strcuttingprint & LSet(Mid(stritemname, 1, 18), 18) & "-+-" & RSet(strQty, 7) & "-+-" & Format(dblItemNet, Format_AmtWithPaise).PadLeft(8)
                            ' The running pass total uses the same net amount that is written into
                            ' the record.
                            intTot_PassAmt = Val(intTot_PassAmt) + Val(dblItemNet)
                        End If
                    Else
                        ' Return and zero lines are buffered and printed later under Sales/Return.
                        ' Their item discount and offer discount follow as separate records
                        ' labelled "Discount" and "Off Disc". TotBasic_amount sums only these
                        ' lines' basic amounts.
                        strQty = Format(dblBilledQty, IIf(cutting = 0, "#0", "#0." & New String("0"c, cutting)))
                        ' The return buffer uses the same newline separator scheme as the other
                        ' buffers.
                        If strcuttingP <> String.Empty Then
                            strcuttingP = strcuttingP & vbNewLine
                        End If

                        ' The return record keeps the full name, uncut, with the amount padded to
                        ' 8. The reader trims both fields.
                        strcuttingP = strcuttingP & stritemname & "-+-" & Format(dblAmt, Format_AmtWithPaise).PadLeft(8)
                        If Not (dblItemDis = 0) Then
                            ' The item discount follows as its own record, directly after the line
                            ' it belongs to.
                            strcuttingP = strcuttingP & vbNewLine & "Discount" & "-+-" & Format(dblItemDis, Format_AmtWithPaise).PadLeft(8)
                        End If
                        '----
                        If Not (dblItemDis2 = 0) Then
                            ' This label is not matched by the reader's Discount test. It still
                            ' prints the same way as a name row.
                            strcuttingP = strcuttingP & vbNewLine & "Off Disc" & "-+-" & Format(dblItemDis2, Format_AmtWithPaise).PadLeft(8)
                        End If
                        '----
                        TotBasic_amount = TotBasic_amount + dblAmt
                    End If
                    '---
                    dblTot_Amt = dblTot_Amt + dblAmt
                    ' Both totals cover sale and return lines alike.
                    dblTot_Dis = dblTot_Dis + dblItemDis + dblItemDis2
                End If
            Next
            '----ENd
            '---
            objRectangleTransArea = New Rectangle(objRectangleTransArea.Left, objRectangleTransArea.Top, objRectangleTransArea.Width, (objRectangleTransAmt.Top + objRectangleTransAmt.Height) - objRectangleTransArea.Top)
            ' The next section starts 3 pixels below the item area.
            intTop = objRectangleTransArea.Top + objRectangleTransArea.Height + 3
            '----Printing the Return Transaction in black use of Selling price-----
            If TotBasic_amount <> 0 Then
                ' With returns present, the gap is 2 pixels instead of 3.
                intTop = objRectangleTransArea.Top + objRectangleTransArea.Height + 2
                ' Sales and Return use a 67/33 split. For example, a width of 280 gives about 188
                ' and 92 after rounding.
                objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.67, intFontHeight)
                ' The amount column for the Sales and Return totals.
                objRectangleTransAmt = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.33, intFontHeight)
                strOutput = "Sales : "
                ' Right-aligned, so the label ends next to the amount.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat1)
                ' Subtracting the returns' basic amounts from the bill basic gives the sales part.
                ' For example, a bill basic of 900 with return amounts summing to -100 prints
                ' 1000.
                strOutput = Format(dblBasic_Amt - TotBasic_amount, Format_AmtWithPaise)
                ' Right-aligned sales amount.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                '----------
                intTop = intTop + intFontHeight
                ' Return records are name and amount. Discount records carry the label in place of
                ' a name.
                arryLines = Split(strcuttingP, vbNewLine)
                ' The buffer is non-empty here, because a nonzero return total means at least one
                ' return record was appended.
                For j = 0 To UBound(arryLines)
                    ' The cursor also moved one row after the Sales line, so one blank row
                    ' separates Sales from the first return record.
                    intTop = intTop + intFontHeight
                    ' A record without a "-+-" separator gives a one-element array, and reading
                    ' the second field throws into the Catch.
                    arryfields = Split(arryLines(j), "-+-")
                    ' Trimmed name, or the Discount or Off Disc label.
                    stritemname = Trim(arryfields(0))
                    '----
                    dblAmt = Trim(arryfields(1))
                    '----
                    objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.75, intFontHeight)
                    objRectangleTransAmt = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.25, intFontHeight)
                    ' Only records labelled Discount take the second branch. Both branches draw
                    ' the same way, with the label or name on the left and the amount on the
                    ' right.
                    If Trim(stritemname).ToUpper <> Trim("Discount").ToUpper Then
                        e.Graphics.DrawString(stritemname, objfont, Brushes.Black, objRectangleTrans, objFormat)
                        ' The amount text goes through Val and is formatted again, so padding in
                        ' the record has no effect.
                        e.Graphics.DrawString(Format(Val(dblAmt), Format_AmtWithPaise), objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                    Else
                        strOutput = "Discount"
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                        ' The discount amount is right-aligned like the return amounts.
                        e.Graphics.DrawString(Format(Val(dblAmt), Format_AmtWithPaise), objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                    End If
                Next
                ' The cursor moves past the last return record.
                intTop = intTop + intFontHeight

                ' The "Return" total prints only when the buffer holds more than one record. A
                ' single return line with no discount shows its own amount but no Return total.
                If UBound(arryLines) > 0 Then
                    ' The Return total uses the 75/25 split.
                    objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.75, intFontHeight)
                    objRectangleTransAmt = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.25, intFontHeight)
                    strOutput = "Return : "
                    ' Right-aligned label.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat1)
                    ' The return total is the sum of the return lines' basic amounts, without
                    ' their discounts.
                    strOutput = Format(TotBasic_amount, Format_AmtWithPaise)
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                    ' The cursor moves past the Return total row.
                    intTop = intTop + intFontHeight
                End If
            End If
            '----ENd
            '--
            objPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            ' Solid again after the dotted setting from the item loop. This full-width rule
            ' separates the items from the totals.
            e.Graphics.DrawLine(objPen, intLeft, intTop, intPageWidth, intTop)
            '---
            intFontHeight = 15
            ' Rows from here on are 15 high.
            objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
            ' The "#Incl Gst" note shows only when VAT details are enabled. The row it sits on
            ' also carries the total.
            strOutput = "#Incl Gst"
            ' When VAT details are off, an empty string is drawn, and the row is still used by the
            ' Total.
            If Prop_Print_Vat_Details = False Then strOutput = ""
            ' Left-aligned note in the same row as the Total.
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
            ' The total column is widened 25 px to the left. Every row of the total ladder reuses
            ' this rectangle's Left and Width, with its label in a 100 px box just left of it.
            objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left - 25, intTop, objRectangleTransAmt.Width + 25, intFontHeight)
            ' RSet pads on the left to 12 characters. A longer value is cut to 12 by RSet.
            strOutput = RSet(Format(dblBasic_Amt, Format_AmtWithPaise), 12)
            ' The Total amount is bold. The font goes back to regular for its label.
            objfont = New Font(FontName, 8, FontStyle.Bold)
            ' Right-aligned in the widened amount column.
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
            ' The label box is 100 pixels wide and ends at the amount column's left edge.
            objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
            objfont = New Font(FontName, 8, FontStyle.Regular)
            strOutput = "Total : "
            ' Right-aligned, so "Total : " sits next to the amount.
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            '----ServiceCharge
            If Not (Val(dblBill_Service_Charge) = 0) Then
                ' Each ladder row adds one 15-pixel row only when its amount is nonzero. Absent
                ' charges leave no gap.
                intTop = intTop + intFontHeight
                ' Same Left and Width as the Total amount, moved to the new row.
                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, intTop, objRectangleTransAmt.Width, intFontHeight)
                ' "#####.00" gives no leading zero for amounts below 1. For example, 0.5 prints
                ' ".50" and 5 prints "5.00".
                strOutput = RSet(Format(dblBill_Service_Charge, "#####.00"), 10)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
                ' Only the label shows the sign. The amount prints as stored.
                strOutput = "(+) SrvChrg  :"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            End If
            '----Tcs Amount
            If Not (Val(dblBill_Tcs_Amt) = 0) Then
                ' The TCS row follows the same ladder pattern.
                intTop = intTop + intFontHeight
                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, intTop, objRectangleTransAmt.Width, intFontHeight)
                ' Same two-decimal format as the other ladder rows.
                strOutput = RSet(Format(dblBill_Tcs_Amt, "#####.00"), 10)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
                ' Plus label. The value is printed as stored.
                strOutput = "(+) TCS      :"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            End If
            '----Packing
            If Not (Val(dblBill_Packing_Amt) = 0) Then
                ' The packing row is added only when nonzero.
                intTop = intTop + intFontHeight
                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, intTop, objRectangleTransAmt.Width, intFontHeight)
                strOutput = RSet(Format(dblBill_Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
                ' Plus label for packing.
                strOutput = "(+) Packing  :"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            End If
            '---Freight
            If Not (Val(dblBill_Freight_Amt) = 0) Then
                ' The freight row is added only when nonzero.
                intTop = intTop + intFontHeight
                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, intTop, objRectangleTransAmt.Width, intFontHeight)
                strOutput = RSet(Format(dblBill_Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
                ' Plus label for freight.
                strOutput = "(+) Freight  :"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            End If
            '---BilletemDiscount
            If Not (Val(dblBillItem_Dis) = 0) Then
                ' The bill item discount is the bill-level total from the head row, not the sum of
                ' the lines just printed.
                intTop = intTop + intFontHeight
                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, intTop, objRectangleTransAmt.Width, intFontHeight)
                ' A stored value prints as is, so a negative stored discount would show a minus
                ' sign as well as the (-) label.
                strOutput = RSet(Format(dblBillItem_Dis, "#####.00"), 10)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
                ' Minus label for item discount.
                strOutput = "(-) Item Dis :"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            End If
            '----BilletemDiscount
            If Not (Val(dblBillItem_Dis2) = 0) Then
                ' The second item discount row.
                intTop = intTop + intFontHeight
                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, intTop, objRectangleTransAmt.Width, intFontHeight)
                strOutput = RSet(Format(dblBillItem_Dis2, "#####.00"), 10)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
                ' Minus label for item offer discount.
                strOutput = "(-) I.Off Dis:"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            End If
            '----BilleCashDiscount
            If Not (Val(dblBillCash_Disc1_Amt) = 0) Then
                ' Cash discount 1 row. Its amount was already counted in savings.
                intTop = intTop + intFontHeight
                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, intTop, objRectangleTransAmt.Width, intFontHeight)
                strOutput = RSet(Format(dblBillCash_Disc1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
                ' Minus label for cash discount.
                strOutput = "(-) Cash Dis :"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            End If
            '----BilleCashDiscount
            If Not (Val(dblBillcash_Disc2_Amt) = 0) Then
                ' Cash discount 2 row. Its amount was already counted in savings.
                intTop = intTop + intFontHeight
                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, intTop, objRectangleTransAmt.Width, intFontHeight)
                strOutput = RSet(Format(dblBillcash_Disc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
                ' Minus label for the offer cash discount.
                strOutput = "(-) Offr Dis :"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            End If
            '--------BillexchangeAmount
            If Not (Val(dblBill_Exchange_amount) = 0) Then
                ' The bill-level exchange row.
                intTop = intTop + intFontHeight
                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, intTop, objRectangleTransAmt.Width, intFontHeight)
                strOutput = RSet(Format(dblBill_Exchange_amount, "#####.00"), 10)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
                ' Minus label for exchange.
                strOutput = "(-) Exchange :"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            End If
            '----BillRedeem
            If Not (Val(dblLoyadis) = 0) Then
                ' Loyalty redemption row.
                intTop = intTop + intFontHeight
                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, intTop, objRectangleTransAmt.Width, intFontHeight)
                strOutput = RSet(Format(dblLoyadis, "#####.00"), 10)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
                ' Minus label for loyalty discount.
                strOutput = "(-) Loya Dis :"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            End If
            ' Round-off comes last in the ladder, just before the quantity block.
            If Not (Val(dblBill_Round_Off_Amt) = 0) Then
                intTop = intTop + intFontHeight
                objRectangleTransAmt = New Rectangle(objRectangleTransAmt.Left, intTop, objRectangleTransAmt.Width, intFontHeight)
                ' Printed with its stored sign.
                strOutput = RSet(Format(dblBill_Round_Off_Amt, "#####.00"), 10)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objRectangle = New Rectangle(objRectangleTransAmt.Left - 100, intTop, 100, intFontHeight)
                ' The label has no plus or minus, since round-off can go either way.
                strOutput = "Round Off:"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            End If
            ' This block appears only when Bill_Total_Qty is nonzero. "Qty" and its value depend
            ' on Print_Tot_Qty, but the Items count always prints within the block.
            If dblTotalQty <> 0 Then
                ' The quantity block starts one row below the last ladder row.
                intTop = intTop + intFontHeight
                ' This two-row rectangle covers the block's left 40%. It is not drawn.
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth * 0.4, intFontHeight * 2)
                objPen.Color = Color.Black
                objPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
                ' Formatted with the widest decimal count seen among the sale lines. For example,
                ' 12.5 with cut_ting 3 prints 12.500.
                strQty = Format(dblTotalQty, IIf(cut_ting = 0, "#0", "#0." & New String("0"c, cut_ting)))
                strOutput = "Qty : "
                ' The label column is 60% of 40%, that is 24% of the width. For example, 67 on a
                ' width of 280 after rounding.
                objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.4 * 0.6, intFontHeight)
                If Sales_Print_Ini.Print_Tot_Qty = True Then
                    ' The Qty label prints only when Print_Tot_Qty is set.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                End If
                strOutput = strQty
                ' The value column is 40% of 40%, that is 16%, directly after the label.
                objRectangleTrans = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, intTop, intPageWidth * 0.4 * 0.4, intFontHeight)
                ' Values in this block are 10 pt bold.
                objfont = New Font(FontName, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then
                    ' The value prints only with Print_Tot_Qty, like the label.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                End If
                strOutput = "Items : "
                ' The Items row sits one row below Qty, even when the Qty row is not printed.
                objRectangleTrans = New Rectangle(intLeft, objRectangleTrans.Top + objRectangleTrans.Height, intPageWidth * 0.4 * 0.6, intFontHeight)
                ' The label goes back to regular 8 pt.
                objfont = New Font(FontName, 8, FontStyle.Regular)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                ' L counts every non-voided line, return lines included.
                strOutput = L
                ' The Items value column matches the Qty value column.
                objRectangleTrans = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.4 * 0.4, intFontHeight)
                objfont = New Font(FontName, 10, FontStyle.Bold)
                ' The line count is converted to text on assignment and drawn in 10 pt bold.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
            End If
            '-----
            If dblTotalQty = 0 Then intTop = intTop + intFontHeight
            ' The net box takes the right 60% less 5 pixels and is two rows high, so it sits
            ' beside the Qty and Items rows. For example, a width of 280 gives x 117, width 163.
            objRectangle = New Rectangle(intPageWidth - (intPageWidth * 0.6) + 5, intTop, (intPageWidth * 0.6) - 5, intFontHeight * 2)
            objPen.Color = Color.Black
            objPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            ' The net amount is the largest text in the totals, 12 pt bold.
            objfont = New Font(FontName, 12, FontStyle.Bold)
            ' Padded to 12 characters and right-aligned in the box.
            strOutput = RSet(Format(dblNet_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat1)
            ' A rule along the box's top edge.
            e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top, intPageWidth, objRectangle.Top)
            ' The second rule, 2 px higher, gives a double line above the net amount.
            e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top - 2, intPageWidth, objRectangle.Top - 2)
            ' A rule along the box's bottom edge, closing the net amount band.
            e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top + objRectangle.Height, intPageWidth, objRectangle.Top + objRectangle.Height)
            '------Tender Print
            intTop = objRectangle.Top + objRectangle.Height + 10
            ' Tender rows print only when Print_Tender_Dtl is set.
            If Sales_Print_Ini.Print_Tender_Dtl Then
                ' The tender area starts 10 pixels below the net band.
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                objPen.Color = Color.LightGray
                objPen.Color = Color.Black
                ' Tender rows use 10 pt bold.
                objfont = New Font(FontName, 10, FontStyle.Bold)
                ' One row per payment record. An empty payment view adds no rows.
                For i = 0 To Dv_Paym.Count - 1
                    ' DataView.Find needs Dv_Tender sorted on the tender code. An unknown code
                    ' gives -1, and indexing with it throws, which ends the page in the Catch.
                    line = Dv_Tender.Find(Dv_Paym(i)("Bill_Paym_TenderCode").ToString)
                    ' The tender name takes the left 30%.
                    objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.3, intFontHeight)
                    ' The tender description is padded or cut to 13 characters, then a colon is
                    ' added.
                    strOutput = LSet(Mid(Dv_Tender(line)("Description").ToString, 1, 13), 13) & ":"
                    ' Left-aligned name followed by a colon.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                    ' The amount takes the next 50% and is left-aligned, so RSet padding lines up
                    ' the digits only in fixed-width output.
                    objRectangleTransRate = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.5, intFontHeight)
                    ' Val and then format, so an empty amount prints as zero with the paise
                    ' format.
                    strOutput = RSet(Format(Val(Dv_Paym(i)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat)
                    ' The cursor moves to the bottom of the row just drawn.
                    intTop = objRectangleTrans.Top + objRectangleTrans.Height
                Next
                ' Records the tender rows' area for the next step. It does not affect drawing.
                objRectangleTransArea = New Rectangle(objRectangle.Left, objRectangle.Top + objRectangle.Height, intPageWidth, objRectangleTrans.Top - objRectangle.Top)
                '----Print Bill
                If Not (Val(dblTotCash_Bal) = 0) Then
                    ' Tender and Balance use the right half for the amount and a 100-pixel label
                    ' box just left of it.
                    objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                    objRectangleTrans = New Rectangle(intPageWidth - (intPageWidth * 0.5), intTop, intPageWidth * 0.5, intFontHeight)
                    ' The cash tendered, padded to 10 and right-aligned.
                    strOutput = RSet(Format(dblTotCashTendered, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat1)
                    objRectangleTransRate = New Rectangle(objRectangleTrans.Left - 100, objRectangleTrans.Top, 100, intFontHeight)
                    strOutput = "Tender :"
                    ' Right-aligned label ending at the amount's left edge.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat1)

                    '----
                    intTop = intTop + intFontHeight
                    objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                    objRectangleTrans = New Rectangle(intPageWidth - (intPageWidth * 0.5), intTop, intPageWidth * 0.5, intFontHeight)
                    ' The cash returned, padded to 10 and right-aligned.
                    strOutput = RSet(Format(dblTotCash_Bal, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat1)
                    objRectangleTransRate = New Rectangle(objRectangleTrans.Left - 100, objRectangleTrans.Top, 100, intFontHeight)
                    strOutput = "Balance :"
                    ' Right-aligned Balance label.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat1)
                    ' The cursor moves below the Balance row.
                    intTop = objRectangleTrans.Top + objRectangleTrans.Height
                End If
                ' Extends the tracked area down to the current cursor. The cursor itself is not
                ' changed.
                objRectangleTransArea = New Rectangle(objRectangleTransArea.Left, objRectangleTransArea.Top + objRectangleTransArea.Height, intPageWidth, intTop - (objRectangleTransArea.Top + objRectangleTransArea.Height))
            End If
            '----VatChecker
            If Prop_Print_Tax_Summary = 1 Then
                '---Print taxSummary
                If Dv_TaxSum.Count > 0 Then
                    ' The tax table starts one row below the tender area or the net band.
                    intTop = intTop + intFontHeight
                    ' A full-width header row, outlined in gray after the headings are drawn.
                    objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                    ' The tax columns take 15, 27, 17, 17 and 17 percent, which is 93% of the
                    ' width.
                    objRectangleTrans = New Rectangle(0, intTop, intPageWidth * 0.15, intFontHeight)
                    ' The Amt column follows the Tax% column.
                    objRectangleTransQty = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, intTop, intPageWidth * 0.27, intFontHeight)
                    objRectangleTransRate = New Rectangle(objRectangleTransQty.Left + objRectangleTransQty.Width, intTop, intPageWidth * 0.17, intFontHeight)
                    objRectangleTransDesc = New Rectangle(objRectangleTransRate.Left + objRectangleTransRate.Width, intTop, intPageWidth * 0.17, intFontHeight)
                    ' The last column ends at 93% of the width.
                    objRectangleTransAmt = New Rectangle(objRectangleTransDesc.Left + objRectangleTransDesc.Width, intTop, intPageWidth * 0.17, intFontHeight)
                    objfont = New Font(FontName, 8, FontStyle.Bold)
                    ' All tax headings are right-aligned, matching the numbers below them.
                    e.Graphics.DrawString("Tax%", objfont, Brushes.Black, objRectangleTrans, objFormat1)
                    e.Graphics.DrawString("Amt", objfont, Brushes.Black, objRectangleTransQty, objFormat1)
                    e.Graphics.DrawString("Gst", objfont, Brushes.Black, objRectangleTransRate, objFormat1)
                    e.Graphics.DrawString("SGst", objfont, Brushes.Black, objRectangleTransDesc, objFormat1)
                    e.Graphics.DrawString("CGst", objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                    ' The gray outline covers only the heading row.
                    e.Graphics.DrawRectangle(Pens.Gray, objRectangle)
                    ' Data rows are regular 8 pt.
                    objfont = New Font(FontName, 8, FontStyle.Regular)
                    ' The cursor moves to the first tax row.
                    intTop = intTop + intFontHeight
                    ' One row per tax summary record, plus an extra cess row where cess applies.
                    For i = 0 To Dv_TaxSum.Count - 1
                        objRectangleTrans = New Rectangle(0, intTop, intPageWidth * 0.15, intFontHeight)
                        ' objRectangle.Width equals intPageWidth here, so these columns match the
                        ' heading columns.
                        objRectangleTransQty = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, intTop, objRectangle.Width * 0.27, intFontHeight)
                        objRectangleTransRate = New Rectangle(objRectangleTransQty.Left + objRectangleTransQty.Width, intTop, objRectangle.Width * 0.17, intFontHeight)
                        objRectangleTransDesc = New Rectangle(objRectangleTransRate.Left + objRectangleTransRate.Width, intTop, intPageWidth * 0.17, intFontHeight)
                        objRectangleTransAmt = New Rectangle(objRectangleTransDesc.Left + objRectangleTransDesc.Width, intTop, intPageWidth * 0.17, intFontHeight)
                        ' Tax rate with two decimals. For example, 5 prints 5.00.
                        strOutput = Format(Val(Dv_TaxSum(i)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat1)
                        ' The taxable amount is derived by taking the net amount and subtracting
                        ' TCS, packing, freight, GST and all three cess amounts. For example, net
                        ' 1180 with GST 180 and no other charges prints 1000.
                        strOutput = Format(Val(Dv_TaxSum(i)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(i)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(i)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(i)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        ' Right-aligned taxable amount.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransQty, objFormat1)
                        strOutput = Format(Val(Dv_TaxSum(i)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        ' The GST amount goes under the Gst heading.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat1)
                        strOutput = Format(Val(Dv_TaxSum(i)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        ' The state part goes under SGst.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransDesc, objFormat1)
                        strOutput = Format(Val(Dv_TaxSum(i)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        ' The central part goes under CGst.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                        ' The cursor moves past the tax row before a possible cess row.
                        intTop = intTop + intFontHeight
                        ' The cess row appears only when cess is nonzero. Additional cess prints
                        ' only inside it, although it is always subtracted from the taxable amount
                        ' above.
                        If Val(Dv_TaxSum(i)("Bill_Cess_Amt") & "") <> 0 Then
                            ' The cess row uses the same five columns.
                            objRectangleTrans = New Rectangle(0, intTop, intPageWidth * 0.15, intFontHeight)
                            objRectangleTransQty = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, intTop, objRectangle.Width * 0.27, intFontHeight)
                            objRectangleTransRate = New Rectangle(objRectangleTransQty.Left + objRectangleTransQty.Width, intTop, objRectangle.Width * 0.17, intFontHeight)
                            objRectangleTransDesc = New Rectangle(objRectangleTransRate.Left + objRectangleTransRate.Width, intTop, intPageWidth * 0.17, intFontHeight)
                            objRectangleTransAmt = New Rectangle(objRectangleTransDesc.Left + objRectangleTransDesc.Width, intTop, intPageWidth * 0.17, intFontHeight)
                            strOutput = "+ Cess "
                            ' The first column shows "+ Cess" and the rate, for example "+ Cess
                            ' 1.00".
                            strOutput = strOutput & Format(Val(Dv_TaxSum(i)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat1)
                            strOutput = Format(Val(Dv_TaxSum(i)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            ' The cess amount sits under the Gst column, not under Amt.
                            e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat1)
                            If Val(Dv_TaxSum(i)("Bill_AddlCess_Amt") & "") <> 0 Then
                                strOutput = "Addl Cess"
                                ' The additional cess label takes the SGst column.
                                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransDesc, objFormat1)

                                strOutput = Format(Val(Dv_TaxSum(i)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                ' The additional cess amount takes the CGst column.
                                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                            End If
                            ' The cursor moves past the cess row.
                            intTop = intTop + intFontHeight
                        End If
                    Next
                End If
                '---End tax summary
            End If
            '----Printing Total Saving
            If Val(ModConfigVariable.Config_Var_Print_U_Have_Saved_Value) = 0 Then dblTot_SavingAmt = 0
            ' The savings box appears only for a positive total, with the label box taking 40% and
            ' the amount the remaining 60%.
            If Val(dblTot_SavingAmt) > 0 Then
                ' The savings box starts one row below the previous section.
                intTop = intTop + intFontHeight
                strOutput = "Saved"
                ' The label box takes the left 40%.
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth * 0.4, intFontHeight)
                ' The label is 10 pt regular.
                objfont = New Font(FontName, 10, FontStyle.Regular)
                ' Gray border around the label.
                e.Graphics.DrawRectangle(Pens.Gray, objRectangle)
                ' Left-aligned Saved label.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                strOutput = Format(dblTot_SavingAmt, Format_AmtWithPaise)
                ' The amount box's width is the page width minus the label width, so it ends
                ' exactly at the right edge.
                objRectangle = New Rectangle(objRectangle.Left + objRectangle.Width, intTop, intPageWidth - objRectangle.Width, intFontHeight)
                ' The amount is 12 pt bold.
                objfont = New Font(FontName, 12, FontStyle.Bold)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                e.Graphics.DrawRectangle(Pens.Gray, objRectangle)
                ' The cursor moves past the savings row.
                intTop = intTop + intFontHeight
            End If
            '----Customer Details Print
            objfont = New Font(FontName, 8, FontStyle.Regular)
            ' Only the first customer row is used. An empty view skips the whole block, loyalty
            ' included.
            If Dv_Cust.Count > 0 Then
                ' The block starts one row below the previous section.
                intTop = intTop + intFontHeight
                strOutput = String.Empty
                ' A blank id leaves strOutput empty, but the row is still drawn and the cursor
                ' still moves below.
                If Dv_Cust.Item(0)("Cust_Id").ToString <> String.Empty Then
                    ' Mid takes up to intPageWidth characters, a count and not pixels. The
                    ' rectangle's clipping is what actually limits the text.
                    strOutput = "Cust ID : " & Mid(Dv_Cust.Item(0)("Cust_Id").ToString, 1, intPageWidth)
                End If
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                ' The id and the name are bold.
                objfont = New Font(FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                ' The cursor always moves past the id row, even when it was blank.
                intTop = intTop + intFontHeight

                ' A blank name takes no row.
                If Dv_Cust.Item(0)("Cust_Name").ToString <> String.Empty Then
                    strOutput = Mid(Dv_Cust.Item(0)("Cust_Name").ToString, 1, intPageWidth)
                    objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                    intTop = intTop + intFontHeight
                End If

                ' The detail lines below are regular 8 pt.
                objfont = New Font(FontName, 8, FontStyle.Regular)
                ' Each customer detail line needs both its INI flag and a non-empty value. Skipped
                ' lines take no vertical space.
                If Sales_Print_Ini.Print_Cust_Address1 = True Then
                    ' The address line prints only with both its INI flag and a non-blank value.
                    If Dv_Cust.Item(0)("Cust_Address_1").ToString <> String.Empty Then
                        strOutput = Mid(Dv_Cust.Item(0)("Cust_Address_1").ToString, 1, intPageWidth)
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                        intTop = intTop + intFontHeight
                    End If
                End If
                '----Print Cust_Address2
                If Sales_Print_Ini.Print_Cust_Address2 = True Then
                    ' The second address follows the same rule.
                    If Dv_Cust.Item(0)("Cust_Address_2").ToString <> String.Empty Then
                        strOutput = Mid(Dv_Cust.Item(0)("Cust_Address_2").ToString, 1, intPageWidth)
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                        intTop = intTop + intFontHeight
                    End If
                End If
                '----Print Cust_Place And City_Place
                If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                    ' The place-and-city flag controls two lines, Address_3 and Place, each
                    ' skipped when blank.
                    If Dv_Cust.Item(0)("Cust_Address_3").ToString <> String.Empty Then
                        strOutput = Mid(Dv_Cust.Item(0)("Cust_Address_3").ToString, 1, intPageWidth)
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                        intTop = intTop + intFontHeight
                    End If
                    ' Place prints under Address_3 with the same flag.
                    If Dv_Cust.Item(0)("Cust_Place").ToString <> String.Empty Then
                        strOutput = Mid(Dv_Cust.Item(0)("Cust_Place").ToString, 1, intPageWidth)
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                        intTop = intTop + intFontHeight
                    End If
                End If
                '----
                If Sales_Print_Ini.Print_Cust_Phone = True Then
                    ' The mobile number prints under the phone flag.
                    If Dv_Cust.Item(0)("Cust_Mobile").ToString <> String.Empty Then
                        strOutput = Mid(Dv_Cust.Item(0)("Cust_Mobile").ToString, 1, intPageWidth)
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                        intTop = intTop + intFontHeight
                    End If
                End If
                '----Outstanding Amount Print
                If Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                    ' The count check sits in the outer If because VB's And evaluates both sides.
                    ' Reading row 0 here only happens once the count is known to be positive.
                    If Not (Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") = 0) Then
                        ' The outstanding amount is formatted with paise.
                        strOutput = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        ' A 10 pt bold font created inline for this row only. objfont stays
                        ' regular.
                        e.Graphics.DrawString(strOutput, New Font(FontName, 10, FontStyle.Bold), Brushes.Black, objRectangle, objFormat)
                        intTop = intTop + intFontHeight
                    End If
                End If
                '----Due Amount Print
                If Prop_Pending_Due = True And Dv_CustDue_Pend.Count > 0 Then
                    ' A zero due amount prints no row.
                    If Not (Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") = 0) Then
                        ' The due amount is formatted with paise.
                        strOutput = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Format_AmtWithPaise)
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        ' A 10 pt bold font inline, like the Outstanding row.
                        e.Graphics.DrawString(strOutput, New Font(FontName, 10, FontStyle.Bold), Brushes.Black, objRectangle, objFormat)
                        intTop = intTop + intFontHeight
                    End If
                End If
                '-----
                If Val(ModConfigVariable.Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    ' The loyalty block starts one row below the customer lines.
                    intTop = intTop + intFontHeight
                    objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                    ' This replaces the one-row rectangle just built. Neither is drawn.
                    objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight * 2)
                    ' The label column takes the left 40%.
                    objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.4, intFontHeight)
                    ' With the opening switch on, three headings take 40, 30 and 30 percent.
                    If Val(ModConfigVariable.Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        strOutput = "Points Opening"
                        ' Left-aligned Points Opening heading.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                        objRectangleTransRate = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.3, intFontHeight)
                        strOutput = "Earned"
                        ' Earned heading in the middle column.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat)
                        objRectangleTransQty = New Rectangle(objRectangleTransRate.Left + objRectangleTransRate.Width, objRectangleTransRate.Top, intPageWidth * 0.3, intFontHeight)
                        ' Closing is drawn after the If, in objRectangleTransQty.
                        strOutput = "Closing"
                    Else
                        ' Without opening details, only one 40% column, Total Points, is used.
                        objRectangleTransQty = New Rectangle(intLeft, intTop, intPageWidth * 0.4, intFontHeight)
                        strOutput = "Total Points"
                    End If
                    ' Draws the Closing or Total Points heading, whichever branch set strOutput.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransQty, objFormat)
                    ' The value row sits directly under the headings.
                    intTop = objRectangleTrans.Top + objRectangleTrans.Height
                    objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.4, intFontHeight)
                    ' Point values are 10 pt bold.
                    objfont = New Font(FontName, 10, FontStyle.Bold)
                    ' Opening points are worked out, not read. The head row's points are treated
                    ' as the closing balance, and this bill's earned points from the detail row
                    ' are subtracted. For example, head 250 and detail 30 print Opening 220,
                    ' Earned 30 and Closing 250. When the head points are 0, the subtraction is
                    ' skipped and Opening prints blank.
                    If Val(ModConfigVariable.Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        strOutput = String.Empty
                        ' The Double from Val is stored as text, for example "250".
                        If Dv_Loyprg_Head.Count > 0 Then strOutput = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        If Dv_Loyprg_Dtl.Count > 0 And Val(strOutput) <> 0 Then
                            ' Assigning the difference back makes strOutput its text form again.
                            strOutput = Val(strOutput) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        End If
                        ' A zero value prints as blank rather than 0.
                        If Val(strOutput) = 0 Then strOutput = String.Empty
                        ' Opening value in the 40% column.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                        objRectangleTransRate = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.3, intFontHeight)
                        strOutput = String.Empty
                        ' Earned points come from the first detail row.
                        If Dv_Loyprg_Dtl.Count > 0 Then strOutput = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        ' A zero earned value prints blank.
                        If Val(strOutput) = 0 Then strOutput = String.Empty
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat)
                        ' The Closing column follows Earned.
                        objRectangleTransQty = New Rectangle(objRectangleTransRate.Left + objRectangleTransRate.Width, objRectangleTransRate.Top, intPageWidth * 0.3, intFontHeight)
                    Else
                        ' Without opening details, the single value sits in the left 40%.
                        objRectangleTransQty = New Rectangle(intLeft, intTop, intPageWidth * 0.4, intFontHeight)
                    End If
                    strOutput = String.Empty
                    ' Closing and Total Points both show the head row's points.
                    If Dv_Loyprg_Head.Count > 0 Then strOutput = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    If Val(strOutput) = 0 Then strOutput = String.Empty
                    ' Left-aligned points value.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransQty, objFormat)
                    '-----Print End
                    objfont = New Font(FontName, 8, FontStyle.Regular)
                    ' The cursor moves past the value row.
                    intTop = objRectangleTrans.Top + objRectangleTrans.Height
                End If
            End If
            '----Printing Complementary
            If strcomplementary <> String.Empty Then
                ' The offer table starts 10 pixels below the previous section.
                intTop = intTop + 10
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                objPen.Color = Color.Gray
                ' Gray outline around the caption row.
                e.Graphics.DrawRectangle(objPen, objRectangle)
                '---
                objfont = New Font(FontName, 10, FontStyle.Bold)
                strOutput = "Customer Offers"
                ' The caption is left-aligned in 10 pt bold.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                '----
                intTop = objRectangle.Top + objRectangle.Height
                ' The column heading row directly follows the caption.
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                objPen.Color = Color.LightGray
                ' Pen.Brush returns a solid brush of the pen's colour, so this fills the heading
                ' row light gray.
                e.Graphics.FillRectangle(objPen.Brush, objRectangle)
                objPen.Color = Color.Gray
                ' Gray border over the fill.
                e.Graphics.DrawRectangle(objPen, objRectangle)
                ' The serial column is a fixed 40 pixels.
                objRectangleTrans = New Rectangle(intLeft, intTop, 40, intFontHeight)
                ' The offer text column takes 70% of the rest. For example, (280 - 40) × 0.7 =
                ' 168.
                objRectangleTransQty = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, (intPageWidth - 40) * 0.7, intFontHeight)
                ' The last column takes whatever width remains, 72 in that example.
                objRectangleTransRate = New Rectangle(objRectangleTransQty.Left + objRectangleTransQty.Width, objRectangleTransQty.Top, intPageWidth - objRectangleTrans.Width - objRectangleTransQty.Width, intFontHeight)
                strOutput = "Sno."
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                strOutput = "Customer Offer List"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransQty, objFormat)
                strOutput = "BillQty"
                ' The BillQty heading is drawn, but the rows below fill only the first two
                ' columns.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat)
                ' Offer rows are regular 8 pt.
                objfont = New Font(FontName, 8, FontStyle.Regular)
                ' One element per offer record.
                arryLines = Split(strcomplementary, vbNewLine)
                For j = 0 To UBound(arryLines)
                    ' Each offer row moves the cursor one row down before drawing.
                    intTop = intTop + intFontHeight
                    arryfields = Split(arryLines(j), "-+-")
                    ' The first field is the line number L, trimmed of its padding.
                    stritemname = Trim(arryfields(0))
                    '----
                    strQty = Trim(arryfields(1))
                    '----
                    objRectangleTrans = New Rectangle(intLeft, intTop, 40, intFontHeight)
                    ' The offer text column matches the heading's middle column.
                    objRectangleTransQty = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, (intPageWidth - 40) * 0.7, intFontHeight)
                    objRectangleTransRate = New Rectangle(objRectangleTransQty.Left + objRectangleTransQty.Width, objRectangleTransQty.Top, intPageWidth - objRectangleTrans.Width - objRectangleTransQty.Width, intFontHeight)
                    '----
                    e.Graphics.DrawString(stritemname, objfont, Brushes.Black, objRectangleTrans, objFormat)
                    ' The offer text is drawn from the second field, held in strQty.
                    e.Graphics.DrawString(strQty, objfont, Brushes.Black, objRectangleTransQty, objFormat)
                Next
                ' The border runs from the caption row down to the bottom of the last offer row.
                objRectangle = New Rectangle(intLeft, objRectangle.Top, intPageWidth, objRectangleTransQty.Top + objRectangleTransQty.Height - objRectangle.Top)
                ' The border is drawn with the gray pen from the heading row.
                e.Graphics.DrawRectangle(objPen, objRectangle)
                ' The cursor moves to the bottom of the bordered table.
                intTop = objRectangle.Top + objRectangle.Height
            End If
            '----
            If Dv_Deliv.Count > 0 Then
                ' Or evaluates every part. Reading row 0 is safe because the outer If checks the
                ' count first.
                If Dv_Crate.Count > 0 Or strNewPrintout <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                    ' The delivery section starts one row below the previous section.
                    intTop = intTop + intFontHeight
                    objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                    objPen.Color = Color.Gray
                    objfont = New Font(FontName, 10, FontStyle.Bold)
                    ' Left-aligned caption in 10 pt bold.
                    strOutput = "Home Delivery Bill"
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                    ' The cursor moves under the caption. If no delivered list follows,
                    ' objRectangle stays on this caption row.
                    intTop = objRectangle.Top + objRectangle.Height
                    objfont = New Font(FontName, 8, FontStyle.Regular)
                    ' The delivered product list prints only when records were buffered, that is,
                    ' when no delivery prefix was set.
                    If strNewPrintout <> String.Empty Then
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        objPen.Color = Color.Gray
                        objfont = New Font(FontName, 10, FontStyle.Bold)
                        ' Sub-caption for the delivered list.
                        strOutput = "Delivered Product List"
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                        intTop = objRectangle.Top + objRectangle.Height
                        ' The column heading row.
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        objPen.Color = Color.Black
                        ' Rule above the heading row.
                        e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top, intPageWidth, objRectangle.Top)
                        objPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
                        ' Rule below the heading row.
                        e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top + objRectangle.Height, intPageWidth, objRectangle.Top + objRectangle.Height)
                        ' Columns take 50, 17 and 13 percent, for product, rate and quantity.
                        objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.5, intFontHeight)
                        objRectangleTransRate = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.17, intFontHeight)
                        objRectangleTransQty = New Rectangle(objRectangleTransRate.Left + objRectangleTransRate.Width, objRectangleTransRate.Top, intPageWidth * 0.13, intFontHeight)
                        strOutput = "Product"
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                        strOutput = "Rate"
                        ' The Rate heading is right-aligned, like its values.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat1)
                        strOutput = "Qty"
                        ' The Qty heading is right-aligned.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransQty, objFormat1)
                        ' Data rows are regular 8 pt.
                        objfont = New Font(FontName, 8, FontStyle.Regular)
                        ' Each record has three fields: name, rate and quantity.
                        arryLines = Split(strNewPrintout, vbNewLine)
                        For j = 0 To UBound(arryLines)
                            ' Each row moves the cursor down before drawing.
                            intTop = intTop + intFontHeight
                            arryfields = Split(arryLines(j), "-+-")
                            ' The trimmed name, already cut to 18 characters when it was buffered.
                            stritemname = Trim(arryfields(0))
                            '----
                            dblRate = Trim(arryfields(1))
                            '----
                            strQty = Trim(arryfields(2))
                            '----
                            objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.5, intFontHeight)
                            ' The rate column follows the product column.
                            objRectangleTransRate = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.17, intFontHeight)
                            objRectangleTransQty = New Rectangle(objRectangleTransRate.Left + objRectangleTransRate.Width, objRectangleTransRate.Top, intPageWidth * 0.13, intFontHeight)
                            '----
                            e.Graphics.DrawString(stritemname, objfont, Brushes.Black, objRectangleTrans, objFormat)
                            ' The rate text is converted back through Val and formatted again with
                            ' paise.
                            e.Graphics.DrawString(Format(Val(dblRate), Format_AmtWithPaise), objfont, Brushes.Black, objRectangleTransRate, objFormat1)
                            ' The quantity is drawn as buffered, already formatted with the item's
                            ' decimals.
                            e.Graphics.DrawString(strQty, objfont, Brushes.Black, objRectangleTransQty, objFormat1)
                        Next
                        ' objRectangle now spans from the heading row to the last row, and the
                        ' next delivery row starts at its bottom.
                        objRectangle = New Rectangle(intLeft, objRectangle.Top, intPageWidth, objRectangleTransQty.Top + objRectangleTransQty.Height - objRectangle.Top)
                        ' Rule under the last delivered row.
                        e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top + objRectangle.Height, intPageWidth, objRectangle.Top + objRectangle.Height)
                    End If
                    '----Printing Delivery Boy
                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then
                        ' This starts at objRectangle's bottom, which is the caption row when no
                        ' delivered list was printed.
                        intTop = objRectangle.Top + objRectangle.Height
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        objPen.Color = Color.Black
                        ' Rule under the delivery person row.
                        e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top + objRectangle.Height, intPageWidth, objRectangle.Top + objRectangle.Height)
                        ' The label column is a fixed 78 pixels.
                        objRectangleTrans = New Rectangle(intLeft, intTop, 78, intFontHeight)
                        ' The value takes the rest of the width.
                        objRectangleTransRate = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth - objRectangleTrans.Width, intFontHeight)
                        ' Dv_DelivBoy must be sorted on the person id. An id that is not found
                        ' gives -1 and throws on the next read.
                        line = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString))
                        strOutput = "Deliv Boy"
                        objfont = New Font(FontName, 10, FontStyle.Bold)
                        objPen.Color = Color.Gray
                        ' 10 pt bold label.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                        ' LSet pads or cuts the name to exactly 20 characters.
                        strOutput = LSet(Dv_DelivBoy(line)("DelBoy_Name").ToString & "", 20)
                        objfont = New Font(FontName, 8, FontStyle.Bold)
                        ' The name is 8 pt bold.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat)
                        ' The font goes back to regular.
                        objfont = New Font(FontName, 8, FontStyle.Regular)
                    End If
                    '----Delivery Remark
                    If Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                        ' The remark row stacks under the delivery person row, or under the
                        ' caption or list when there is no person row.
                        intTop = objRectangle.Top + objRectangle.Height
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        objPen.Color = Color.Gray
                        ' Gray rule under the remark row.
                        e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top + objRectangle.Height, intPageWidth, objRectangle.Top + objRectangle.Height)
                        objRectangleTrans = New Rectangle(intLeft, intTop, 78, intFontHeight)
                        objRectangleTransRate = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth - objRectangleTrans.Width, intFontHeight)
                        strOutput = "Deliv Rem"
                        objfont = New Font(FontName, 10, FontStyle.Bold)
                        objPen.Color = Color.Gray
                        ' 10 pt bold label in the 78-pixel column.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                        ' LSet returns exactly 20 characters, so longer remarks are cut. The
                        ' delivery person name and the bill note are cut the same way.
                        strOutput = LSet(Dv_Deliv(0)("deliv_remarks").ToString, 20)
                        objfont = New Font(FontName, 12, FontStyle.Bold)
                        ' The remark is drawn in 12 pt bold inside a 15-high row, so large glyphs
                        ' may be clipped.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat)
                        objfont = New Font(FontName, 8, FontStyle.Regular)
                    End If
                    '----Crate Printing
                    If Dv_Crate.Count > 0 Then
                        ' The crate row follows the last delivery row.
                        intTop = objRectangle.Top + objRectangle.Height
                        objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                        objPen.Color = Color.Gray
                        ' Gray outline around the whole crate row.
                        e.Graphics.DrawRectangle(objPen, objRectangle)
                        ' The crate label box is a fixed 60 pixels.
                        objRectangleTrans = New Rectangle(intLeft, intTop, 60, intFontHeight)
                        objRectangleTransRate = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth - objRectangleTrans.Width, intFontHeight)
                        strOutput = "Crate"
                        objfont = New Font(FontName, 10, FontStyle.Bold)
                        objPen.Color = Color.Gray
                        ' A second outline around the label box.
                        e.Graphics.DrawRectangle(objPen, objRectangleTrans)
                        ' Left-aligned Crate label.
                        e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                        strOutput = ""
                        ' One id per crate record. A comma goes before every id except the first.
                        For i = 0 To Dv_Crate.Count - 1
                            If strOutput <> "" Then
                                strOutput = strOutput & ","
                            End If
                            ' Crate ids are joined with commas and no spaces. The text is clipped
                            ' to the single-row rectangle.
                            strOutput = strOutput & Dv_Crate(i)("Crate_Id")
                        Next
                        objfont = New Font(FontName, 8, FontStyle.Bold)
                        ' The ids are drawn in 10 pt bold, built from the current font's family
                        ' name.
                        e.Graphics.DrawString(strOutput, New Font(objfont.Name, 10, FontStyle.Bold), Brushes.Black, objRectangleTransRate, objFormat)
                        objfont = New Font(FontName, 8, FontStyle.Regular)
                    End If
                    ' The cursor moves below the last delivery row drawn, which is the caption if
                    ' nothing else printed.
                    intTop = objRectangle.Top + objRectangle.Height
                End If
            End If
            ' The note uses a two-row box in 16 pt bold. The cursor moves to that box's bottom
            ' only when a note is printed.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    ' The note starts 10 pixels below the previous section.
                    intTop = intTop + 10
                    ' intFontHeight is 15 here, so the note box is 30 high.
                    objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight * 2)
                    objPen.Color = Color.Gray
                    ' The label column is 78 pixels, matching the delivery rows.
                    objRectangleTrans = New Rectangle(intLeft, intTop, 78, intFontHeight * 2)
                    objRectangleTransRate = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth - objRectangleTrans.Width, intFontHeight * 2)
                    strOutput = "Note"
                    objfont = New Font(FontName, 10, FontStyle.Bold)
                    objPen.Color = Color.Gray
                    ' 10 pt bold label.
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                    strOutput = LSet(Dv_Note(0)("Bill_Note").ToString, 20)
                    ' 16 pt bold for the note text itself.
                    objfont = New Font(FontName, 16, FontStyle.Bold)
                    e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransRate, objFormat)
                    objfont = New Font(FontName, 8, FontStyle.Regular)
                    ' The cursor moves to the bottom of the two-row box.
                    intTop = objRectangle.Top + objRectangle.Height
                End If
            End If
            If strcuttingprint <> String.Empty Then
                ' The pass list starts one row below the previous section.
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                objPen.Color = Color.Gray
                objfont = New Font(FontName, 10, FontStyle.Bold)
                ' Left-aligned caption in 10 pt bold.
                strOutput = "Pass Item List"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat)
                intTop = objRectangle.Top + objRectangle.Height
                ' The column heading row sits right under the caption.
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                objPen.Color = Color.LightGray
                objPen.Color = Color.Black
                ' Rule above the headings, with the pen left black.
                e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top, intPageWidth, objRectangle.Top)
                objPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
                ' Rule below the headings.
                e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top + objRectangle.Height, intPageWidth, objRectangle.Top + objRectangle.Height)
                ' Columns take 50, 13 and 20 percent, so the Amt column ends at 83% of the width.
                objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.5, intFontHeight)
                objRectangleTransQty = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.13, intFontHeight)
                objRectangleTransAmt = New Rectangle(objRectangleTransQty.Left + objRectangleTransQty.Width, objRectangleTransQty.Top, intPageWidth * 0.2, intFontHeight)
                strOutput = "Product"
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTrans, objFormat)
                strOutput = "Qty"
                ' Right-aligned Qty heading.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransQty, objFormat1)
                strOutput = "Amt"
                ' Right-aligned Amt heading.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                objfont = New Font(FontName, 8, FontStyle.Regular)
                ' Pass records are name, quantity and net amount. The amount is read into dblRate
                ' and drawn in the Amt column.
                arryLines = Split(strcuttingprint, vbNewLine)
                ' One row per pass record.
                For j = 0 To UBound(arryLines)
                    ' Each row moves the cursor down before drawing.
                    intTop = intTop + intFontHeight
                    arryfields = Split(arryLines(j), "-+-")
                    ' The name, already cut to 18 characters.
                    stritemname = Trim(arryfields(0))
                    '----
                    strQty = Trim(arryfields(1))
                    '----
                    dblRate = Trim(arryfields(2))
                    '----
                    objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.5, intFontHeight)
                    ' The quantity column follows the product column.
                    objRectangleTransQty = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.13, intFontHeight)
                    objRectangleTransAmt = New Rectangle(objRectangleTransQty.Left + objRectangleTransQty.Width, objRectangleTransQty.Top, intPageWidth * 0.2, intFontHeight)
                    '----
                    e.Graphics.DrawString(stritemname, objfont, Brushes.Black, objRectangleTrans, objFormat)
                    ' The net amount goes through Val and is formatted again, right-aligned.
                    e.Graphics.DrawString(Format(Val(dblRate), Format_AmtWithPaise), objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                    ' The quantity is drawn as buffered.
                    e.Graphics.DrawString(strQty, objfont, Brushes.Black, objRectangleTransQty, objFormat1)
                Next
                ' objRectangle spans from the heading row to the last pass row.
                objRectangle = New Rectangle(intLeft, objRectangle.Top, intPageWidth, objRectangleTransQty.Top + objRectangleTransQty.Height - objRectangle.Top)
                ' Black rule under the last pass row.
                e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top + objRectangle.Height, intPageWidth, objRectangle.Top + objRectangle.Height)
                ' The cursor moves below the pass rows.
                intTop = objRectangle.Top + objRectangle.Height
                '---
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                ' The rule under the total row is gray.
                objPen.Color = Color.Gray
                e.Graphics.DrawLine(objPen, intLeft, objRectangle.Top + objRectangle.Height, intPageWidth, objRectangle.Top + objRectangle.Height)
                objRectangleTrans = New Rectangle(intLeft, intTop, intPageWidth * 0.5, intFontHeight)
                ' 50% plus 33% also ends at 83%, so the total lines up under the Amt column.
                objRectangleTransAmt = New Rectangle(objRectangleTrans.Left + objRectangleTrans.Width, objRectangleTrans.Top, intPageWidth * 0.33, intFontHeight)
                ' The pass total is the running sum of the pass lines' net amounts, paise
                ' included.
                strOutput = RSet(Format(intTot_PassAmt, Format_AmtWithPaise), 10)
                objfont = New Font(FontName, 10, FontStyle.Bold)
                ' Right-aligned pass total in 10 pt bold.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangleTransAmt, objFormat1)
                ' The font goes back to regular.
                objfont = New Font(FontName, 8, FontStyle.Regular)
            End If
            '--
            objfont = New Font(FontName, 8, FontStyle.Bold)
            ' Footer messages, the bar code spacing and the bottom skip all use 15-high rows.
            intFontHeight = 15
            ' Each footer message takes one centered 15-high row only when it is non-empty. Empty
            ' messages leave no gap.
            If Sales_Print_Ini.Message_1 <> "" Then
                ' Each message moves the cursor down before drawing, so the first one starts one
                ' row below the previous section.
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_1
                ' Centred in bold. A message wider than the page wraps inside the 15-high row, and
                ' the rest is clipped.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            ' Messages are tested in fixed order. A blank message in the middle leaves no gap, so
            ' the later ones move up.
            If Sales_Print_Ini.Message_2 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_3 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_4 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_5 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_6 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_7 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_8 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_9 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_10 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_11 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_12 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_13 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_14 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_15 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_16 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_17 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_18 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_19 <> "" Then
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '--
            If Sales_Print_Ini.Message_20 <> "" Then
                ' The last message slot. Any message after the twentieth would need another block
                ' like these.
                intTop = intTop + intFontHeight
                objRectangle = New Rectangle(intLeft, intTop, intPageWidth, intFontHeight)
                strOutput = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If
            '-----
            If Val(Prop_Print_Barcode_Height) > 0 Then
                ' Two rows of space separate the messages from the bar code.
                intTop = intTop + (intFontHeight * 2)
                ' Heights below 10 are raised to 10 and written back to Prop_Print_Barcode_Height.
                ' A height of 0 or less skips the barcode.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The bar code is stretched into the middle half of the width, whatever size
                ' AutoSize gives the control.
                objRectangle = New Rectangle(intLeft + (intPageWidth * 0.25), intTop, intPageWidth * 0.5, Prop_Print_Barcode_Height)
                ' A bar code control created only to render the image. It is disposed once its
                ' text is read.
                Dim BarCode As New C1.Win.C1BarCode.C1BarCode()
                ' Code128 can encode the bill number and the "99" prefix as plain text.
                BarCode.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Code128
                ' AutoSize makes the control size itself to the encoded bar code before the image
                ' is taken.
                BarCode.SizeMode = PictureBoxSizeMode.AutoSize
                ' The bar code holds the trimmed Bill_No, which can differ from the reference
                ' printed in the Bill No box.
                BarCode.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                ' Delivery bills get "99" in front of the bill number, both in the bar code and in
                ' the text printed under it.
                If Prop_Print_Barcode_DeliveryBills = True Then BarCode.Text = "99" & BarCode.Text
                Using objBarImage As Image = BarCode.Image
                    ' Using disposes the bar code image as soon as it has been drawn.
                    e.Graphics.DrawImage(objBarImage, objRectangle)
                End Using
                ' The caption row sits 5 pixels below the bar code.
                objRectangle = New Rectangle(objRectangle.Left, objRectangle.Top + objRectangle.Height + 5, objRectangle.Width, intFontHeight)
                strOutput = "* " & BarCode.Text & " *"
                ' Disposed only after its text was copied into strOutput.
                BarCode.Dispose()
                objfont = New Font(FontName, 10, FontStyle.Bold)
                ' The caption is centred in 10 pt bold.
                e.Graphics.DrawString(strOutput, objfont, Brushes.Black, objRectangle, objFormat2)
            End If

            '----Printing the Footer image-------
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                ' FooterImage_Top is an offset from the running cursor, unlike the header image,
                ' whose top is an absolute position. Zero width stretches to the right edge and
                ' zero height uses 50.
                intTop = intTop + Sales_Print_Ini.FooterImage_Top
                ' If the file is missing, the exception skips the PC_Height update at the end, so
                ' PC_Height keeps whatever it held before this call.
                Dim objimage As Image = Image.FromFile(Sales_Print_Ini.FooterImage)
                ' The left position comes from the INI and the top from the running cursor. Zero
                ' width or height falls back as for the header image.
                objRectangle = New Rectangle(Sales_Print_Ini.FooterImage_Left, intTop, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, intPageWidth - (Sales_Print_Ini.FooterImage_Left)), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(objimage, objRectangle)
                ' Disposing releases the file right after drawing.
                objimage.Dispose()
            End If
            '-----Bottom Skip
            For j = 0 To Sales_Print_Ini.Bottom_Skip
                ' The loop runs Bottom_Skip + 1 times. For example, 0 adds one 15-pixel row and 3
                ' adds 60. A negative value adds none.
                intTop = intTop + intFontHeight
            Next
            '----END : Bottom Skip
            e.Graphics.DrawString("", objfont, Brushes.Black, intLeft, intTop)
            ' PC_Height, the roll paper's length, is the final y plus one more row.
            PC_Height = intTop + intFontHeight
        Catch ex As Exception
            ' Errors are shown in a message box and are not rethrown. The page is still output
            ' with whatever was drawn before the failure.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_08", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try
    End Sub
End Class
