' Draws one complete retail sales bill onto a print page with System.Drawing. It reads the bill
' from views and properties of the class: the first rows of Dv_Head, Dv_Cust, Dv_Deliv and
' Dv_Note, all rows of Dv_Dtl, Dv_Paym and Dv_TaxSum, and lookups in Dv_Item, Dv_DelivDtl,
' Dv_Tender and Dv_DelivBoy. A single Y cursor moves down the page, and many blocks start from Y
' or from the bottom of the rectangle drawn just before them, so blocks cannot be reordered
' without reworking these links. While the item rows are drawn, the loop also builds text buffers
' of returned, delivered, offer and pass items, one record per line with fields joined by -+-, and
' later blocks split them back into table rows. The final cursor plus one row is stored in
' PC_Height, and any exception is reported through ShowErrorMsg, leaving the page as far as it was
' drawn.
Imports System.Drawing.Printing

Partial Public Class Cls_Print

    ''' <summary>
    ''' Handler for a PrintPage event. Positions are measured from the top-left of e.Graphics with X
    ''' held at 0, and the only part of the margins it uses is MarginBounds.Width, taken as
    ''' pageWidth. The handler never sets e.HasMorePages, so the whole bill goes on one page however
    ''' long it gets.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_18(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Str_PrnString As String
        ' Str_LineString1, Str_RemindString1 and Str_LineString start as Nothing. VB string
        ' comparison treats Nothing as equal to String.Empty, so the first append skips the vbCrLf
        ' separator, and a buffer that was never filled tests as empty in the later If checks.
        Dim Str_LineString1 As String
        Dim Str_RemindString1 As String
        Dim Str_CustOfferRemindString As String
        ' Delivered items that were not printed inline, one record per line: name, rate and
        ' quantity joined by -+-. It is printed later as the Delivered Product List.
        Dim Str_DeliveredItems As String = String.Empty
        ' Largest item_decimal seen among sold lines. It starts at 0, only grows, and later sets
        ' the decimals of the total quantity; lines with 0, 3 and 2 decimals leave 3.
        Dim Int_Itm_Decimalpts As Integer
        Dim Int_Is_Remind As Integer
        Dim Int_Remind_Qty As Integer
        ' Despite the Int_ prefix this is a Double. It holds the running total of the net amounts
        ' of lines added to the pass item list, and that total is printed under the list.
        Dim Int_Cur_Amt_Loyalty As Double
        Dim Int_Cnt As Integer
        ' A Long holding the numeric item code from Val; it is the key for the Dv_Item lookup.
        Dim Str_Itm_Code As Long
        Dim Str_Item_ID As String
        Dim Str_Item_Nickname As String
        Dim Str_Itm_Name_Rec As String
        Dim Int_Line_Count As Integer
        Dim Str_Itm_Name As String
        Dim Num_MRP As Double
        Dim Num_Rate As Double
        Dim Num_Qty As Double
        Dim Num_FreeQty As Double
        Dim Num_ItemDiscPerc As Double
        Dim Num_ItemDiscAmount As Double
        Dim Num_ItemDisc2Amount As Double
        Dim Num_ExchangeAmount As Double
        Dim Num_BasicAmt As Double
        Dim Num_Vat_Amt As Double
        Dim Num_NetAmt As Double
        ' Sum of Bill_Basic_Amt over lines that go to the return list, meaning lines with no
        ' positive quantity and no positive free quantity. Any non-zero sum switches on the
        ' Sales/Return block after the items.
        Dim Num_AmtTotalReturn As Double = 0
        Dim Num_BasicAmt_Total As Double
        Dim Num_NetAmt_Total As Double
        Dim Num_VatAmt_Total As Double
        Dim Num_CashDiscPerc1 As Double
        Dim Num_CashDiscAmount1 As Double
        Dim Num_ItemDiscAmount_Total As Double
        Dim Num_ItemDisc2Amount_Total As Double
        Dim Num_CashDiscPerc2 As Double
        Dim Num_CashDiscAmount2 As Double
        Dim Num_ExchangeAmt_Total As Double
        Dim Num_TotalQty As Double
        Dim Num_TotalWeight As Double
        ' Amount shown as You have Saved. It starts with both cash discounts and grows per line by
        ' MRP minus rate times quantity, plus the line's item and offer discounts whether or not
        ' those are printed.
        Dim Num_YouHaveSavedTotal As Double
        Dim Num_TCS_Amt As Double
        Dim Num_Srvchrg_Amt As Double
        Dim Num_Packing_Amt As Double
        Dim Num_Freight_Amt As Double
        Dim Num_Round_off_Amt As Double
        Dim Num_Redeem_Dis_Amt As Double
        Dim Num_Tender_Amt As Double
        Dim Num_Balance_Amt As Double
        ' Delivered quantity of the current line from Dv_DelivDtl, rounded to the item's decimals.
        ' It is reset to 0 for each line and set back to 0 once printed inline, which keeps that
        ' quantity out of the delivered list.
        Dim Num_Val_Deliv As Double

        Dim Int_PackSize As Integer
        ' Row index returned by the Find calls on Dv_Item, Dv_DelivDtl, Dv_Tender and Dv_DelivBoy.
        ' One variable is reused for all of them, so each value is only valid until the next Find.
        Dim int_NAX As Integer

        Dim Str_Qty As String
        Dim Num_Tot_NAX As Double
        Dim Num_Tot_Itemwise_Disc As Double
        ' Return list buffer. It holds four-field records (name, rate, qty, amount) and two-field
        ' discount records (label, amount), and the field count tells the printing loop which
        ' layout to use.
        Dim Str_LineString As String
        ' arrLine1 holds the lines of a buffer after splitting on vbCrLf; arrLine2 holds the
        ' fields of one line after splitting on -+-.
        Dim arrLine1, arrLine2 As Array
        ' Every column width below is a fraction of this value. With a width of 280, for example,
        ' a fraction of 0.35 gives a 98 px box.
        Dim pageWidth As Integer = e.MarginBounds.Width
        Dim X As Integer = 0
        Dim Y As Integer = 0
        ' Row height in px. It is 15 for the company block, 20 for the bill header,
        ' Sales_Print_Ini.LineItemHeight for the item table, and 15 again from the totals onward.
        Dim lineheight As Integer = 15
        Dim Str_Font_Name As String = "Arial"
        ' Three alignments shared by every DrawString call: centred, left (Near) and right (Far).
        ' All three centre text vertically in its rectangle, so a taller rectangle places the text
        ' in its middle.
        Dim strformat As New StringFormat
        Dim strformatLeft As New StringFormat
        Dim strformatRight As New StringFormat
        strformatLeft.Alignment = StringAlignment.Near
        strformatLeft.LineAlignment = StringAlignment.Center
        strformatRight.Alignment = StringAlignment.Far
        strformatRight.LineAlignment = StringAlignment.Center
        strformat.Alignment = StringAlignment.Center
        strformat.LineAlignment = StringAlignment.Center
        Dim Rect As New Rectangle

        Dim Str_Font As Font
        ' One pen is reused for all rules and frames. Its colour and dash style stay as last set,
        ' so a block that draws without setting them inherits the previous block's values.
        Dim Pn_Solid As New Pen(Color.Black, 1)
        Dim Rect_LineString1 As New Rectangle
        Dim Rect_Line_Left As New Rectangle
        Dim Rect_Line As New Rectangle
        Dim Rect_Line_Mid As New Rectangle
        Dim Rect_Line_Right As New Rectangle
        ' These five rectangles are reused as column cells by every table on the bill. In the item
        ' table they hold description, rate, MRP, quantity and amount, and the final position of
        ' Rect_CompName also fixes the totals column.
        Dim Rect_CompName As New Rectangle

        Try

            ' Runs before anything else is drawn, so whatever it paints lies beneath the whole
            ' bill.
            Call Fill_Printpage_White(sender, e)

            If Sales_Print_Ini.Image <> String.Empty Then
                ' The logo is loaded from the path in the settings and disposed right after
                ' drawing. A missing or unreadable file raises an exception, which ends the page
                ' in the Catch below.
                Dim PrntImg As Image = Image.FromFile(Sales_Print_Ini.Image)
                ' A zero width stretches the image from Image_Left to the right edge, and a zero
                ' height becomes 50 px. With pageWidth 280 and Image_Left 20 the image is 260 px
                ' wide.
                Rect = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, pageWidth - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(PrntImg, Rect)
                PrntImg.Dispose()
            End If

            Str_PrnString = ""
            ' The title is optional: a blank or all-space title draws nothing and takes no space.
            ' Otherwise it is centred and underlined at the very top of the page, ignoring the
            ' configured positions.
            If Trim(Prop_CompTitle) <> String.Empty Then
                Str_PrnString = Prop_CompTitle
                Str_Font = New Font(Str_Font_Name, 8, FontStyle.Underline)
                Rect = New Rectangle(0, 0, pageWidth, lineheight)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)
            End If

            Str_PrnString = ""
            Str_PrnString = Prop_CompName
            ' A top of -999 hides the company name. The text is blanked, but the rest of the block
            ' still runs and draws an empty string at that position.
            If Sales_Print_Ini.CompName_Top = -999 Then Str_PrnString = ""
            ' The font is built bold and then replaced with a regular one when CompName_Font_Bold
            ' is 0, so any non-zero value means bold.
            Str_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Str_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced inside Sales_Print_Ini itself with the room from
            ' CompName_Left to the right edge. Later pages therefore reuse the stored value rather
            ' than recomputing it.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = pageWidth - Sales_Print_Ini.CompName_Left

            Rect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first letter of the alignment setting counts, compared without regard to
            ' case. L aligns left, R aligns right, and anything else, including an empty setting,
            ' centres.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            Else
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)
            End If

            ' The tag line block is skipped entirely when the tag line is blank. A top of -999
            ' blanks it the same way as the name.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                Str_PrnString = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then Str_PrnString = ""
                Str_Font = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then Str_Font = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                If Sales_Print_Ini.CompTagLine_Width = 0 Then Sales_Print_Ini.CompTagLine_Width = pageWidth - Sales_Print_Ini.CompTagLine_Left
                Rect = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, Sales_Print_Ini.CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)

                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
                Else
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)
                End If
            End If

            Str_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Str_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            Str_PrnString = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = pageWidth - Sales_Print_Ini.CompAddr1_Left

            Rect = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)

            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            Else
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)
            End If

            Str_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Str_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            Str_PrnString = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = pageWidth - Sales_Print_Ini.CompAddr2_Left

            Rect = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)

            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            Else
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)
            End If

            X = 0
            Y = Rect.Y

            Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)

            ' The GSTIN row is blank when the number is empty or VAT details are off. The row
            ' still takes its height, which keeps the phone line in the same place.
            Str_PrnString = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Str_PrnString = ""
            If Not Prop_Print_Vat_Details Then Str_PrnString = ""
            Y = Y + lineheight
            Rect = New Rectangle(X, Y, pageWidth, lineheight)
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)

            Y = Y + lineheight
            Rect = New Rectangle(X, Y, pageWidth, lineheight)
            ' The phone number is right aligned on its own row, and the rule drawn under it closes
            ' the company block.
            Str_PrnString = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Str_PrnString = ""
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            Y = Y + lineheight
            e.Graphics.DrawLine(Pens.Black, X, Y, pageWidth, Y)


            ' DUPLICATE is centred on an extra row only when Prop_Duplicate is set; otherwise no
            ' row is added.
            If Prop_Duplicate Then
                Str_PrnString = "DUPLICATE"
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)
            End If
            '------------ Bill Header 
            lineheight = 20
            ' The bill header uses 20 px rows. The payment type code of the first head row picks
            ' the label: SP split, CA cash, CC card and WL wallet. Any other or empty code prints
            ' CREDIT BILL.
            Str_Font = New Font(Str_Font_Name, 8, FontStyle.Bold)
            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                Str_PrnString = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                Str_PrnString = "CASH BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                Str_PrnString = "CARD BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                Str_PrnString = "WALLET BILL"
            Else
                Str_PrnString = "CREDIT BILL"
            End If
            ' With tender details turned off, the label is just BILL whatever the payment type.
            If Not Sales_Print_Ini.Print_Tender_Dtl Then Str_PrnString = "BILL"

            Y = Y + lineheight
            ' The type label sits in a filled black box across 35% of the width, with white text;
            ' for pageWidth 280 that box is 98 px.
            Rect = New Rectangle(X, Y, pageWidth * 0.35, lineheight)
            Pn_Solid.DashStyle = Drawing.Drawing2D.DashStyle.Solid
            Pn_Solid.Color = Color.Black
            e.Graphics.FillRectangle(Pn_Solid.Brush, Rect)
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.White, Rect, strformat)
            ' The header shows the trimmed Bill_Ref_No, centred in an outlined box.
            Str_PrnString = Trim(Dv_Head(0)("Bill_Ref_No").ToString)
            Str_PrnString = Str_PrnString.Trim
            Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)

            ' The bill number box takes the right 35% of the width and the Bill No label the 30%
            ' just left of it. For pageWidth 280 the number spans 182 to 280 and the label 98 to
            ' 182, meeting the edge of the type box.
            Rect = New Rectangle(pageWidth - pageWidth * 0.35, Y, pageWidth * 0.35, lineheight)
            e.Graphics.DrawRectangle(Pn_Solid, Rect)
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)
            Str_PrnString = "Bill No"
            Rect = New Rectangle(Rect.Left - pageWidth * 0.3, Y, pageWidth * 0.3, lineheight)

            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)

            '------------ Bill Date & Time

            Y = Rect.Top + Rect.Height + 5
            ' The date row starts 5 px below the bill number row. Its four cells take 21, 30, 23
            ' and 26 percent of the width, which together fill it; for pageWidth 280 that is 59,
            ' 84, 64 and 73 px.
            Str_PrnString = "Date"
            Rect = New Rectangle(X, Y, pageWidth * 0.21, lineheight)
            Pn_Solid.Color = Color.LightGray
            Pn_Solid.Color = Color.Black
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
            ' The date prints as day/month/two-digit year and the time in 24-hour form, both
            ' through Format on the raw head values.
            Str_PrnString = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yy")

            Rect = New Rectangle(Rect.Left + Rect.Width, Y, pageWidth * 0.3, lineheight)
            Pn_Solid.Color = Color.Black
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)

            Str_PrnString = "Time"
            Rect = New Rectangle(Rect.Left + Rect.Width, Y, pageWidth * 0.23, lineheight)
            Pn_Solid.Color = Color.LightGray
            Pn_Solid.Color = Color.Black
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            Str_PrnString = Format(Dv_Head(0)("Bill_Time"), ("HH:mm:ss"))
            Rect = New Rectangle(Rect.Left + Rect.Width, Y, pageWidth * 0.26, lineheight)
            Pn_Solid.Color = Color.Black
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)

            '------------ Billed By & Counter
            Y = Rect.Top + Rect.Height
            ' The user row reuses the same four column widths, showing the login id and the
            ' counter code.
            Str_PrnString = "User"
            Rect = New Rectangle(X, Y, pageWidth * 0.21, lineheight)
            Pn_Solid.Color = Color.LightGray
            Pn_Solid.Color = Color.Black
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
            ' The user cell shows Login_Id, not a field of the bill row.
            Str_PrnString = Login_Id
            Rect = New Rectangle(Rect.Left + Rect.Width, Y, pageWidth * 0.3, lineheight)
            Pn_Solid.Color = Color.Black
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
            Str_PrnString = "Ctr"
            Rect = New Rectangle(Rect.Left + Rect.Width, Y, pageWidth * 0.23, lineheight)
            Pn_Solid.Color = Color.LightGray
            Pn_Solid.Color = Color.Black
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            Str_PrnString = Trim(Dv_Head(0)("Ctr_Code").ToString)
            Rect = New Rectangle(Rect.Left + Rect.Width, Y, pageWidth * 0.26, lineheight)
            Pn_Solid.Color = Color.Black
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)

            '-------- Item Header
            Y = Rect.Top + Rect.Height
            Rect = New Rectangle(X, Y, pageWidth, lineheight)
            Pn_Solid.Color = Color.LightGray
            Pn_Solid.Color = Color.Black

            Str_Font = New Font(Str_Font_Name, 9, FontStyle.Bold)

            Str_PrnString = "Description"
            ' The two config flags choose the column set. Both 1: MRP 24%, rate 24%, qty 22%,
            ' amount 30%. Both 0: qty 50%, amount 50%. MRP only: MRP 32%, qty 29%, amount 39%. Any
            ' other pair, including rate only, gives rate 32%, qty 29%, amount 39%. The MRP cell,
            ' Rect_Line_Right, sits left of the rate cell. The description cell gets zero width
            ' because names print on their own full-width row.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0, lineheight)
                Rect_Line_Right = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.24, lineheight)
                Rect_Line_Mid = New Rectangle(Rect_Line_Right.Left + Rect_Line_Right.Width, Rect_Line_Right.Top, pageWidth * 0.24, lineheight)
                Rect_Line = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Rect_Line_Mid.Top, pageWidth * 0.22, lineheight)
                Rect_CompName = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth * 0.3, lineheight)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0, lineheight)
                Rect_Line = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.5, lineheight)
                Rect_CompName = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth * 0.5, lineheight)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0, lineheight)
                Rect_Line_Right = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.32, lineheight)
                Rect_Line = New Rectangle(Rect_Line_Right.Left + Rect_Line_Right.Width, Rect_Line_Right.Top, pageWidth * 0.29, lineheight)
                Rect_CompName = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth * 0.39, lineheight)
            Else
                Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0, lineheight)
                Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.32, lineheight)
                Rect_Line = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Rect_Line_Mid.Top, pageWidth * 0.29, lineheight)
                Rect_CompName = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth * 0.39, lineheight)
            End If
            ' A column whose Print entry in the settings is 1 replaces its computed cell with its
            ' own left and width; the other columns keep the fractional layout.
            With Sales_Print_Ini


                ' item desc position
                If Val(.Print_Item_Desc(.Print)) = 1 Then Rect_Line_Left = New Rectangle(Val(.Print_Item_Desc(.Left)), Y, Val(.Print_Item_Desc(.Width)), lineheight)

                ' item rate position
                If Val(.Print_Item_Rate(.Print)) = 1 Then Rect_Line_Mid = New Rectangle(Val(.Print_Item_Rate(.Left)), Y, Val(.Print_Item_Rate(.Width)), lineheight)

                ' item MRP position
                If Val(.Print_Item_MRP(.Print)) = 1 Then Rect_Line_Right = New Rectangle(Val(.Print_Item_MRP(.Left)), Y, Val(.Print_Item_MRP(.Width)), lineheight)

                ' item quantity position
                If Val(.Print_Item_Qty(.Print)) = 1 Then Rect_Line = New Rectangle(Val(.Print_Item_Qty(.Left)), Y, Val(.Print_Item_Qty(.Width)), lineheight)

                ' item amount position
                If Val(.Print_Item_Amt(.Print)) = 1 Then Rect_CompName = New Rectangle(Val(.Print_Item_Amt(.Left)), Y, Val(.Print_Item_Amt(.Width)), lineheight)
            End With

            ' Headings follow the same flags as the columns, so a hidden rate or MRP column leaves
            ' no heading. Quantity and amount headings always print.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", Str_Font, Brushes.Black, Rect_Line_Mid, strformatRight)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("Mrp", Str_Font, Brushes.Black, Rect_Line_Right, strformatRight)
            e.Graphics.DrawString("Qty", Str_Font, Brushes.Black, Rect_Line, strformatRight)
            e.Graphics.DrawString("Amt", Str_Font, Brushes.Black, Rect_CompName, strformatRight)


            Pn_Solid.Color = Color.Black
            Pn_Solid.DashStyle = Drawing.Drawing2D.DashStyle.Solid
            ' Rules above and below the heading row. The first item row starts at the bottom of
            ' the description cell, which lies on the lower rule.
            e.Graphics.DrawLine(Pn_Solid, X, Y, pageWidth, Y)
            e.Graphics.DrawLine(Pn_Solid, X, Y + lineheight, pageWidth, Y + lineheight)

            ' Tracks the item area. It starts at the top of the first item row with zero height
            ' and is stretched after the loop to the bottom of the last amount cell, which gives
            ' the cursor for the next block.
            Rect_LineString1 = New Rectangle(Rect_Line_Left.Left, Rect_Line_Left.Top + Rect_Line_Left.Height, pageWidth, 0)
            Int_Line_Count = 0
            ' Bill totals come from the first head row. Val on the text plus an empty string turns
            ' a null or non-numeric field into 0.
            Num_BasicAmt_Total = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            Num_NetAmt_Total = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            Num_ItemDiscAmount_Total = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Num_CashDiscPerc1 = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Num_CashDiscAmount1 = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Num_ItemDisc2Amount_Total = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            Num_CashDiscPerc2 = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Num_CashDiscAmount2 = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            Num_ExchangeAmt_Total = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            Num_VatAmt_Total = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Num_Srvchrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Num_TCS_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            Num_Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Num_Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Num_Round_off_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Num_Redeem_Dis_Amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            Num_Tender_Amt = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            Num_Balance_Amt = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")
            Num_TotalQty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")
            ' Verdana 8 bold is the starting font for every item column. Each Font_ variable keeps
            ' it until a settings override replaces it.
            Str_Font = New Font("Verdana", 8, FontStyle.Bold)
            ' Item rows use the configured height from here until the totals.
            lineheight = Sales_Print_Ini.LineItemHeight
            ' Savings start with both cash discounts, and the loop adds per-line amounts on top.
            Num_YouHaveSavedTotal = Num_CashDiscAmount1 + Num_CashDiscAmount2
            Num_TotalWeight = 0
            ' Fonts for the columns come from the settings. The Font_Desc_ name, size, bold and
            ' style values are scratch variables reused for each column in turn, while Font_Desc,
            ' Font_Rate, Font_MRP, Font_Qty and Font_Amt keep their value from one loop pass to
            ' the next.
            Dim Font_Desc_Name As String = Str_Font_Name
            Dim Font_Desc_Size As Integer = 8
            Dim Font_Desc_Bold As Boolean = False
            Dim Font_Desc_Style As FontStyle
            Dim Font_Desc As Font = Str_Font
            Dim Font_Rate As Font = Str_Font
            Dim Font_MRP As Font = Str_Font
            Dim Font_Qty As Font = Str_Font
            Dim Font_Amt As Font = Str_Font
            Dim Rect_ItemName As Rectangle

            ' One pass per detail row, in view order. A row with any non-zero void quantity is
            ' skipped before anything else, so it counts toward neither the item count nor any
            ' list or running total.
            For Int_Cnt = 0 To Dv_Dtl.Count - 1
                If Val(Dv_Dtl(Int_Cnt)("Bill_Void_Qty").ToString & "") <> 0 Then Continue For
                ' Item fields are read from the detail row first; the item master lookup below can
                ' replace the name.
                Str_Itm_Code = Val(Dv_Dtl(Int_Cnt)("Bill_Item_Code").ToString & "")
                Str_Itm_Name = Trim(Dv_Dtl(Int_Cnt)("Bill_Item_Name").ToString & "").ToUpper
                Num_Qty = Val(Dv_Dtl(Int_Cnt)("Bill_Qty").ToString & "")
                Num_FreeQty = Val(Dv_Dtl(Int_Cnt)("Bill_Free_Qty").ToString & "")
                Num_Rate = Val(Dv_Dtl(Int_Cnt)("Bill_Selling").ToString & "")
                Num_MRP = Val(Dv_Dtl(Int_Cnt)("Bill_Mrp").ToString & "")
                Num_ItemDiscPerc = Val(Dv_Dtl(Int_Cnt)("Bill_Item_Disc_Perc").ToString & "")
                Num_ItemDiscAmount = Val(Dv_Dtl(Int_Cnt)("Bill_Item_Disc_Amt").ToString & "")
                Num_ItemDisc2Amount = Val(Dv_Dtl(Int_Cnt)("Bill_Item_Disc2_Amt").ToString & "")
                Num_ExchangeAmount = Val(Dv_Dtl(Int_Cnt)("Bill_Exchange_amt").ToString & "")
                Num_BasicAmt = Val(Dv_Dtl(Int_Cnt)("Bill_Basic_Amt").ToString & "")
                Num_NetAmt = Val(Dv_Dtl(Int_Cnt)("Bill_Net_Amt").ToString & "")
                Num_Vat_Amt = Val(Dv_Dtl(Int_Cnt)("Bill_Vat_Amt").ToString & "")
                Str_CustOfferRemindString = Trim(Dv_Dtl(Int_Cnt)("Bill_Cust_Offer").ToString & "")

                ' A negative index from Find means the code is not in Dv_Item. Pack size, remind
                ' settings and nickname then stay at their defaults, and the name from the detail
                ' row is kept.
                int_NAX = Dv_Item.Find(Str_Itm_Code)
                Int_PackSize = 0
                Int_Is_Remind = 0
                Int_Remind_Qty = 0
                Str_Item_Nickname = String.Empty
                If int_NAX >= 0 Then
                    ' item_decimal is the number of decimals used for this item's quantities. A
                    ' value of 0 gives the format #0, and 3 gives #0.000, so 1.5 prints as 1.500.
                    Int_PackSize = Val(Dv_Item(int_NAX)("item_decimal").ToString & "")
                    Int_Is_Remind = Val(Dv_Item(int_NAX)("item_is_remind").ToString & "")
                    Int_Remind_Qty = Val(Dv_Item(int_NAX)("item_remind_qty").ToString & "")
                    Str_Item_ID = Trim(Dv_Item(int_NAX)("Item_ID").ToString & "")
                    Str_Itm_Name = Trim(Dv_Item(int_NAX)("item_name").ToString & "").ToUpper
                    ' A regional nickname is used only when the item id is not 0,
                    ' Prop_Regional_Langauge is set and the short name is not blank. That property
                    ' also names the font the nickname is drawn with.
                    If Trim(Dv_Item(int_NAX)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(int_NAX)("item_lngShort_Name").ToString & "") <> "" Then
                        Str_Item_Nickname = Trim(Dv_Item(int_NAX)("item_lngShort_Name").ToString & "")
                    End If
                End If
                ' An MRP below the selling rate is raised to the rate, so the MRP-minus-rate
                ' saving for the line is never negative; an MRP of 0 with rate 50 becomes 50 and
                ' adds nothing.
                If Num_MRP < Num_Rate Then Num_MRP = Num_Rate
                Num_Val_Deliv = 0
                ' The delivery lookup by Bill_sno runs only when delivery details exist. The
                ' quantity text is converted to a number and then rounded through Format to the
                ' item's decimals, so 2.346 with 2 decimals becomes 2.35.
                If Dv_DelivDtl.Count > 0 Then
                    int_NAX = Dv_DelivDtl.Find(Val(Dv_Dtl(Int_Cnt)("Bill_sno").ToString & ""))
                    If int_NAX >= 0 Then
                        Num_Val_Deliv = Dv_DelivDtl(int_NAX)("Deliv_Qty").ToString
                        Num_Val_Deliv = Format(Num_Val_Deliv, IIf(Int_PackSize = 0, "#0", "#0." & New String("0", Int_PackSize)))
                    End If
                End If
                ' Total weight sums the positive quantities of items whose item_decimal is above
                ' 0. Returns and items with no decimals never add weight.
                If Int_PackSize > 0 Then
                    If Num_Qty > 0 Then Num_TotalWeight = Num_TotalWeight + Num_Qty
                End If
                ' The line counter rises for every non-void row, sold or returned. It numbers the
                ' offer list and is printed as the item count.
                Int_Line_Count = Int_Line_Count + 1
                ' Rows with a positive quantity or a positive free quantity print in the item
                ' table. All others, including those with zero or negative quantity, go to the
                ' return list instead.
                If Num_Qty > 0 Or Num_FreeQty > 0 Then

                    ' Str_Qty holds the formatted quantity used by the quantity cell. The highest
                    ' number of decimals seen so far is kept for the total quantity line.
                    Str_Qty = Format(Num_Qty, IIf(Int_PackSize = 0, "#0", "#0." & New String("0", Int_PackSize)))
                    If Int_PackSize > Int_Itm_Decimalpts Then Int_Itm_Decimalpts = Int_PackSize
                    Str_PrnString = LSet(Mid(Str_Itm_Name, 1, pageWidth - 22), pageWidth - 22) & RSet(Format(Num_Rate, Format_AmtWithPaise), 7) & RSet(Str_Qty, 7) & RSet(Format(Num_BasicAmt, Format_AmtWithPaise), 8)

                    ' Each item starts below the last row drawn for the previous item, because
                    ' every sub-row moves Rect_Line_Left down. For the first item this is the
                    ' bottom of the heading row.
                    Y = Rect_Line_Left.Top + Rect_Line_Left.Height
                    If Int_Line_Count > 1 Then
                        Pn_Solid.Color = Color.Black
                        Pn_Solid.DashStyle = Drawing.Drawing2D.DashStyle.Dot
                    End If
                    ' The name row spans the full width at the current cursor, and the figures row
                    ' is laid out one row below it.
                    Rect_ItemName = New Rectangle(X, Y, pageWidth, lineheight)

                    If Str_Item_Nickname <> "" Then
                        ' Draw_With_Temp_Font is given a new font built from the regional font
                        ' name, the configured language size and the current style, instead of one
                        ' of the reusable fonts.
                        Draw_With_Temp_Font(e.Graphics, Str_Item_Nickname, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Str_Font.Style), Brushes.Black, Rect_ItemName, strformatLeft)
                    Else
                        e.Graphics.DrawString(Str_Itm_Name, Font_Desc, Brushes.Black, Rect_ItemName, strformatLeft)
                    End If
                    ' The name and nickname are cleared once the full-width name line is drawn.
                    ' Every later use of Str_Itm_Name in this pass of the loop therefore sees an
                    ' empty string: the description cell in the figures row. The delivered list
                    ' record and the pass item record use the copy in Str_Itm_Name_Rec.
                    Str_Itm_Name_Rec = Str_Itm_Name
                    Str_Item_Nickname = ""
                    Str_Itm_Name = ""
                    ' The figures row goes one configured row below the name row.
                    Y = Y + lineheight
                    ' Same column choice as the heading, recomputed at the new Y so the cells sit
                    ' on the figures row.
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                        Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0, lineheight)
                        Rect_Line_Right = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.24, lineheight)
                        Rect_Line_Mid = New Rectangle(Rect_Line_Right.Left + Rect_Line_Right.Width, Rect_Line_Right.Top, pageWidth * 0.24, lineheight)
                        Rect_Line = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Rect_Line_Mid.Top, pageWidth * 0.22, lineheight)
                        Rect_CompName = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth * 0.3, lineheight)
                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0, lineheight)
                        Rect_Line = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.5, lineheight)
                        Rect_CompName = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth * 0.5, lineheight)
                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0, lineheight)
                        Rect_Line_Right = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.32, lineheight)
                        Rect_Line = New Rectangle(Rect_Line_Right.Left + Rect_Line_Right.Width, Rect_Line_Right.Top, pageWidth * 0.29, lineheight)
                        Rect_CompName = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth * 0.39, lineheight)
                    Else
                        Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0, lineheight)
                        Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.32, lineheight)
                        Rect_Line = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Rect_Line_Mid.Top, pageWidth * 0.29, lineheight)
                        Rect_CompName = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth * 0.39, lineheight)
                    End If
                    ' Overrides here also carry a height and a font for each column. An empty font
                    ' name falls back to Arial, a size of 0 or less falls back to 8, and FontBold
                    ' counts as bold when non-zero. Font_Desc_Size is an Integer, so a fractional
                    ' size from Val is rounded: 9.6 becomes 10.
                    With Sales_Print_Ini

                        ' item desc position
                        If Val(.Print_Item_Desc(.Print)) = 1 Then
                            ' With a description override, the row height comes from the setting's
                            ' Height rather than lineheight. When no sub-row follows, the next
                            ' item starts from the bottom of this cell.
                            Rect_Line_Left = New Rectangle(Val(.Print_Item_Desc(.Left)), Y, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                            Font_Desc_Name = .Print_Item_Desc(.FontName)
                            If Font_Desc_Name = String.Empty Then Font_Desc_Name = Str_Font_Name
                            Font_Desc_Size = Val(.Print_Item_Desc(.FontSize))
                            If Font_Desc_Size <= 0 Then Font_Desc_Size = 8
                            Font_Desc_Bold = Val(.Print_Item_Desc(.FontBold)) <> 0
                            Font_Desc_Style = FontStyle.Regular
                            If Font_Desc_Bold = True Then Font_Desc_Style = FontStyle.Bold
                            Font_Desc = New Font(Font_Desc_Name, Font_Desc_Size, Font_Desc_Style)
                        End If
                        ' item rate position
                        If Val(.Print_Item_Rate(.Print)) = 1 Then
                            Rect_Line_Mid = New Rectangle(Val(.Print_Item_Rate(.Left)), Y, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                            Font_Desc_Name = .Print_Item_Rate(.FontName)
                            If Font_Desc_Name = String.Empty Then Font_Desc_Name = Str_Font_Name
                            Font_Desc_Size = Val(.Print_Item_Rate(.FontSize))
                            If Font_Desc_Size <= 0 Then Font_Desc_Size = 8
                            Font_Desc_Bold = Val(.Print_Item_Rate(.FontBold)) <> 0
                            Font_Desc_Style = FontStyle.Regular
                            If Font_Desc_Bold = True Then Font_Desc_Style = FontStyle.Bold
                            Font_Rate = New Font(Font_Desc_Name, Font_Desc_Size, Font_Desc_Style)
                        End If

                        ' item MRP position
                        If Val(.Print_Item_MRP(.Print)) = 1 Then
                            Rect_Line_Right = New Rectangle(Val(.Print_Item_MRP(.Left)), Y, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                            Font_Desc_Name = .Print_Item_MRP(.FontName)
                            If Font_Desc_Name = String.Empty Then Font_Desc_Name = Str_Font_Name
                            Font_Desc_Size = Val(.Print_Item_MRP(.FontSize))
                            If Font_Desc_Size <= 0 Then Font_Desc_Size = 8
                            Font_Desc_Bold = Val(.Print_Item_MRP(.FontBold)) <> 0
                            Font_Desc_Style = FontStyle.Regular
                            If Font_Desc_Bold = True Then Font_Desc_Style = FontStyle.Bold
                            Font_MRP = New Font(Font_Desc_Name, Font_Desc_Size, Font_Desc_Style)
                        End If

                        ' item quantity position
                        If Val(.Print_Item_Qty(.Print)) = 1 Then
                            Rect_Line = New Rectangle(Val(.Print_Item_Qty(.Left)), Y, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                            Font_Desc_Name = .Print_Item_Qty(.FontName)
                            If Font_Desc_Name = String.Empty Then Font_Desc_Name = Str_Font_Name
                            Font_Desc_Size = Val(.Print_Item_Qty(.FontSize))
                            If Font_Desc_Size <= 0 Then Font_Desc_Size = 8
                            Font_Desc_Bold = Val(.Print_Item_Qty(.FontBold)) <> 0
                            Font_Desc_Style = FontStyle.Regular
                            If Font_Desc_Bold = True Then Font_Desc_Style = FontStyle.Bold
                            Font_Qty = New Font(Font_Desc_Name, Font_Desc_Size, Font_Desc_Style)
                        End If

                        ' item amount position
                        If Val(.Print_Item_Amt(.Print)) = 1 Then
                            Rect_CompName = New Rectangle(Val(.Print_Item_Amt(.Left)), Y, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                            Font_Desc_Name = .Print_Item_Amt(.FontName)
                            If Font_Desc_Name = String.Empty Then Font_Desc_Name = Str_Font_Name
                            Font_Desc_Size = Val(.Print_Item_Amt(.FontSize))
                            If Font_Desc_Size <= 0 Then Font_Desc_Size = 8
                            Font_Desc_Bold = Val(.Print_Item_Amt(.FontBold)) <> 0
                            Font_Desc_Style = FontStyle.Regular
                            If Font_Desc_Bold = True Then Font_Desc_Style = FontStyle.Bold
                            Font_Amt = New Font(Font_Desc_Name, Font_Desc_Size, Font_Desc_Style)
                        End If

                    End With


                    ' A sold line prints rate and MRP only where their flags are 1, and always
                    ' prints quantity and basic amount, each in its column font.
                    If Num_Qty > 0 Then
                        If Str_Item_Nickname <> "" Then
                            Draw_With_Temp_Font(e.Graphics, Str_Item_Nickname, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Str_Font.Style), Brushes.Black, Rect_Line_Left, strformatLeft)
                        Else
                            e.Graphics.DrawString(Str_Itm_Name, Font_Desc, Brushes.Black, Rect_Line_Left, strformatLeft)
                        End If
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Num_Rate, Format_AmtWithPaise), Font_Rate, Brushes.Black, Rect_Line_Mid, strformatRight)
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Num_MRP, Format_AmtWithPaise), Font_MRP, Brushes.Black, Rect_Line_Right, strformatRight)
                        e.Graphics.DrawString(Str_Qty, Font_Qty, Brushes.Black, Rect_Line, strformatRight)
                        e.Graphics.DrawString(Format(Num_BasicAmt, Format_AmtWithPaise), Font_Amt, Brushes.Black, Rect_CompName, strformatRight)
                        ' Adds the MRP saving for the line: MRP 60, rate 50 and quantity 2 add 20.
                        Num_YouHaveSavedTotal = Num_YouHaveSavedTotal + ((Num_MRP - Num_Rate) * Num_Qty)
                    ElseIf Num_FreeQty > 0 And Num_Qty = 0 Then

                        ' A line with only free quantity prints that quantity in bold, with Free
                        ' in the amount column one point larger, and adds nothing to savings.
                        Str_Qty = Format(Num_FreeQty, IIf(Int_PackSize = 0, "#0", "#0." & New String("0", Int_PackSize)))
                        If Str_Item_Nickname <> "" Then
                            Draw_With_Temp_Font(e.Graphics, Str_Item_Nickname, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Line_Left, strformatLeft)
                        Else
                            Draw_With_Temp_Font(e.Graphics, Str_Itm_Name, New Font(Font_Desc.Name, Font_Desc.Size, FontStyle.Bold), Brushes.Black, Rect_Line_Left, strformatLeft)
                        End If
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Num_Rate, Format_AmtWithPaise), New Font(Font_Rate.Name, Font_Rate.Size, FontStyle.Bold), Brushes.Black, Rect_Line_Mid, strformatRight)
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Num_MRP, Format_AmtWithPaise), New Font(Font_MRP.Name, Font_MRP.Size, FontStyle.Bold), Brushes.Black, Rect_Line_Right, strformatRight)
                        Draw_With_Temp_Font(e.Graphics, Str_Qty, New Font(Font_Qty.Name, Font_Qty.Size, FontStyle.Bold), Brushes.Black, Rect_Line, strformatRight)

                        Draw_With_Temp_Font(e.Graphics, "Free", New Font(Font_Amt.Name, Font_Amt.Size + 1, FontStyle.Bold), Brushes.Black, Rect_CompName, strformatRight)
                    End If

                    ' When a line has both sold and free quantity, the free part gets its own row
                    ' under the figures. It is labelled Free Qty across the space up to the
                    ' quantity column.
                    If Num_FreeQty > 0 And Num_Qty > 0 Then
                        Str_Qty = Format(Num_FreeQty, IIf(Int_PackSize = 0, "#0", "#0." & New String("0", Int_PackSize)))
                        Y = Rect_Line_Left.Top + Rect_Line_Left.Height
                        ' These sub-rows use a fixed height of 15 regardless of the configured
                        ' line height, and they keep the current left edges and widths of the
                        ' columns.
                        Rect_Line_Left = New Rectangle(X, Y, Rect_Line.Left, 15)
                        Rect_Line_Mid = New Rectangle(Rect_Line_Mid.Left, Rect_Line_Left.Top, Rect_Line_Mid.Width, 15)
                        Rect_Line = New Rectangle(Rect_Line.Left, Rect_Line_Mid.Top, Rect_Line.Width, 15)
                        Rect_CompName = New Rectangle(Rect_CompName.Left, Rect_Line.Top, Rect_CompName.Width, 15)
                        Str_PrnString = "Free Qty"
                        Draw_With_Temp_Font(e.Graphics, Str_PrnString, New Font(Font_Desc.Name, Font_Desc.Size, FontStyle.Bold), Brushes.Black, Rect_Line_Left, strformatLeft)
                        Draw_With_Temp_Font(e.Graphics, Str_Qty, New Font(Font_Qty.Name, Font_Qty.Size, FontStyle.Bold), Brushes.Black, Rect_Line, strformatRight)
                    End If

                    ' An item discount row is drawn only when Print_ItemDiscount is on, with the
                    ' percentage added when it is non-zero (e.g. Discount 10.00 %). The amount
                    ' counts toward savings either way.
                    If Num_ItemDiscAmount <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount Then
                            Y = Rect_Line_Left.Top + Rect_Line_Left.Height
                            ' The label cell runs from the left edge up to the amount column.
                            Rect_Line_Left = New Rectangle(X, Y, Rect_CompName.Left, 15)
                            Rect_Line_Mid = New Rectangle(Rect_Line_Mid.Left, Rect_Line_Left.Top, Rect_Line_Mid.Width, 15)
                            Rect_Line = New Rectangle(Rect_Line.Left, Rect_Line_Mid.Top, Rect_Line.Width, 15)
                            Rect_CompName = New Rectangle(Rect_CompName.Left, Rect_Line.Top, Rect_CompName.Width, 15)
                            Str_PrnString = "Discount"
                            If Num_ItemDiscPerc <> 0 Then Str_PrnString = Str_PrnString & " " & Format(Num_ItemDiscPerc, "#0.00") & " %"

                            e.Graphics.DrawString(Str_PrnString, Font_Desc, Brushes.Black, Rect_Line_Left, strformatLeft)
                            e.Graphics.DrawString(Format(Num_ItemDiscAmount, Format_AmtWithPaise), Font_Amt, Brushes.Black, Rect_CompName, strformatRight)
                        End If
                        Num_YouHaveSavedTotal = Num_YouHaveSavedTotal + Num_ItemDiscAmount
                    End If


                    ' The offer discount follows the same pattern: it is printed under the same
                    ' switch and always counted in savings.
                    If Num_ItemDisc2Amount <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount Then
                            Y = Rect_Line_Left.Top + Rect_Line_Left.Height
                            Rect_Line_Left = New Rectangle(X, Y, Rect_CompName.Left, 15)
                            Rect_Line_Mid = New Rectangle(Rect_Line_Mid.Left, Rect_Line_Left.Top, Rect_Line_Mid.Width, 15)
                            Rect_Line = New Rectangle(Rect_Line.Left, Rect_Line_Mid.Top, Rect_Line.Width, 15)
                            Rect_CompName = New Rectangle(Rect_CompName.Left, Rect_Line.Top, Rect_CompName.Width, 15)
                            Str_PrnString = "Offer Dis"

                            e.Graphics.DrawString(Str_PrnString, Font_Desc, Brushes.Black, Rect_Line_Left, strformatLeft)
                            e.Graphics.DrawString(Format(Num_ItemDisc2Amount, Format_AmtWithPaise), Font_Amt, Brushes.Black, Rect_CompName, strformatRight)
                        End If
                        Num_YouHaveSavedTotal = Num_YouHaveSavedTotal + Num_ItemDisc2Amount
                    End If

                    ' A non-zero exchange amount always gets its own row but is not added to
                    ' savings.
                    If Num_ExchangeAmount <> 0 Then
                        Y = Rect_Line_Left.Top + Rect_Line_Left.Height
                        Rect_Line_Left = New Rectangle(X, Y, Rect_CompName.Left, 15)
                        Rect_Line_Mid = New Rectangle(Rect_Line_Mid.Left, Rect_Line_Left.Top, Rect_Line_Mid.Width, 15)
                        Rect_Line = New Rectangle(Rect_Line.Left, Rect_Line_Mid.Top, Rect_Line.Width, 15)
                        Rect_CompName = New Rectangle(Rect_CompName.Left, Rect_Line.Top, Rect_CompName.Width, 15)
                        Str_PrnString = "Exchange Dis"

                        e.Graphics.DrawString(Str_PrnString, Font_Desc, Brushes.Black, Rect_Line_Left, strformatLeft)
                        e.Graphics.DrawString(Format(Num_ExchangeAmount, Format_AmtWithPaise), Font_Amt, Brushes.Black, Rect_CompName, strformatRight)

                    End If

                    ' With a delivery prefix configured, a positive delivered quantity prints
                    ' inline as Delivered plus the prefix and quantity, one point larger. It is
                    ' then zeroed so the check below does not also add it to the delivered list.
                    If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Num_Val_Deliv) > 0 Then
                        Str_Qty = Format(Num_Val_Deliv, IIf(Int_PackSize = 0, "#0", "#0." & New String("0", Int_PackSize)))
                        Str_Qty = Sales_Print_Ini.Print_Delivery_Prefix & " " & Str_Qty
                        Y = Rect_Line_Left.Top + Rect_Line_Left.Height
                        Rect_Line_Left = New Rectangle(X, Y, Rect_Line.Left, 15)
                        Rect_Line_Mid = New Rectangle(Rect_Line_Mid.Left, Rect_Line_Left.Top, Rect_Line_Mid.Width, 15)
                        Rect_Line = New Rectangle(Rect_Line.Left, Rect_Line_Mid.Top, Rect_Line.Width, 15)
                        Rect_CompName = New Rectangle(Rect_CompName.Left, Rect_Line.Top, Rect_CompName.Width, 15)
                        Str_PrnString = "Delivered"
                        Draw_With_Temp_Font(e.Graphics, Str_PrnString, New Font(Font_Desc.Name, Font_Desc.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Line_Left, strformatLeft)
                        Draw_With_Temp_Font(e.Graphics, Str_Qty, New Font(Font_Qty.Name, Font_Qty.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Line, strformatRight)
                        Num_Val_Deliv = 0
                    End If

                    ' Without an inline print, a positive delivered quantity is recorded for the
                    ' Delivered Product List.
                    If Val(Num_Val_Deliv) > 0 Then
                        Str_Qty = Format(Val(Num_Val_Deliv), IIf(Int_PackSize = 0, "#0", "#0." & New String("0", Int_PackSize)))
                        If Str_DeliveredItems <> String.Empty Then Str_DeliveredItems = Str_DeliveredItems & vbCrLf
                        ' Record layout: name cut or padded to 18 characters, rate padded to 7,
                        ' quantity right-set to 7, with fields joined by -+-. The list printer
                        ' splits on -+- and reads the fields by position.
                        Str_DeliveredItems = Str_DeliveredItems & LSet(Mid(Str_Itm_Name_Rec, 1, 18), 18) & "-+-" & Format(Num_Rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Str_Qty, 7)
                    End If

                    ' The BillQty column of the offer list takes the sold quantity.
                    If Str_CustOfferRemindString <> String.Empty Then
                        ' Offer record: line number padded to 5, offer text cut to 20 characters,
                        ' and the quantity in the item's decimals. For the third line, 2 units of
                        ' an item with no decimals give a record that starts with 3 and ends with
                        ' 2.
                        If Str_LineString1 <> String.Empty Then Str_LineString1 = Str_LineString1 & vbCrLf
                        Str_LineString1 = Str_LineString1 _
                             & LSet(Int_Line_Count, 5) _
                             & "-+-" & Mid(Str_CustOfferRemindString, 1, 20) & "-+-" & RSet(Format(Num_Qty, IIf(Int_PackSize = 0, "#0", "#0." & New String("0", Int_PackSize))), 7)
                    End If

                    ' A line joins the pass item list when the item is flagged for reminders and
                    ' its quantity exceeds the remind quantity. Remind quantity 2 with quantity 3
                    ' qualifies; quantity 2 does not.
                    If Val(Int_Is_Remind) > 0 And Val(Int_Remind_Qty) < Val(Num_Qty) Then
                        Str_Qty = Format(Val(Num_Qty), IIf(Int_PackSize = 0, "#0", "#0." & New String("0", Int_PackSize)))
                        If Str_RemindString1 <> String.Empty Then Str_RemindString1 = Str_RemindString1 & vbCrLf

                        ' Pass record: name cut to 18 characters, quantity right-set to 7, net
                        ' amount padded to 7.
                        Str_RemindString1 = Str_RemindString1 _
                             & LSet(Mid(Str_Itm_Name_Rec, 1, 18), 18) & "-+-" & RSet(Str_Qty, 7) & "-+-" & Format(Num_NetAmt, Format_AmtWithPaise).PadLeft(7)

                        ' Int_Cur_Amt_Loyalty keeps the running sum of the listed net amounts.
                        ' For example 0 + 12.50 gives 12.50, and 12.50 + 10.75 then gives 23.25.
                        Int_Cur_Amt_Loyalty = Val(Int_Cur_Amt_Loyalty) + Val(Num_NetAmt)

                    End If

                Else
                    ' Return rows keep their real name, since only the sold branch clears it, and
                    ' their quantity is formatted with the item's decimals.
                    Str_Qty = Format(Num_Qty, IIf(Int_PackSize = 0, "#0", "#0." & New String("0", Int_PackSize)))

                    If Str_LineString <> String.Empty Then Str_LineString = Str_LineString & vbCrLf
                    ' Four-field record: name, rate, quantity and basic amount. Discounts of the
                    ' same line follow as separate two-field records, so the printer can tell them
                    ' apart by field count.
                    Str_LineString = Str_LineString _
                                      & LSet(Mid(Str_Itm_Name, 1, 18), 18) _
                                      & "-+-" & Format(Num_Rate, Format_AmtWithPaise).PadLeft(7) _
                                      & "-+-" & RSet(Str_Qty, 7) _
                                      & "-+-" & Format(Num_BasicAmt, Format_AmtWithPaise).PadLeft(8)
                    If Num_ItemDiscAmount <> 0 Then
                        Str_LineString = Str_LineString & vbCrLf _
                                         & "Discount" & "-+-" & Format(Num_ItemDiscAmount, Format_AmtWithPaise).PadLeft(8)
                    End If

                    If Num_ItemDisc2Amount <> 0 Then
                        Str_LineString = Str_LineString & vbCrLf _
                                         & "Off Disc" & "-+-" & Format(Num_ItemDisc2Amount, Format_AmtWithPaise).PadLeft(8)
                    End If
                    ' Only the basic amounts of returned lines are summed here; their discounts
                    ' are shown but not added.
                    Num_AmtTotalReturn = Num_AmtTotalReturn + Num_BasicAmt

                End If

                Num_Tot_NAX = Num_Tot_NAX + Num_BasicAmt
                Num_Tot_Itemwise_Disc = Num_Tot_Itemwise_Disc + Num_ItemDiscAmount + Num_ItemDisc2Amount
            Next Int_Cnt
            ' Stretches the item area to the bottom of the last amount cell, and Y goes 3 px below
            ' it. With no sold lines, the last amount cell is the heading's, so Y lands just under
            ' the heading row.
            Rect_LineString1 = New Rectangle(Rect_LineString1.Left, Rect_LineString1.Top, Rect_LineString1.Width, Rect_CompName.Top + Rect_CompName.Height - Rect_LineString1.Top)
            Y = Rect_LineString1.Top + Rect_LineString1.Height + 3
            ' The Sales/Return block appears only when the returned basic amounts sum to non-zero.
            ' Sales prints the bill basic total minus that sum, e.g. 400 - (-100) = 500.
            If Num_AmtTotalReturn <> 0 Then
                Y = Rect_LineString1.Top + Rect_LineString1.Height + 2
                Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.67, lineheight)
                Rect_CompName = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.33, lineheight)
                Str_PrnString = "Sales : "
                e.Graphics.DrawString(Str_PrnString, Font_Desc, Brushes.Black, Rect_Line_Left, strformatRight)
                Str_PrnString = Format(Num_BasicAmt_Total - Num_AmtTotalReturn, Format_AmtWithPaise)
                e.Graphics.DrawString(Str_PrnString, Font_Amt, Brushes.Black, Rect_CompName, strformatRight)
                ' Y moves down here and again at the top of each pass, so one blank row separates
                ' the Sales line from the first returned item.
                Y = Y + lineheight
                arrLine1 = Split(Str_LineString, vbCrLf)
                ' Each record is split on -+-. Four or more fields mean an item row; fewer mean a
                ' discount row with only a label and an amount.
                For I = 0 To UBound(arrLine1)
                    Y = Y + lineheight
                    arrLine2 = Split(arrLine1(I), "-+-")
                    Str_Itm_Name = Trim(arrLine2(0))
                    If UBound(arrLine2) >= 3 Then
                        ' The text fields are converted directly to Double, then formatted again
                        ' with Val so they print in the bill's amount format.
                        Num_Rate = Trim(arrLine2(1))
                        Str_Qty = Trim(arrLine2(2))
                        Num_BasicAmt = Trim(arrLine2(3))
                    Else
                        Num_BasicAmt = Trim(arrLine2(1))
                    End If
                    ' Return rows use fixed columns of 50, 17, 13 and 20 percent of the width,
                    ' which together fill it.
                    Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.5, lineheight)
                    Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.17, lineheight)
                    Rect_Line = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Rect_Line_Mid.Top, pageWidth * 0.13, lineheight)
                    Rect_CompName = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth * 0.2, lineheight)
                    If UBound(arrLine2) >= 3 Then
                        e.Graphics.DrawString(Str_Itm_Name, Font_Desc, Brushes.Black, Rect_Line_Left, strformatLeft)
                        e.Graphics.DrawString(Format(Val(Num_Rate), Format_AmtWithPaise), Font_Rate, Brushes.Black, Rect_Line_Mid, strformatRight)
                        ' The quantity text is drawn in the MRP column font.
                        e.Graphics.DrawString(Str_Qty, Font_MRP, Brushes.Black, Rect_Line, strformatRight)
                        e.Graphics.DrawString(Format(Val(Num_BasicAmt), Format_AmtWithPaise), Font_Amt, Brushes.Black, Rect_CompName, strformatRight)
                    Else
                        Str_PrnString = Str_Itm_Name
                        e.Graphics.DrawString(Str_PrnString, Font_Desc, Brushes.Black, Rect_Line_Left, strformatLeft)
                        e.Graphics.DrawString(Format(Val(Num_BasicAmt), Format_AmtWithPaise), Font_Amt, Brushes.Black, Rect_CompName, strformatRight)
                    End If
                Next
                Y = Y + lineheight
                ' The Return total prints only when the list holds two or more records. A single
                ' returned item with no discount gives an upper bound of 0 and no Return line.
                If UBound(arrLine1) > 0 Then
                    Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.67, lineheight)
                    Rect_CompName = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.33, lineheight)
                    Str_PrnString = "Return : "
                    e.Graphics.DrawString(Str_PrnString, Font_Desc, Brushes.Black, Rect_Line_Left, strformatRight)
                    Str_PrnString = Format(Num_AmtTotalReturn, Format_AmtWithPaise)
                    e.Graphics.DrawString(Str_PrnString, Font_Amt, Brushes.Black, Rect_CompName, strformatRight)
                    Y = Y + lineheight
                End If
            End If

            ' Solid rule under the item area or the return block, opening the totals.
            Pn_Solid.DashStyle = Drawing.Drawing2D.DashStyle.Solid
            e.Graphics.DrawLine(Pn_Solid, X, Y, pageWidth, Y)

            ' The totals and everything after them use 15 px rows again.
            lineheight = 15
            Rect = New Rectangle(X, Y, pageWidth, lineheight)
            ' Left of the total, the bill shows #Incl Gst when VAT details are on and E & O.E.
            ' when they are off.
            Str_PrnString = "#Incl Gst"
            If Not Prop_Print_Vat_Details Then Str_PrnString = "E & O.E."
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)

            ' The totals column starts 5 px left of the last amount cell and is 5 px wider, so its
            ' right edge stays where the amount column ended. Every adjustment row below reuses
            ' this rectangle's left edge and width.
            Rect_CompName = New Rectangle(Rect_CompName.Left - 5, Y, Rect_CompName.Width + 5, lineheight)
            Str_PrnString = RSet(Format(Num_BasicAmt_Total, Format_AmtWithPaise), 12)


            Str_Font = New Font(Str_Font_Name, 8, FontStyle.Bold)

            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

            ' Labels sit in a 100 px box just left of the amounts.
            Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
            Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)

            Str_PrnString = "Total : "

            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)


            ' Each adjustment gets a row only when it is non-zero, in fixed order: service charge,
            ' TCS, packing and freight, then the item, offer, cash, second cash, exchange and
            ' loyalty deductions, then round off. They are only displayed; the printed net total
            ' comes from the head row.
            If Num_Srvchrg_Amt <> 0 Then
                Y = Y + lineheight
                Rect_CompName = New Rectangle(Rect_CompName.Left, Y, Rect_CompName.Width, lineheight)
                ' #####.00 keeps two decimals and drops the leading zero, so 12.5 prints as 12.50
                ' and 0.75 as .75; RSet then pads the text to 10 characters.
                Str_PrnString = RSet(Format(Num_Srvchrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
                Str_PrnString = "(+) SrvChrg  :"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            End If

            If Num_TCS_Amt <> 0 Then
                Y = Y + lineheight
                Rect_CompName = New Rectangle(Rect_CompName.Left, Y, Rect_CompName.Width, lineheight)
                Str_PrnString = RSet(Format(Num_TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
                Str_PrnString = "(+) TCS      :"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            End If

            If Num_Packing_Amt <> 0 Then
                Y = Y + lineheight
                Rect_CompName = New Rectangle(Rect_CompName.Left, Y, Rect_CompName.Width, lineheight)
                Str_PrnString = RSet(Format(Num_Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
                Str_PrnString = "(+) Packing  :"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            End If
            If Num_Freight_Amt <> 0 Then
                Y = Y + lineheight
                Rect_CompName = New Rectangle(Rect_CompName.Left, Y, Rect_CompName.Width, lineheight)
                Str_PrnString = RSet(Format(Num_Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
                Str_PrnString = "(+) Freight  :"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            End If

            If Num_ItemDiscAmount_Total <> 0 Then
                Y = Y + lineheight
                Rect_CompName = New Rectangle(Rect_CompName.Left, Y, Rect_CompName.Width, lineheight)
                Str_PrnString = RSet(Format(Num_ItemDiscAmount_Total, "#####.00"), 10)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
                Str_PrnString = "(-) Item Dis :"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            End If
            If Num_ItemDisc2Amount_Total <> 0 Then
                Y = Y + lineheight
                Rect_CompName = New Rectangle(Rect_CompName.Left, Y, Rect_CompName.Width, lineheight)
                Str_PrnString = RSet(Format(Num_ItemDisc2Amount_Total, "#####.00"), 10)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
                Str_PrnString = "(-) I.Off Dis:"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            End If

            If Num_CashDiscAmount1 <> 0 Then
                Y = Y + lineheight
                Rect_CompName = New Rectangle(Rect_CompName.Left, Y, Rect_CompName.Width, lineheight)
                Str_PrnString = RSet(Format(Num_CashDiscAmount1, "#####.00"), 10)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
                Str_PrnString = "(-) Cash Dis :"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            End If
            If Num_CashDiscAmount2 <> 0 Then
                Y = Y + lineheight
                Rect_CompName = New Rectangle(Rect_CompName.Left, Y, Rect_CompName.Width, lineheight)
                Str_PrnString = RSet(Format(Num_CashDiscAmount2, "#####.00"), 10)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
                Str_PrnString = "(-) Offr Dis :"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            End If
            If Num_ExchangeAmt_Total <> 0 Then
                Y = Y + lineheight
                Rect_CompName = New Rectangle(Rect_CompName.Left, Y, Rect_CompName.Width, lineheight)
                Str_PrnString = RSet(Format(Num_ExchangeAmt_Total, "#####.00"), 10)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
                Str_PrnString = "(-) Exchange :"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            End If
            If Num_Redeem_Dis_Amt <> 0 Then
                Y = Y + lineheight
                Rect_CompName = New Rectangle(Rect_CompName.Left, Y, Rect_CompName.Width, lineheight)
                Str_PrnString = RSet(Format(Num_Redeem_Dis_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
                Str_PrnString = "(-) Loya Dis :"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            End If
            ' Round off prints with its stored sign, so -0.4 becomes -.40.
            If Num_Round_off_Amt <> 0 Then
                Y = Y + lineheight
                Rect_CompName = New Rectangle(Rect_CompName.Left, Y, Rect_CompName.Width, lineheight)
                Str_PrnString = RSet(Format(Num_Round_off_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Rect = New Rectangle(Rect_CompName.Left - 100, Y, 100, lineheight)
                Str_PrnString = "Round Off:"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            End If

            '------- Total Qty and Items
            If Num_TotalQty <> 0 Then
                ' This block appears only when the head row's total quantity is non-zero;
                ' otherwise the cursor just moves down one row.
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth * 0.4, lineheight * 2)
                Pn_Solid.Color = Color.Black
                Pn_Solid.DashStyle = Drawing.Drawing2D.DashStyle.Solid

                ' The total quantity uses the most decimals seen on sold lines, so 4.5 with a
                ' maximum of 3 prints as 4.500.
                Str_Qty = Format(Num_TotalQty, IIf(Int_Itm_Decimalpts = 0, "#0", "#0." & New String("0", Int_Itm_Decimalpts)))
                Str_PrnString = "Qty : "

                ' The quantity area is 40% of the width. Label cells take 60% of it and value
                ' cells 40%, which is 67 and 45 px for pageWidth 280.
                Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.4 * 0.6, lineheight)
                ' Print_Tot_Qty controls only the drawing. The cells are laid out either way, so
                ' the Weight and Items rows keep their place when the quantity is hidden.
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)

                Str_PrnString = Str_Qty
                Rect_Line_Left = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Y, pageWidth * 0.4 * 0.4, lineheight)
                Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)

                ' Weight always prints with three decimals, label included, in the 10 pt bold font
                ' left over from the quantity value.
                If Sales_Print_Ini.Print_Tot_Weight Then
                    Str_Qty = Format(Num_TotalWeight, "#0.000")
                    Str_PrnString = "Weight: "
                    Rect_Line_Left = New Rectangle(X, Rect_Line_Left.Top + Rect_Line_Left.Height, pageWidth * 0.4 * 0.6, lineheight)
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)

                    Str_PrnString = Str_Qty
                    Rect_Line_Left = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.4 * 0.4, lineheight)
                    Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)
                End If

                ' Items prints the line counter, which includes returned rows and excludes voided
                ' ones.
                Str_PrnString = "Items : "
                Rect_Line_Left = New Rectangle(X, Rect_Line_Left.Top + Rect_Line_Left.Height, pageWidth * 0.4 * 0.6, lineheight)
                Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)

                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)

                Str_PrnString = Int_Line_Count
                Rect_Line_Left = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.4 * 0.4, lineheight)
                Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)
                ' Y ends at the bottom of the Items row, which is where the net total box begins.
                Y = Rect_Line_Left.Top + Rect_Line_Left.Height
            Else
                Y = Y + lineheight
            End If

            ' Y is now below the quantity block, or one row below the last total line when the
            ' total quantity is 0.
            ' The net total box is three rows tall when a weight is printed and two otherwise. It
            ' starts 5 px in from the left.
            If Sales_Print_Ini.Print_Tot_Weight And Not Num_TotalWeight = 0 Then
                Rect = New Rectangle(5, Y, pageWidth - 5, lineheight * 3)
            Else
                Rect = New Rectangle(5, Y, pageWidth - 5, lineheight * 2)
            End If

            Pn_Solid.Color = Color.Black
            Pn_Solid.DashStyle = Drawing.Drawing2D.DashStyle.Solid
            ' The net total defaults to Arial 12 bold. A settings override can change the name,
            ' size and weight, and a size of 0 or less falls back to 12.
            Str_Font = New Font(Str_Font_Name, 12, FontStyle.Bold)
            With Sales_Print_Ini
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    Font_Desc_Name = .Print_Bill_Net_Amt(.FontName)
                    If Font_Desc_Name = String.Empty Then Font_Desc_Name = Str_Font_Name
                    Font_Desc_Size = Val(.Print_Bill_Net_Amt(.FontSize))
                    If Font_Desc_Size <= 0 Then Font_Desc_Size = 12
                    Font_Desc_Bold = Val(.Print_Bill_Net_Amt(.FontBold)) <> 0
                    Font_Desc_Style = FontStyle.Regular
                    If Font_Desc_Bold = True Then Font_Desc_Style = FontStyle.Bold
                    Str_Font = New Font(Font_Desc_Name, Font_Desc_Size, Font_Desc_Style)
                End If
            End With

            ' The net total from the head row is right aligned and vertically centred in the box.
            Str_PrnString = "Tot :" & RSet(Format(Num_NetAmt_Total, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatRight)
            ' A double rule 2 px apart marks the top of the box and a single rule its bottom. The
            ' rules start at X even though the box starts 5 px in.
            e.Graphics.DrawLine(Pn_Solid, X, Rect.Top, pageWidth, Rect.Top)
            e.Graphics.DrawLine(Pn_Solid, X, Rect.Top - 2, pageWidth, Rect.Top - 2)
            e.Graphics.DrawLine(Pn_Solid, X, Rect.Top + Rect.Height, pageWidth, Rect.Top + Rect.Height)
            '------------ Tender Details

            Y = Rect.Top + Rect.Height + 10
            ' The tender block starts 10 px under the total box and appears only when
            ' Print_Tender_Dtl is on, with one 10 pt bold row per payment row.
            If Sales_Print_Ini.Print_Tender_Dtl Then


                Rect = New Rectangle(X, Y, pageWidth, lineheight)
                Pn_Solid.Color = Color.LightGray
                Pn_Solid.Color = Color.Black
                Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)

                For Int_Cnt = 0 To Dv_Paym.Count - 1
                    ' Each payment's tender code is looked up in Dv_Tender to get its description,
                    ' which is cut or padded to 13 characters and followed by a colon.
                    int_NAX = Dv_Tender.Find(Dv_Paym(Int_Cnt)("Bill_Paym_TenderCode").ToString)
                    Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.4, lineheight)
                    Str_PrnString = LSet(Mid(Dv_Tender(int_NAX)("Description").ToString, 1, 13), 13) & ":"
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)
                    Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.5, lineheight)
                    ' The amount sits left aligned in the next cell, 50% of the width, padded on
                    ' the left to 10 characters by RSet.
                    Str_PrnString = RSet(Format(Val(Dv_Paym(Int_Cnt)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatLeft)
                    Y = Rect_Line_Left.Top + Rect_Line_Left.Height
                Next
                Rect_LineString1 = New Rectangle(Rect.Left, Rect.Top + Rect.Height, pageWidth, Rect_Line_Left.Top - Rect.Top)
                ' Tender and balance lines appear only when the cash return is non-zero. Tender
                ' uses a right-hand box of 40% of the width and balance one of 50%, each with a
                ' 100 px label just left of it.
                If Num_Balance_Amt <> 0 Then
                    Rect = New Rectangle(X, Y, pageWidth, lineheight)
                    Rect_Line_Left = New Rectangle(pageWidth - pageWidth * 0.4, Y, pageWidth * 0.4, lineheight)
                    Str_PrnString = RSet(Format(Num_Tender_Amt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatRight)

                    Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left - 100, Rect_Line_Left.Top, 100, lineheight)
                    Str_PrnString = "Tender :"
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatRight)

                    Y = Y + lineheight
                    Rect = New Rectangle(X, Y, pageWidth, lineheight)
                    Rect_Line_Left = New Rectangle(pageWidth - pageWidth * 0.5, Y, pageWidth * 0.5, lineheight)
                    Str_PrnString = RSet(Format(Num_Balance_Amt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatRight)

                    Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left - 100, Rect_Line_Left.Top, 100, lineheight)
                    Str_PrnString = "Balance :"
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatRight)
                    Y = Rect_Line_Left.Top + Rect_Line_Left.Height
                End If
                Rect_LineString1 = New Rectangle(Rect_LineString1.Left, Rect_LineString1.Top + Rect_LineString1.Height, pageWidth, Y - (Rect_LineString1.Top + Rect_LineString1.Height))

            End If

            'Tax summary.
            If Prop_Print_Tax_Summary = 1 Then
                ' The tax summary needs Prop_Print_Tax_Summary = 1 and at least one row. Its
                ' columns take 15, 27, 17, 17 and 17 percent of the width, 93% in all, leaving the
                ' right edge empty.
                If Dv_TaxSum.Count > 0 Then
                    Y = Y + lineheight
                    Rect = New Rectangle(X, Y, pageWidth, lineheight)
                    Rect_Line_Left = New Rectangle(0, Y, pageWidth * 0.15, lineheight)
                    Rect_Line = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Y, Rect.Width * 0.27, lineheight)
                    Rect_Line_Mid = New Rectangle(Rect_Line.Left + Rect_Line.Width, Y, Rect.Width * 0.17, lineheight)
                    Rect_Line_Right = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Y, pageWidth * 0.17, lineheight)
                    Rect_CompName = New Rectangle(Rect_Line_Right.Left + Rect_Line_Right.Width, Y, pageWidth * 0.17, lineheight)

                    Str_Font = New Font(Str_Font_Name, 8, FontStyle.Bold)

                    e.Graphics.DrawString("Tax%", Str_Font, Brushes.Black, Rect_Line_Left, strformatRight)
                    e.Graphics.DrawString("Amt", Str_Font, Brushes.Black, Rect_Line, strformatRight)
                    e.Graphics.DrawString("Gst", Str_Font, Brushes.Black, Rect_Line_Mid, strformatRight)
                    e.Graphics.DrawString("SGst", Str_Font, Brushes.Black, Rect_Line_Right, strformatRight)
                    e.Graphics.DrawString("CGst", Str_Font, Brushes.Black, Rect_CompName, strformatRight)
                    ' The gray frame goes around the heading row only.
                    e.Graphics.DrawRectangle(Pens.Gray, Rect)

                    Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)

                    Y = Y + lineheight
                    For Int_Cnt = 0 To Dv_TaxSum.Count - 1
                        Rect_Line_Left = New Rectangle(0, Y, pageWidth * 0.15, lineheight)
                        Rect_Line = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Y, Rect.Width * 0.27, lineheight)
                        Rect_Line_Mid = New Rectangle(Rect_Line.Left + Rect_Line.Width, Y, Rect.Width * 0.17, lineheight)
                        Rect_Line_Right = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Y, pageWidth * 0.17, lineheight)
                        Rect_CompName = New Rectangle(Rect_Line_Right.Left + Rect_Line_Right.Width, Y, pageWidth * 0.17, lineheight)

                        Str_PrnString = Format(Val(Dv_TaxSum(Int_Cnt)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatRight)

                        ' The Amt column is the taxable value: net amount minus TCS, packing,
                        ' freight, VAT and the three cess amounts. A net of 118 with VAT 18 and
                        ' the rest 0 gives 100.
                        Str_PrnString = Format(Val(Dv_TaxSum(Int_Cnt)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(Int_Cnt)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(Int_Cnt)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(Int_Cnt)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(Int_Cnt)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(Int_Cnt)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(Int_Cnt)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(Int_Cnt)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line, strformatRight)

                        ' The Gst column shows the whole Bill_Vat_Amt, beside the bill_sgst_amt
                        ' and bill_cgst_amt values in the next two columns.
                        Str_PrnString = Format(Val(Dv_TaxSum(Int_Cnt)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatRight)


                        Str_PrnString = Format(Val(Dv_TaxSum(Int_Cnt)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Right, strformatRight)

                        Str_PrnString = Format(Val(Dv_TaxSum(Int_Cnt)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                        Y = Y + lineheight
                        ' A cess row follows only tax rows that have cess, with its rate in the
                        ' Tax% column and its amount in the Gst column. Additional cess uses the
                        ' last two columns of that row, so it prints only when ordinary cess is
                        ' non-zero too.
                        If Val(Dv_TaxSum(Int_Cnt)("Bill_Cess_Amt") & "") <> 0 Then
                            Rect_Line_Left = New Rectangle(0, Y, pageWidth * 0.15, lineheight)
                            Rect_Line = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Y, Rect.Width * 0.27, lineheight)
                            Rect_Line_Mid = New Rectangle(Rect_Line.Left + Rect_Line.Width, Y, Rect.Width * 0.17, lineheight)
                            Rect_Line_Right = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Y, pageWidth * 0.17, lineheight)
                            Rect_CompName = New Rectangle(Rect_Line_Right.Left + Rect_Line_Right.Width, Y, pageWidth * 0.17, lineheight)


                            Str_PrnString = "+ Cess "
                            Str_PrnString = Str_PrnString & Format(Val(Dv_TaxSum(Int_Cnt)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatRight)

                            Str_PrnString = Format(Val(Dv_TaxSum(Int_Cnt)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatRight)
                            If Val(Dv_TaxSum(Int_Cnt)("Bill_AddlCess_Amt") & "") <> 0 Then
                                Str_PrnString = "Addl Cess"

                                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Right, strformatRight)

                                Str_PrnString = Format(Val(Dv_TaxSum(Int_Cnt)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)
                            End If
                            Y = Y + lineheight
                        End If
                    Next
                End If

            End If
            ' When the U_Have_Saved config is 0 the saving is zeroed, which hides the box;
            ' otherwise only a positive total prints. Cash discounts of 10 plus one line with MRP
            ' 60, rate 50, qty 2 and item discount 5 give 35.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then Num_YouHaveSavedTotal = 0
            If Val(Num_YouHaveSavedTotal) > 0 Then

                Y = Y + lineheight
                Str_PrnString = "You have Saved "
                ' The label box takes 40% of the width and the amount box the remaining 60%, both
                ' framed in gray.
                Rect = New Rectangle(X, Y, pageWidth * 0.4, lineheight)
                Str_Font = New Font(Str_Font_Name, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, Rect)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                Str_PrnString = Format(Num_YouHaveSavedTotal, Format_AmtWithPaise)
                Rect = New Rectangle(Rect.Left + Rect.Width, Y, pageWidth - Rect.Width, lineheight)
                Str_Font = New Font(Str_Font_Name, 12, FontStyle.Bold)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                e.Graphics.DrawRectangle(Pens.Gray, Rect)
                Y = Y + lineheight
            End If
            Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)

            '----------------- Print Cust Address
            If Dv_Cust.Count > 0 Then
                ' Customer details come from the first Dv_Cust row. The ID row is always reserved,
                ' even when the ID is empty. The name and each address part add a row only when
                ' present, and address parts also need their print flag.
                Y = Y + lineheight
                Str_PrnString = ""
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                    Str_PrnString = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, pageWidth)
                End If
                Rect = New Rectangle(X, Y, pageWidth, lineheight)
                Str_Font = New Font(Str_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)

                Y = Y + lineheight
                If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                    Str_PrnString = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, pageWidth)
                    Rect = New Rectangle(X, Y, pageWidth, lineheight)
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                    Y = Y + lineheight
                End If
                Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)
                If Sales_Print_Ini.Print_Cust_Address1 Then
                    If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                        Str_PrnString = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, pageWidth)
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                        Y = Y + lineheight
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Address2 Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                        Str_PrnString = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, pageWidth)
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                        Y = Y + lineheight
                    End If
                End If

                ' Print_Cust_PlaceCity controls two rows: Cust_Address_3 and Cust_Place.
                If Sales_Print_Ini.Print_Cust_PlaceCity Then
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                        Str_PrnString = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, pageWidth)
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                        Y = Y + lineheight
                    End If
                    If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                        Str_PrnString = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, pageWidth)
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                        Y = Y + lineheight
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Phone Then
                    If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                        Str_PrnString = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, pageWidth)
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                        Y = Y + lineheight
                    End If
                End If

                '-------------------- Customer Pending Outstanding Print
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    ' Outstanding and due amounts print in 10 pt bold from the first row of their
                    ' views. Each appears only when its property flag is on and its amount is
                    ' non-zero.
                    If Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") <> 0 Then
                        Str_PrnString = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        e.Graphics.DrawString(Str_PrnString, New Font(Str_Font_Name, 10, FontStyle.Bold), Brushes.Black, Rect, strformatLeft)
                        Y = Y + lineheight
                    End If
                End If

                '-------------------- Customer Pending due Print
                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") <> 0 Then
                        Str_PrnString = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Format_AmtWithPaise)
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        e.Graphics.DrawString(Str_PrnString, New Font(Str_Font_Name, 10, FontStyle.Bold), Brushes.Black, Rect, strformatLeft)
                        Y = Y + lineheight
                    End If
                End If

                '-------------------- Loyalty Summary
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    ' The loyalty summary needs the loyalty config at 1 and a row in either
                    ' loyalty view. With the opening option, three columns show opening, earned
                    ' and closing points; without it, a single Total Points column is shown.
                    Y = Y + lineheight
                    Rect = New Rectangle(X, Y, pageWidth, lineheight)
                    Rect = New Rectangle(X, Y, pageWidth, lineheight * 2)
                    Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.4, lineheight)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Str_PrnString = "Points Opening"

                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)
                        Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.3, lineheight)
                        Str_PrnString = "Earned"
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatLeft)
                        Rect_Line = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Rect_Line_Mid.Top, pageWidth * 0.3, lineheight)
                        Str_PrnString = "Closing"
                    Else
                        Rect_Line = New Rectangle(X, Y, pageWidth * 0.4, lineheight)
                        Str_PrnString = "Total Points"
                    End If
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line, strformatLeft)

                    ' Y moves to the value row under the labels, and after the values it is set
                    ' again below them.
                    Y = Rect_Line_Left.Top + Rect_Line_Left.Height
                    Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.4, lineheight)
                    Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Str_PrnString = String.Empty
                        ' Opening is the head points minus the points of the first detail row, so
                        ' 150 minus 30 gives 120. The subtraction runs only when a detail row
                        ' exists and head points are non-zero, and a zero result prints blank.
                        If Dv_Loyprg_Head.Count > 0 Then Str_PrnString = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        If Dv_Loyprg_Dtl.Count > 0 And Val(Str_PrnString) <> 0 Then Str_PrnString = Val(Str_PrnString) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(Str_PrnString) = 0 Then Str_PrnString = String.Empty
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)

                        Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.3, lineheight)
                        Str_PrnString = String.Empty
                        ' Earned is the detail row's points and closing is the head row's; zero
                        ' prints as blank.
                        If Dv_Loyprg_Dtl.Count > 0 Then Str_PrnString = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(Str_PrnString) = 0 Then Str_PrnString = String.Empty
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatLeft)

                        Rect_Line = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Rect_Line_Mid.Top, pageWidth * 0.3, lineheight)
                    Else
                        Rect_Line = New Rectangle(X, Y, pageWidth * 0.4, lineheight)
                    End If
                    Str_PrnString = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then Str_PrnString = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    If Val(Str_PrnString) = 0 Then Str_PrnString = String.Empty
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line, strformatLeft)
                    Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)
                    Y = Rect_Line_Left.Top + Rect_Line_Left.Height

                End If

            End If

            ' Customer offers: a gray-framed title row, a light gray heading row, one row per
            ' offer record, then a gray frame from the heading row to the last record.
            If Str_LineString1 <> String.Empty Then
                Y = Y + 10
                Rect = New Rectangle(X, Y, pageWidth, lineheight)
                Pn_Solid.Color = Color.Gray
                e.Graphics.DrawRectangle(Pn_Solid, Rect)
                Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                Str_PrnString = "Customer Offers"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                Y = Rect.Top + Rect.Height
                Rect = New Rectangle(X, Y, pageWidth, lineheight)
                Pn_Solid.Color = Color.LightGray
                e.Graphics.FillRectangle(Pn_Solid.Brush, Rect)
                Pn_Solid.Color = Color.Gray
                e.Graphics.DrawRectangle(Pn_Solid, Rect)
                ' Sno is 40 px wide, the offer text takes 70% of what remains and BillQty the
                ' rest: 40, 168 and 72 px for pageWidth 280.
                Rect_Line_Left = New Rectangle(X, Y, 40, lineheight)
                Rect_Line = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, (pageWidth - 40) * 0.7, lineheight)
                Rect_Line_Mid = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth - Rect_Line_Left.Width - Rect_Line.Width, lineheight)
                Str_PrnString = "Sno."
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)

                Str_PrnString = "Customer Offer List"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line, strformatLeft)

                Str_PrnString = "BillQty"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatLeft)

                Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)
                arrLine1 = Split(Str_LineString1, vbCrLf)
                For I = 0 To UBound(arrLine1)
                    Y = Y + lineheight
                    ' Offer records split into line number, offer text and quantity. The variables
                    ' named for item name, quantity and print string carry these three fields in
                    ' that order.
                    arrLine2 = Split(arrLine1(I), "-+-")
                    Str_Itm_Name = Trim(arrLine2(0))
                    Str_Qty = Trim(arrLine2(1))
                    Str_PrnString = Trim(arrLine2(2))
                    Rect_Line_Left = New Rectangle(X, Y, 40, lineheight)
                    Rect_Line = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, (pageWidth - 40) * 0.7, lineheight)
                    Rect_Line_Mid = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth - Rect_Line_Left.Width - Rect_Line.Width, lineheight)
                    e.Graphics.DrawString(Str_Itm_Name, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)
                    e.Graphics.DrawString(Str_Qty, Str_Font, Brushes.Black, Rect_Line, strformatLeft)
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatLeft)
                Next

                ' The frame starts at the heading row's top, because Rect still holds that row,
                ' and ends at the bottom of the last record.
                Rect = New Rectangle(X, Rect.Top, pageWidth, Rect_Line.Top + Rect_Line.Height - Rect.Top)
                e.Graphics.DrawRectangle(Pn_Solid, Rect)
                Y = Rect.Top + Rect.Height
            End If

            ' A delivery section needs a Dv_Deliv row and at least one of these: crates, delivered
            ' items, a positive delivery person id, or remarks. Each sub-block starts at the
            ' bottom of Rect, the last rectangle drawn, rather than at Y.
            If Dv_Deliv.Count > 0 Then
                If Dv_Crate.Count > 0 Or Str_DeliveredItems <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                    Y = Y + lineheight
                    Rect = New Rectangle(X, Y, pageWidth, lineheight)
                    Pn_Solid.Color = Color.Gray
                    Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                    Str_PrnString = "Home Delivery Bill"
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                    Y = Rect.Top + Rect.Height

                    Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)
                    If Str_DeliveredItems <> String.Empty Then
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        Pn_Solid.Color = Color.Gray
                        Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                        Str_PrnString = "Delivered Product List"
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                        Y = Rect.Top + Rect.Height
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        Pn_Solid.Color = Color.Black
                        e.Graphics.DrawLine(Pn_Solid, X, Rect.Top, pageWidth, Rect.Top)
                        Pn_Solid.DashStyle = Drawing.Drawing2D.DashStyle.Solid
                        e.Graphics.DrawLine(Pn_Solid, X, Rect.Top + Rect.Height, pageWidth, Rect.Top + Rect.Height)
                        ' The delivered list columns match the return list: product 50%, rate 17%,
                        ' qty 13%.
                        Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.5, lineheight)
                        Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.17, lineheight)
                        Rect_Line = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Rect_Line_Mid.Top, pageWidth * 0.13, lineheight)
                        Str_PrnString = "Product"
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)

                        Str_PrnString = "Rate"
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatRight)

                        Str_PrnString = "Qty"
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line, strformatRight)

                        Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)

                        ' Delivered records split into name, rate and quantity. The rate text is
                        ' converted to Double and formatted again for printing.
                        arrLine1 = Split(Str_DeliveredItems, vbCrLf)
                        For I = 0 To UBound(arrLine1)
                            Y = Y + lineheight
                            arrLine2 = Split(arrLine1(I), "-+-")
                            Str_Itm_Name = Trim(arrLine2(0))
                            Num_Rate = Trim(arrLine2(1))
                            Str_Qty = Trim(arrLine2(2))
                            Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.5, lineheight)
                            Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.17, lineheight)
                            Rect_Line = New Rectangle(Rect_Line_Mid.Left + Rect_Line_Mid.Width, Rect_Line_Mid.Top, pageWidth * 0.13, lineheight)
                            e.Graphics.DrawString(Str_Itm_Name, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)
                            e.Graphics.DrawString(Format(Val(Num_Rate), Format_AmtWithPaise), Str_Font, Brushes.Black, Rect_Line_Mid, strformatRight)
                            e.Graphics.DrawString(Str_Qty, Str_Font, Brushes.Black, Rect_Line, strformatRight)
                        Next
                        Rect = New Rectangle(X, Rect.Top, pageWidth, Rect_Line.Top + Rect_Line.Height - Rect.Top)
                        e.Graphics.DrawLine(Pn_Solid, X, Rect.Top + Rect.Height, pageWidth, Rect.Top + Rect.Height)
                    End If

                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then

                        ' Starts below Rect, which is either the Home Delivery Bill row or, when
                        ' the delivered list printed, the span of that list.
                        Y = Rect.Top + Rect.Height
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        Pn_Solid.Color = Color.Black
                        e.Graphics.DrawLine(Pn_Solid, X, Rect.Top + Rect.Height, pageWidth, Rect.Top + Rect.Height)

                        Rect_Line_Left = New Rectangle(X, Y, 78, lineheight)
                        Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth - Rect_Line_Left.Width, lineheight)
                        ' The delivery person's name is looked up in Dv_DelivBoy by the numeric
                        ' Deliv_By and cut or padded to 20 characters.
                        int_NAX = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString))

                        Str_PrnString = "Deliv Boy"

                        Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                        Pn_Solid.Color = Color.Gray
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)
                        Str_PrnString = LSet(Dv_DelivBoy(int_NAX)("DelBoy_Name").ToString & "", 20)
                        Str_Font = New Font(Str_Font_Name, 8, FontStyle.Bold)

                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatLeft)

                        Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)
                    End If


                    If Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                        Y = Rect.Top + Rect.Height
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        Pn_Solid.Color = Color.Gray
                        e.Graphics.DrawLine(Pn_Solid, X, Rect.Top + Rect.Height, pageWidth, Rect.Top + Rect.Height)

                        Rect_Line_Left = New Rectangle(X, Y, 78, lineheight)
                        Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth - Rect_Line_Left.Width, lineheight)

                        Str_PrnString = "Deliv Rem"

                        Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                        Pn_Solid.Color = Color.Gray
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)
                        ' Remarks are cut or padded to 20 characters and printed 12 pt bold beside
                        ' a 78 px label.
                        Str_PrnString = LSet(Dv_Deliv(0)("deliv_remarks").ToString, 20)
                        Str_Font = New Font(Str_Font_Name, 12, FontStyle.Bold)

                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatLeft)

                        Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)
                    End If

                    ' Crate ids from every Dv_Crate row are joined with commas (ids 3 and 7 give
                    ' 3,7) and shown in a gray-framed row with a 60 px label cell.
                    If Dv_Crate.Count > 0 Then
                        Y = Rect.Top + Rect.Height
                        Rect = New Rectangle(X, Y, pageWidth, lineheight)
                        Pn_Solid.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pn_Solid, Rect)
                        Rect_Line_Left = New Rectangle(X, Y, 60, lineheight)
                        Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth - Rect_Line_Left.Width, lineheight)

                        Str_PrnString = "Crate"
                        Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                        Pn_Solid.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pn_Solid, Rect_Line_Left)
                        e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)
                        Str_PrnString = ""
                        For Int_Cnt = 0 To Dv_Crate.Count - 1
                            If Str_PrnString <> "" Then Str_PrnString = Str_PrnString & ","
                            Str_PrnString = Str_PrnString & Dv_Crate(Int_Cnt)("Crate_Id")
                        Next
                        Str_Font = New Font(Str_Font_Name, 8, FontStyle.Bold)

                        e.Graphics.DrawString(Str_PrnString, New Font(Str_Font.Name, 10, FontStyle.Bold), Brushes.Black, Rect_Line_Mid, strformatLeft)
                        Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)
                    End If
                    ' Y follows the last rectangle drawn in the delivery section.
                    Y = Rect.Top + Rect.Height
                End If
            End If

            ' Only the first note row is used, and a blank note adds nothing. The note is cut or
            ' padded to 20 characters and printed 16 pt bold in a box two rows tall.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    Y = Y + 10
                    Rect = New Rectangle(X, Y, pageWidth, lineheight * 2)
                    Pn_Solid.Color = Color.Gray
                    Rect_Line_Left = New Rectangle(X, Y, 78, lineheight * 2)
                    Rect_Line_Mid = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth - Rect_Line_Left.Width, lineheight * 2)

                    Str_PrnString = "Note"
                    Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                    Pn_Solid.Color = Color.Gray
                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)
                    Str_PrnString = LSet(Dv_Note(0)("Bill_Note").ToString, 20)
                    Str_Font = New Font(Str_Font_Name, 16, FontStyle.Bold)

                    e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Mid, strformatLeft)

                    Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)
                    Y = Rect.Top + Rect.Height
                End If
            End If

            ' Pass item list: a title, a ruled heading, one row per record, a closing rule and a
            ' total row.
            If Str_RemindString1 <> String.Empty Then

                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)
                Pn_Solid.Color = Color.Gray
                Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                Str_PrnString = "Pass Item List"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformatLeft)
                Y = Rect.Top + Rect.Height
                Rect = New Rectangle(X, Y, pageWidth, lineheight)
                Pn_Solid.Color = Color.LightGray
                Pn_Solid.Color = Color.Black
                e.Graphics.DrawLine(Pn_Solid, X, Rect.Top, pageWidth, Rect.Top)
                Pn_Solid.DashStyle = Drawing.Drawing2D.DashStyle.Solid
                e.Graphics.DrawLine(Pn_Solid, X, Rect.Top + Rect.Height, pageWidth, Rect.Top + Rect.Height)
                ' The columns are product 50%, qty 13% and amount 20%, so the amount column ends
                ' at 83% of the width.
                Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.5, lineheight)
                Rect_Line = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.13, lineheight)
                Rect_CompName = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth * 0.2, lineheight)
                Str_PrnString = "Product"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)

                Str_PrnString = "Qty"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_Line, strformatRight)

                Str_PrnString = "Amt"
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)

                Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)
                arrLine1 = Split(Str_RemindString1, vbCrLf)
                For I = 0 To UBound(arrLine1)
                    Y = Y + lineheight
                    arrLine2 = Split(arrLine1(I), "-+-")
                    ' Pass records split into name, quantity and net amount; Num_Rate carries the
                    ' net amount here.
                    Str_Itm_Name = Trim(arrLine2(0))
                    Str_Qty = Trim(arrLine2(1))
                    Num_Rate = Trim(arrLine2(2))
                    Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.5, lineheight)
                    Rect_Line = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.13, lineheight)
                    Rect_CompName = New Rectangle(Rect_Line.Left + Rect_Line.Width, Rect_Line.Top, pageWidth * 0.2, lineheight)
                    e.Graphics.DrawString(Str_Itm_Name, Str_Font, Brushes.Black, Rect_Line_Left, strformatLeft)
                    e.Graphics.DrawString(Format(Val(Num_Rate), Format_AmtWithPaise), Str_Font, Brushes.Black, Rect_CompName, strformatRight)
                    e.Graphics.DrawString(Str_Qty, Str_Font, Brushes.Black, Rect_Line, strformatRight)
                Next
                Rect = New Rectangle(X, Rect.Top, pageWidth, Rect_Line.Top + Rect_Line.Height - Rect.Top)

                e.Graphics.DrawLine(Pn_Solid, X, Rect.Top + Rect.Height, pageWidth, Rect.Top + Rect.Height)
                Y = Rect.Top + Rect.Height
                Rect = New Rectangle(X, Y, pageWidth, lineheight)
                Pn_Solid.Color = Color.Gray
                e.Graphics.DrawLine(Pn_Solid, X, Rect.Top + Rect.Height, pageWidth, Rect.Top + Rect.Height)

                Rect_Line_Left = New Rectangle(X, Y, pageWidth * 0.5, lineheight)
                ' The total box starts at 50% of the width and spans 33%, ending at 83%, the same
                ' right edge as the amount column, so the total lines up under the amounts.
                Rect_CompName = New Rectangle(Rect_Line_Left.Left + Rect_Line_Left.Width, Rect_Line_Left.Top, pageWidth * 0.33, lineheight)

                ' Shows the total of the pass items' net amounts.
                Str_PrnString = RSet(Format(Int_Cur_Amt_Loyalty, Format_AmtWithPaise), 10)
                Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect_CompName, strformatRight)
                Str_Font = New Font(Str_Font_Name, 8, FontStyle.Regular)
            End If


            ' Footer messages print centred in 8 pt bold, each on a 15 px row. Empty messages are
            ' skipped without leaving a gap.
            Str_Font = New Font(Str_Font_Name, 8, FontStyle.Bold)
            lineheight = 15

            If Sales_Print_Ini.Message_1 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If
            If Sales_Print_Ini.Message_2 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If

            If Sales_Print_Ini.Message_3 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If

            If Sales_Print_Ini.Message_4 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If


            If Sales_Print_Ini.Message_5 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If

            If Sales_Print_Ini.Message_6 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If

            If Sales_Print_Ini.Message_7 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If


            If Sales_Print_Ini.Message_8 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If


            If Sales_Print_Ini.Message_9 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If

            If Sales_Print_Ini.Message_10 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If

            If Sales_Print_Ini.Message_11 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If

            If Sales_Print_Ini.Message_12 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If

            If Sales_Print_Ini.Message_13 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If

            If Sales_Print_Ini.Message_14 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If

            If Sales_Print_Ini.Message_15 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If

            If Sales_Print_Ini.Message_16 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If
            If Sales_Print_Ini.Message_17 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If
            If Sales_Print_Ini.Message_18 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If
            If Sales_Print_Ini.Message_19 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If
            If Sales_Print_Ini.Message_20 <> "" Then
                Y = Y + lineheight
                Rect = New Rectangle(X, Y, pageWidth, lineheight)

                Str_PrnString = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)

            End If


            ' A barcode prints only for a positive height. Heights below 10 are raised to 10 and
            ' stored back in the property. The barcode is centred in half the width, from 70 to
            ' 210 px for pageWidth 280.
            If Val(Prop_Print_Barcode_Height) > 0 Then

                Y = Y + (lineheight * 2)

                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                Rect = New Rectangle(X + pageWidth * 0.25, Y, pageWidth * 0.5, Prop_Print_Barcode_Height)
                Dim BarCodePrint As New C1.Win.C1BarCode.C1BarCode
                BarCodePrint.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
                BarCodePrint.SizeMode = PictureBoxSizeMode.AutoSize
                ' The barcode carries the head row's Bill_No, not the Bill_Ref_No shown in the
                ' header, and gets a 99 prefix when Prop_Print_Barcode_DeliveryBills is set.
                BarCodePrint.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills Then BarCodePrint.Text = "99" & BarCodePrint.Text
                ' Using disposes the image after drawing, and the barcode text is read for the
                ' caption before the control itself is disposed.
                Using Barcode_Image As Image = BarCodePrint.Image
                    e.Graphics.DrawImage(Barcode_Image, Rect)
                End Using

                ' The caption sits 5 px below the barcode, centred and framed by asterisks.
                Rect = New Rectangle(Rect.Left, Rect.Top + Rect.Height + 5, Rect.Width, lineheight)
                Str_PrnString = "* " & BarCodePrint.Text & " *"
                BarCodePrint.Dispose()

                Str_Font = New Font(Str_Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(Str_PrnString, Str_Font, Brushes.Black, Rect, strformat)
            End If

            ' Adds a bottom margin. The loop runs Bottom_Skip + 1 times, so a value of 3 adds four
            ' 15 px rows (60 px), and a negative value adds none.
            For Int_Cnt = 0 To Sales_Print_Ini.Bottom_Skip
                Y = Y + lineheight
            Next
            ' An empty string is drawn at the final cursor; it leaves no visible mark.
            e.Graphics.DrawString("", Str_Font, Brushes.Black, X, Y)
            ' PC_Height, the roll paper's length, is the final y plus one more row.
            PC_Height = Y + lineheight

        Catch ex As Exception
            ' Any exception stops the page at that point. Drawing already done stays on the page,
            ' and PC_Height keeps its previous value because it is assigned only at the very end.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_18", ex, "", MsgBoxStyle.Critical)

        Finally

        End Try
    End Sub


End Class
