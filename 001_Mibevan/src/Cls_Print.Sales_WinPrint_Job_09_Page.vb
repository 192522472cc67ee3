' Draws one sales bill on the page passed to the PrintPage event. Bill data comes from shared
' views: Dv_Head(0) for bill-level values, Dv_Dtl for lines, plus item, tender, tax, customer,
' loyalty and delivery views. Layout settings come from Sales_Print_Ini. One running y position,
' Line_Top, carries the drawing down through header, item rows, totals, net amount, tenders, tax
' summary, savings, customer, offers, delivery and reminder lists, messages, barcode and footer
' image. The item loop collects the text for the later lists as CrLf-separated rows with "-+-"
' between fields, and those sections split them back. e.HasMorePages is never set, so the whole
' bill is one page.
Imports System.Drawing.Printing
Partial Public Class Cls_Print

    ''' <summary>
    ''' Expects Dv_Head to hold at least one row, since every bill-level field is read from
    ''' Dv_Head(0) without a count check. Any exception inside the Try ends the page with whatever
    ''' has already been drawn.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_09(sender As Object, e As PrintPageEventArgs)

        ' Left_Margin starts as the printable width. Until it is set to 0 further down, it is the
        ' fallback width for the header image and the company blocks. After that it is the x
        ' origin of every row.
        Dim Left_Margin As Integer = e.MarginBounds.Width
        Dim TOp_Margin As Integer = 0
        Dim Line_Top As Integer = 0
        ' Despite its name, Alignment_Width is the row height. It is 15 for the header, 20 for the
        ' bill-number block, Sales_Print_Ini.LineItemHeight for item rows, then 15 again for
        ' totals and messages. Every section advances Line_Top by it, so changing it mid-section
        ' shifts everything below.
        Dim Alignment_Width As Integer = 15
        ' ArrL_SalDet holds the CrLf lines of one collected list and ArrD_SalDet the "-+-" fields
        ' of one line. Both are reused by the returns, offers, delivery and reminder sections.
        Dim ArrL_SalDet As Array, ArrD_SalDet As Array

        ' Three shared formats, all centred vertically: Deci_Point aligns text left, Deci_Point1
        ' right, and Deci_Point2 centres it. Every DrawString below picks one of them.
        Dim Deci_Point As New Drawing.StringFormat
        Dim Deci_Point1 As New Drawing.StringFormat
        Dim Deci_Point2 As New Drawing.StringFormat

        Dim Col_Rect As New Rectangle
        Dim Pen1 As New Pen(Color.Black, 1)

        ' Item_Block_Rect first records where the item rows start. After the loop its height is
        ' set to the drawn span, and its bottom decides where the totals begin.
        Dim Item_Block_Rect As New Rectangle
        ' Five column cells, rebuilt for every row. Next_Row_Col_Rec is 15% and holds the MRP
        ' value, Col1_Rect_MRP is a 5% gap, Col2_Rect_Desc is 40%, Col3_Rect_Qty 15% and
        ' Col4_Rect_Amt 25%, laid side by side. Later sections reuse the same variables with other
        ' widths and purposes.
        Dim Col1_Rect_MRP As New Rectangle
        Dim Col2_Rect_Desc As New Rectangle
        Dim Col3_Rect_Qty As New Rectangle
        Dim Col4_Rect_Amt As New Rectangle
        Dim Next_Row_Col_Rec As New Rectangle
        Dim Font_Name As String = "Verdana"

        Deci_Point.Alignment = StringAlignment.Near
        Deci_Point.LineAlignment = StringAlignment.Center
        Deci_Point1.Alignment = StringAlignment.Far
        Deci_Point1.LineAlignment = StringAlignment.Center
        Deci_Point2.Alignment = StringAlignment.Center
        Deci_Point2.LineAlignment = StringAlignment.Center

        Dim Print_e As Font
        Dim Qty As String
        Dim ItemLine As String
        Dim DisLine As String
        Dim PostarrA As String
        ' DeliveredLine, ItemLine, PostarrA and DisLine gather rows during the item loop for the
        ' delivery, customer-offer, reminder and returns sections. An empty value skips that
        ' section. The three without an initializer start as Nothing, which VB string comparison
        ' treats as equal to String.Empty.
        Dim DeliveredLine As String = String.Empty
        Dim ItemDec As Integer
        Dim Item_Is_Reminder As Integer
        Dim Item_Reminder_Qty As Integer
        ' MaxDec keeps the largest decimal count among sold items, starting at 0. It sets how many
        ' decimals the total quantity shows.
        Dim MaxDec As Integer
        Dim Cust_Offer As String
        Dim ItemRow As Integer, ItemCode As Long, ItemName As String
        Dim BillQty As Double, MRP As Double, Amt As Double, Rate As Double, TotFreeQty As Double, TotAmt As Double, DeliveredQty As Double
        Dim Item_Net_Amt As Double, Item_Vat_Amt As Double, Item_Exchange_Amt As Double
        Dim DisAmt As Double, NetAmt As Double, TotItemDiscAmt As Double, TotOffDiscAmt As Double, TotDiscAmt As Double, TotReturnAmt As Double
        Dim Disc_Perc As Double, DiscAmt1 As Double, DiscAmt2 As Double
        Dim cashDis1_Amt As Double, cashDis1_Perc As Double
        Dim cashDis2_Amt As Double, cashDis2_Perc As Double
        Dim Exchange_Amt As Double, Vat_Amt As Double
        Dim ServChrg_Amt As Double, TCS_Amt As Double, Packing_Amt As Double, Freight_Amt As Double, Round_Off As Double, Redeem_Amt As Double
        Dim Bill_Cash_Tender As Double, Bill_Cash_Return As Double
        Dim Total_Qty As Double, ItemRowCount As Integer
        ' Despite its name, Sum_Qty totals the net amounts of reminder items. It is printed as the
        ' Pass Item List total.
        Dim Sum_Qty As Double
        ' AmountSavedinBill adds the bill's two cash discounts, each sold item's MRP-over-rate
        ' difference, and each sold item's item and offer discounts. It is printed in the Saved
        ' box.
        Dim AmountSavedinBill As Double
        Try
            ' Called before any drawing, so anything it paints lies underneath the bill.
            Fill_Printpage_White(sender, e)

            Dim Header_Image As Image
            ' A blank Image path skips the logo. Otherwise the logo is drawn at Image_Left and
            ' Image_Top from the settings, independent of the text rows and of Line_Top.
            If Sales_Print_Ini.Image <> String.Empty Then
                Header_Image = Image.FromFile(Sales_Print_Ini.Image)
                ' A zero Image_Width or Image_Height counts as unset, because comparing a number
                ' with Nothing compares it with 0. The logo then runs from Image_Left to the right
                ' edge and is 50 high. For example, Image_Left 20 on a 280-wide page gives a 260
                ' by 50 box.
                Col_Rect = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> Nothing, Sales_Print_Ini.Image_Width, Left_Margin - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> Nothing, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Header_Image, Col_Rect)
                ' Disposed straight after drawing, which also releases the file that
                ' Image.FromFile keeps open.
                Header_Image.Dispose()
            End If

            Dim CompTitle As String = ""

            ' A non-blank company title goes on a 15-unit row at y 0, underlined and centred
            ' across the full width. It is placed independently of the configured name and address
            ' positions.
            If Trim(Prop_CompTitle) <> String.Empty Then
                CompTitle = Prop_CompTitle
                Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Underline)
                Col_Rect = New Rectangle(0, TOp_Margin, Left_Margin, Alignment_Width)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If

            CompTitle = ""
            CompTitle = Prop_CompName
            ' A CompName_Top of -999 blanks the name rather than skipping the block. The empty
            ' string is still drawn at that y, leaving no visible mark.
            If Sales_Print_Ini.CompName_Top = -999 Then CompTitle = ""

            ' Bold is the default. Only a CompName_Font_Bold of exactly 0 switches to regular, and
            ' the tag line and both address lines use the same rule.
            Print_e = New Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Print_e = New Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A zero CompName_Width is replaced by the room left to the right edge, e.g. 280 − 10
            ' = 270 for a left of 10. The result is written back into Sales_Print_Ini, so the zero
            ' test fires only the first time and later prints reuse the stored width.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Left_Margin - Sales_Print_Ini.CompName_Left

            Col_Rect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of CompName_Align counts, in either case. L aligns left, R
            ' aligns right, and anything else, blank included, centres. The tag line and both
            ' address lines follow the same rule.
            If Microsoft.VisualBasic.Strings.Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
            ElseIf Microsoft.VisualBasic.Strings.Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            Else
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If

            ' The tag line block runs only when Prop_CompTagLine has non-blank text. A top of -999
            ' again keeps the slot but prints nothing in it.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                CompTitle = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then CompTitle = ""

                Print_e = New Drawing.Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then Print_e = New Drawing.Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)

                If Sales_Print_Ini.CompTagLine_Width = 0 Then Sales_Print_Ini.CompTagLine_Width = Left_Margin - Sales_Print_Ini.CompTagLine_Left

                Col_Rect = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, Sales_Print_Ini.CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Microsoft.VisualBasic.Strings.Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                ElseIf Microsoft.VisualBasic.Strings.Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
                Else
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
                End If
            End If

            Print_e = New Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Print_e = New Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            CompTitle = Prop_CompAddr

            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Left_Margin - Sales_Print_Ini.CompAddr1_Left

            Col_Rect = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Microsoft.VisualBasic.Strings.Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
            ElseIf Microsoft.VisualBasic.Strings.Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            Else
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If

            Print_e = New Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Print_e = New Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)

            ' The second address line joins place, city and PIN with single spaces. A blank part
            ' still leaves its separating space.
            CompTitle = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Left_Margin - Sales_Print_Ini.CompAddr2_Left
            Col_Rect = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Microsoft.VisualBasic.Strings.Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
            ElseIf Microsoft.VisualBasic.Strings.Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            Else
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If

            ' From here Left_Margin is 0, the left edge of every row, and the page width is read
            ' from e.MarginBounds.Width each time.
            Left_Margin = 0
            ' The body is measured from the second address line's top, not its bottom. Two 15-unit
            ' steps put the first rule 30 below it, e.g. a CompAddr2_Top of 80 gives a rule at y
            ' 110. Blocks placed lower than that by the settings are not taken into account.
            Line_Top = Col_Rect.Y
            Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Regular)
            Line_Top = Line_Top + Alignment_Width

            Line_Top = Line_Top + Alignment_Width

            e.Graphics.DrawLine(Pens.Black, Left_Margin, Line_Top, e.MarginBounds.Width, Line_Top)

            ' When Prop_Duplicate is set, a centred DUPLICATE row is added below the rule, and
            ' everything after it moves down by 15.
            If Prop_Duplicate Then
                CompTitle = "DUPLICATE"
                Line_Top = Line_Top + Alignment_Width

                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If

            ' Rows in the bill-number, date and user block are 20 high.
            Alignment_Width = 20
            Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Bold)

            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "SP" Then
                CompTitle = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "CA" Then
                CompTitle = "CASH BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "CC" Then
                CompTitle = "CARD BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "WL" Then
                CompTitle = "WALLET BILL"
            Else
                CompTitle = "CREDIT BILL"
            End If

            If Sales_Print_Ini.Print_Tender_Dtl = False Then CompTitle = "BILL"

            Line_Top = Line_Top + Alignment_Width
            Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.35, Alignment_Width)

            Pen1.DashStyle = Drawing2D.DashStyle.Solid
            Pen1.Color = Color.Black
            ' The bill number box is the right 35% of the width, bordered, with Bill_Ref_No
            ' centred in it. On a 280 page it starts at x 182 and is 98 wide; VB rounds the Double
            ' widths to Integer for Rectangle.
            Dim BillRefNo As String = Trim(Dv_Head(0)("Bill_Ref_No").ToString)
            CompTitle = BillRefNo.Trim
            Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Regular)

            Col_Rect = New Rectangle(e.MarginBounds.Width - e.MarginBounds.Width * 0.35, Line_Top, e.MarginBounds.Width * 0.35, Alignment_Width)
            e.Graphics.DrawRectangle(Pen1, Col_Rect)
            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)

            ' The "Bill No" label is right-aligned in the 30% just left of the box, which is x 98
            ' to 182 on a 280 page.
            CompTitle = "Bill No"
            Col_Rect = New Rectangle(Col_Rect.Left - e.MarginBounds.Width * 0.3, Line_Top, e.MarginBounds.Width * 0.3, Alignment_Width)
            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)

            ' 5 units of space separate the bill number box from the date row.
            Line_Top = Col_Rect.Top + Col_Rect.Height + 5

            CompTitle = "Date :"
            Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.21, Alignment_Width)
            Pen1.Color = Color.LightGray
            Pen1.Color = Color.Black
            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)

            ' Date and time come from separate header fields. The time uses a 12-hour clock with
            ' AM/PM, so 14:05:09 prints as 02:05:09 PM.
            CompTitle = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy") & " " & Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            Col_Rect = New Rectangle(Col_Rect.Left + Col_Rect.Width, Line_Top, e.MarginBounds.Width * 0.78, Alignment_Width)
            Pen1.Color = Color.Black
            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)

            ' The user row splits the width 21/30/23/26. It holds the label, Login_Id, the
            ' right-aligned "Ctr :" label and the counter code, together filling 100%.
            Line_Top = Col_Rect.Top + Col_Rect.Height
            CompTitle = "User :"
            Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.21, Alignment_Width)
            Pen1.Color = Color.LightGray
            Pen1.Color = Color.Black
            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)

            CompTitle = Login_Id
            Col_Rect = New Rectangle(Col_Rect.Left + Col_Rect.Width, Line_Top, e.MarginBounds.Width * 0.3, Alignment_Width)
            Pen1.Color = Color.Black
            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)

            CompTitle = "Ctr :"
            Col_Rect = New Rectangle(Col_Rect.Left + Col_Rect.Width, Line_Top, e.MarginBounds.Width * 0.23, Alignment_Width)
            Pen1.Color = Color.LightGray
            Pen1.Color = Color.Black
            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)

            CompTitle = Trim(Dv_Head(0)("Ctr_Code").ToString)
            Col_Rect = New Rectangle(Col_Rect.Left + Col_Rect.Width, Line_Top, e.MarginBounds.Width * 0.26, Alignment_Width)
            Pen1.Color = Color.Black
            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)

            Line_Top = Col_Rect.Top + Col_Rect.Height
            Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

            Pen1.Color = Color.LightGray
            Pen1.Color = Color.Black
            Print_e = New Font(Font_Name, 9, FontStyle.Bold)

            ' The heading row uses the same five-column split as the item rows, so headings line
            ' up with values. On a 280 page the columns start at x 0, 42, 56, 168 and 210. "MRP"
            ' goes in Next_Row_Col_Rec, where item MRP values are drawn, while Col1_Rect_MRP stays
            ' an empty 5% gap.
            Next_Row_Col_Rec = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.15, Alignment_Width)
            Col1_Rect_MRP = New Rectangle(Next_Row_Col_Rec.Left + Next_Row_Col_Rec.Width, Next_Row_Col_Rec.Top, e.MarginBounds.Width * 0.05, Alignment_Width)
            Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.4, Alignment_Width)
            Col3_Rect_Qty = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Col2_Rect_Desc.Top, e.MarginBounds.Width * 0.15, Alignment_Width)
            Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Col3_Rect_Qty.Top, e.MarginBounds.Width * 0.25, Alignment_Width)

            e.Graphics.DrawString("MRP", Print_e, Brushes.Black, Next_Row_Col_Rec, Deci_Point)
            e.Graphics.DrawString("Description", Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
            e.Graphics.DrawString("Qty", Print_e, Brushes.Black, Col3_Rect_Qty, Deci_Point1)
            e.Graphics.DrawString("Amt", Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
            Pen1.Color = Color.Black
            Pen1.DashStyle = Drawing2D.DashStyle.Solid

            ' Solid rules above and below the heading row frame it.
            e.Graphics.DrawLine(Pen1, Left_Margin, Line_Top, e.MarginBounds.Width, Line_Top)
            e.Graphics.DrawLine(Pen1, Left_Margin, Line_Top + Alignment_Width, e.MarginBounds.Width, Line_Top + Alignment_Width)

            ' The item block starts directly under the heading row with zero height. After the
            ' loop it is stretched to the bottom of the last amount cell.
            Item_Block_Rect = New Rectangle(Col2_Rect_Desc.Left, Col2_Rect_Desc.Top + Col2_Rect_Desc.Height, e.MarginBounds.Width, 0)
            ItemRowCount = 0

            ' Header totals are read once before the loop, and the labels below depend on this
            ' mapping. TotItemDiscAmt holds Bill_Basic_Amt and prints as the Total. TotDiscAmt
            ' holds Bill_Item_Disc_Amt and prints as Item Dis. TotOffDiscAmt holds
            ' Bill_Item_Disc2_Amt and prints as I.Off Dis. Val yields 0 for blank text, which
            ' hides that value's line further down.
            TotItemDiscAmt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString)
            NetAmt = Val(Dv_Head(0)("Bill_Net_Amt").ToString)
            TotDiscAmt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString)
            cashDis1_Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString)
            cashDis1_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString)
            TotOffDiscAmt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString)
            cashDis2_Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString)
            cashDis2_Amt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString)
            Exchange_Amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString)
            Vat_Amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString)
            ServChrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString)
            TCS_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString)
            Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString)
            Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString)
            Round_Off = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString)
            Redeem_Amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString)
            Bill_Cash_Tender = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString)
            Bill_Cash_Return = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString)
            Total_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString)
            Print_e = New Font(Font_Name, 8, FontStyle.Regular)
            ' Item rows take their height from LineItemHeight. The sub-rows under an item (free
            ' qty, discounts, exchange, delivered) are a fixed 15 high.
            Alignment_Width = Sales_Print_Ini.LineItemHeight

            ' The saved total starts from the bill-level cash discounts. Savings per item are
            ' added inside the loop.
            AmountSavedinBill = cashDis1_Amt + cashDis2_Amt

            For DtlRow As Integer = 0 To Dv_Dtl.Count - 1
                ' Rows with any non-zero void quantity are skipped before ItemRowCount moves. They
                ' are neither printed nor counted, and reach none of the collected lists.
                If Val(Dv_Dtl(DtlRow)("Bill_Void_Qty").ToString) <> 0.0 Then Continue For
                ItemCode = Val(Dv_Dtl(DtlRow)("Bill_Item_Code").ToString)
                ItemName = Trim(Dv_Dtl(DtlRow)("Bill_Item_Name").ToString).ToUpper
                BillQty = Val(Dv_Dtl(DtlRow)("Bill_Qty").ToString)
                TotFreeQty = Val(Dv_Dtl(DtlRow)("Bill_Free_Qty").ToString)
                Rate = Val(Dv_Dtl(DtlRow)("Bill_Selling").ToString)
                MRP = Val(Dv_Dtl(DtlRow)("Bill_Mrp").ToString)
                Disc_Perc = Val(Dv_Dtl(DtlRow)("Bill_Item_Disc_Perc").ToString)
                DiscAmt1 = Val(Dv_Dtl(DtlRow)("Bill_Item_Disc_Amt").ToString)
                DiscAmt2 = Val(Dv_Dtl(DtlRow)("Bill_Item_Disc2_Amt").ToString)
                Item_Exchange_Amt = Val(Dv_Dtl(DtlRow)("Bill_Exchange_amt").ToString)
                TotAmt = Val(Dv_Dtl(DtlRow)("Bill_Basic_Amt").ToString)
                Item_Net_Amt = Val(Dv_Dtl(DtlRow)("Bill_Net_Amt").ToString)
                Item_Vat_Amt = Val(Dv_Dtl(DtlRow)("Bill_Vat_Amt").ToString)
                Cust_Offer = Trim(Dv_Dtl(DtlRow)("Bill_Cust_Offer").ToString)

                ' Dv_Item.Find gives the matching row index or -1. With -1 the item keeps 0
                ' decimals, no reminder and no regional name.
                ItemRow = Dv_Item.Find(ItemCode)
                ItemDec = 0
                Item_Is_Reminder = 0
                Item_Reminder_Qty = 0
                Dim Item_Languange As String = String.Empty

                If ItemRow >= 0 Then
                    ItemDec = Val(Dv_Item(ItemRow)("item_decimal").ToString)
                    Item_Is_Reminder = Val(Dv_Item(ItemRow)("item_is_remind").ToString)
                    Item_Reminder_Qty = Val(Dv_Item(ItemRow)("item_remind_qty").ToString)
                    ' The regional short name replaces the printed description only when all three
                    ' hold: the item's Item_ID isn't "0", Prop_Regional_Langauge is set, and the
                    ' short name is non-blank. Prop_Regional_Langauge is also used as the font
                    ' family for drawing that name.
                    If Trim(Dv_Item(ItemRow)("Item_ID").ToString) <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(ItemRow)("item_lngShort_Name").ToString) <> "" Then
                        Item_Languange = Trim(Dv_Item(ItemRow)("item_lngShort_Name").ToString)
                    End If
                End If
                ' An MRP below the selling rate is raised to the rate. The MRP column then never
                ' shows less than the price, and the MRP-minus-rate saving added later is never
                ' negative.
                If MRP < Rate Then MRP = Rate
                DeliveredQty = 0
                ' The delivered quantity is found by the line's Bill_sno, rounded to the item's
                ' decimals through Format, and stored back as a Double. ItemRow is reused here, so
                ' after this block it points into Dv_DelivDtl, not Dv_Item.
                If Dv_DelivDtl.Count > 0 Then
                    ItemRow = Dv_DelivDtl.Find(Val(Dv_Dtl(DtlRow)("Bill_sno").ToString))

                    If ItemRow >= 0 Then
                        DeliveredQty = Dv_DelivDtl(ItemRow)("Deliv_Qty").ToString
                        DeliveredQty = Format(DeliveredQty, IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))
                    End If
                End If
                ' ItemRowCount counts every non-void row, whether sold, free-only or returned. It
                ' numbers customer offers and is printed as the Items count.
                ItemRowCount = ItemRowCount + 1
                ' A row with a positive billed or free quantity is printed as a sale. Anything
                ' else, zero or negative on both, is treated as a return and only gathered into
                ' DisLine for the returns section.
                If BillQty > 0 Or TotFreeQty > 0 Then
                    ' The quantity format carries exactly ItemDec decimals. ItemDec 3 turns 1.5
                    ' into "1.500", and ItemDec 0 turns 2 into "2".
                    Qty = Format(BillQty, IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))
                    If ItemDec > MaxDec Then
                        MaxDec = ItemDec
                    End If
                    CompTitle = LSet(Microsoft.VisualBasic.Strings.Mid(ItemName, 1, e.MarginBounds.Width - 22), e.MarginBounds.Width - 22) & RSet(Format(Rate, Format_AmtWithPaise), 7) & RSet(Qty, 7) & RSet(Format(TotAmt, Format_AmtWithPaise), 8)
                    ' Each item starts directly below the last cell drawn in the description
                    ' column, which is the previous item or its last sub-row. Col2_Rect_Desc is
                    ' therefore the running cursor of the loop, and the first item starts under
                    ' the heading row.
                    Line_Top = Col2_Rect_Desc.Top + Col2_Rect_Desc.Height
                    If ItemRowCount > 1 Then
                        Pen1.Color = Color.Black
                        Pen1.DashStyle = Drawing2D.DashStyle.Dot
                    End If

                    ' The cells are rebuilt at the item's top each time, always LineItemHeight
                    ' high, whatever height the previous sub-rows used.
                    Next_Row_Col_Rec = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.15, Alignment_Width)
                    Col1_Rect_MRP = New Rectangle(Next_Row_Col_Rec.Left + Next_Row_Col_Rec.Width, Next_Row_Col_Rec.Top, e.MarginBounds.Width * 0.05, Alignment_Width)
                    Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.4, Alignment_Width)
                    Col3_Rect_Qty = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Col2_Rect_Desc.Top, e.MarginBounds.Width * 0.15, Alignment_Width)
                    Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Col3_Rect_Qty.Top, e.MarginBounds.Width * 0.25, Alignment_Width)
                    ' Billed items print in the regular font. The MRP value appears only when
                    ' Config_Var_Print_MRP_Bill_Value is 1, but the price-difference saving is
                    ' counted either way.
                    If BillQty > 0 Then
                        If Item_Languange <> "" Then
                            ' The regional name is drawn with a font named by
                            ' Prop_Regional_Langauge at Language_Font_Size, built just for this
                            ' call and handed to Draw_With_Temp_Font.
                            Draw_With_Temp_Font(e.Graphics, Item_Languange, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Print_e.Style), Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        Else
                            e.Graphics.DrawString(ItemName, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        End If

                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(MRP, Format_AmtWithPaise), Print_e, Brushes.Black, Next_Row_Col_Rec, Deci_Point1)
                        e.Graphics.DrawString(Qty, Print_e, Brushes.Black, Col3_Rect_Qty, Deci_Point1)
                        e.Graphics.DrawString(Format(TotAmt, Format_AmtWithPaise), Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)

                        ' Saving from the price difference: MRP 50, rate 45 and quantity 2 add 10.
                        AmountSavedinBill += ((MRP - Rate) * BillQty)
                    ElseIf TotFreeQty > 0 And BillQty = 0 Then
                        Qty = Format(TotFreeQty, IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))
                        If Item_Languange <> "" Then
                            Draw_With_Temp_Font(e.Graphics, Item_Languange, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        Else
                            Draw_With_Temp_Font(e.Graphics, ItemName, New Font(Print_e.Name, Print_e.Size, FontStyle.Bold), Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        End If
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(MRP, Format_AmtWithPaise), New Font(Print_e.Name, Print_e.Size, FontStyle.Bold), Brushes.Black, Next_Row_Col_Rec, Deci_Point1)
                        Draw_With_Temp_Font(e.Graphics, Qty, New Font(Print_e.Name, Print_e.Size, FontStyle.Bold), Brushes.Black, Col3_Rect_Qty, Deci_Point1)
                        Draw_With_Temp_Font(e.Graphics, "Free", New Font(Print_e.Name, Print_e.Size + 1, FontStyle.Bold), Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                    End If
                    ' When an item has both billed and free quantity, the free part goes on its
                    ' own sub-row. Each sub-row moves all four cells down by 15 and restarts the
                    ' label cell at x 0. Here the label cell stretches up to the quantity column;
                    ' the discount rows below stretch up to the amount column.
                    If TotFreeQty > 0 And BillQty > 0 Then
                        Qty = Format(TotFreeQty, IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))
                        Line_Top = Col2_Rect_Desc.Top + Col2_Rect_Desc.Height
                        ' On a 280 page the Free Qty label cell runs from x 0 to 168, and the
                        ' quantity is right-aligned between 168 and 210.
                        Col2_Rect_Desc = New Rectangle(Left_Margin, Line_Top, Col3_Rect_Qty.Left, 15)
                        Col1_Rect_MRP = New Rectangle(Col1_Rect_MRP.Left, Col2_Rect_Desc.Top, Col1_Rect_MRP.Width, 15)
                        Col3_Rect_Qty = New Rectangle(Col3_Rect_Qty.Left, Col1_Rect_MRP.Top, Col3_Rect_Qty.Width, 15)
                        Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Col3_Rect_Qty.Top, Col4_Rect_Amt.Width, 15)
                        CompTitle = "Free Qty"
                        Draw_With_Temp_Font(e.Graphics, CompTitle, New Font(Print_e.Name, Print_e.Size, FontStyle.Bold), Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        Draw_With_Temp_Font(e.Graphics, Qty, New Font(Print_e.Name, Print_e.Size, FontStyle.Bold), Brushes.Black, Col3_Rect_Qty, Deci_Point1)
                    End If

                    ' Item discount lines print only when Print_ItemDiscount is set. The discount
                    ' joins the saved total whether printed or not. With Disc_Perc 10 the label
                    ' reads "Discount 10.00 %".
                    If DiscAmt1 <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount = True Then
                            Line_Top = Col2_Rect_Desc.Top + Col2_Rect_Desc.Height
                            ' The discount label cell reaches x 210 on a 280 page, the start of
                            ' the amount column, since these rows print nothing under quantity.
                            Col2_Rect_Desc = New Rectangle(Left_Margin, Line_Top, Col4_Rect_Amt.Left, 15)
                            Col1_Rect_MRP = New Rectangle(Col1_Rect_MRP.Left, Col2_Rect_Desc.Top, Col1_Rect_MRP.Width, 15)
                            Col3_Rect_Qty = New Rectangle(Col3_Rect_Qty.Left, Col1_Rect_MRP.Top, Col3_Rect_Qty.Width, 15)
                            Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Col3_Rect_Qty.Top, Col4_Rect_Amt.Width, 15)
                            CompTitle = "Discount"
                            If Disc_Perc <> 0 Then CompTitle = CompTitle & " " & Format(Disc_Perc, "#0.00") & " %"
                            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                            e.Graphics.DrawString(Format(DiscAmt1, Format_AmtWithPaise), Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                        End If
                        AmountSavedinBill += DiscAmt1
                    End If
                    ' The offer discount (Bill_Item_Disc2_Amt) follows the same print rule and
                    ' also joins the saved total.
                    If DiscAmt2 <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount = True Then
                            Line_Top = Col2_Rect_Desc.Top + Col2_Rect_Desc.Height
                            Col2_Rect_Desc = New Rectangle(Left_Margin, Line_Top, Col4_Rect_Amt.Left, 15)
                            Col1_Rect_MRP = New Rectangle(Col1_Rect_MRP.Left, Col2_Rect_Desc.Top, Col1_Rect_MRP.Width, 15)
                            Col3_Rect_Qty = New Rectangle(Col3_Rect_Qty.Left, Col1_Rect_MRP.Top, Col3_Rect_Qty.Width, 15)
                            Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Col3_Rect_Qty.Top, Col4_Rect_Amt.Width, 15)
                            CompTitle = "Offer Dis"
                            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                            e.Graphics.DrawString(Format(DiscAmt2, Format_AmtWithPaise), Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                        End If
                        AmountSavedinBill += DiscAmt2
                    End If
                    ' A non-zero exchange amount always gets its own sub-row. It is not counted as
                    ' a saving.
                    If Item_Exchange_Amt <> 0 Then
                        Line_Top = Col2_Rect_Desc.Top + Col2_Rect_Desc.Height
                        Col2_Rect_Desc = New Rectangle(Left_Margin, Line_Top, Col4_Rect_Amt.Left, 15)
                        Col1_Rect_MRP = New Rectangle(Col1_Rect_MRP.Left, Col2_Rect_Desc.Top, Col1_Rect_MRP.Width, 15)
                        Col3_Rect_Qty = New Rectangle(Col3_Rect_Qty.Left, Col1_Rect_MRP.Top, Col3_Rect_Qty.Width, 15)
                        Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Col3_Rect_Qty.Top, Col4_Rect_Amt.Width, 15)
                        CompTitle = "Exchange Dis"
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        e.Graphics.DrawString(Format(Item_Exchange_Amt, Format_AmtWithPaise), Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                    End If
                    ' With a delivery prefix set, the delivered quantity prints inline as the
                    ' prefix, a space and the quantity. DeliveredQty is then zeroed, which keeps
                    ' the item out of DeliveredLine. The separate Delivered Product List therefore
                    ' appears only when no prefix is configured.
                    If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(DeliveredQty) > 0 Then
                        Qty = Format(DeliveredQty, IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))
                        Qty = Sales_Print_Ini.Print_Delivery_Prefix & " " & Qty
                        Line_Top = Col2_Rect_Desc.Top + Col2_Rect_Desc.Height
                        Col2_Rect_Desc = New Rectangle(Left_Margin, Line_Top, Col3_Rect_Qty.Left, 15)
                        Col1_Rect_MRP = New Rectangle(Col1_Rect_MRP.Left, Col2_Rect_Desc.Top, Col1_Rect_MRP.Width, 15)
                        Col3_Rect_Qty = New Rectangle(Col3_Rect_Qty.Left, Col1_Rect_MRP.Top, Col3_Rect_Qty.Width, 15)
                        Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Col3_Rect_Qty.Top, Col4_Rect_Amt.Width, 15)
                        CompTitle = "Delivered"
                        Draw_With_Temp_Font(e.Graphics, CompTitle, New Font(Print_e.Name, Print_e.Size + 1, FontStyle.Bold), Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        Draw_With_Temp_Font(e.Graphics, Qty, New Font(Print_e.Name, Print_e.Size + 1, FontStyle.Bold), Brushes.Black, Col3_Rect_Qty, Deci_Point1)
                        DeliveredQty = 0
                    End If
                    ' Each delivered row holds the name cut or padded to 18, the rate padded to 7
                    ' and the quantity right-aligned in 7, joined by "-+-". The delivery section
                    ' splits on that marker and trims each field.
                    If Val(DeliveredQty) > 0 Then
                        Qty = Format(Val(DeliveredQty), IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))
                        If DeliveredLine <> String.Empty Then DeliveredLine += (vbCrLf)
                        DeliveredLine = DeliveredLine & LSet(Microsoft.VisualBasic.Strings.Mid(ItemName, 1, 18), 18) & "-+-" & Format(Rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Qty, 7)
                    End If
                    ' Each customer offer is stored as three fields. They are the row's running
                    ' number padded to 5, the offer text cut to 20 characters, and Qty, which
                    ' holds whichever quantity string was formatted last for this row. The offer
                    ' section draws field 0 under Sno. and field 1 under the offer list.
                    If Cust_Offer <> String.Empty Then
                        If ItemLine <> String.Empty Then ItemLine += (vbCrLf)
                        ItemLine = ItemLine & LSet(ItemRowCount, 5) & "-+-" & Microsoft.VisualBasic.Strings.Mid(Cust_Offer, 1, 20) & "-+-" & RSet(Qty, 7)
                    End If
                    ' item remind
                    If Val(Item_Is_Reminder) > 0 And Val(Item_Reminder_Qty) < Val(BillQty) Then
                        ' An item flagged for reminder is listed only when its billed quantity
                        ' exceeds item_remind_qty. A remind qty of 2 with 3 billed qualifies; 2
                        ' billed does not.
                        Qty = Format(Val(BillQty), IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))
                        If PostarrA <> String.Empty Then PostarrA += (vbCrLf)
                        ' The reminder row holds the name cut or padded to 18, the quantity
                        ' right-aligned in 7 and the net amount padded to 8. The net amount is
                        ' also added to Sum_Qty.
                        PostarrA = PostarrA & LSet(Microsoft.VisualBasic.Strings.Mid(ItemName, 1, 18), 18) & "-+-" & RSet(Qty, 7) & "-+-" & Format(Item_Net_Amt, Format_AmtWithPaise).PadLeft(8)
                        Sum_Qty = Val(Sum_Qty) + Val(Item_Net_Amt)
                    End If
                Else
                    ' For a return row, DisLine gets the name and basic amount. It then gets one
                    ' extra line for a non-zero item discount ("Discount") and one for a non-zero
                    ' offer discount ("Off Disc"). Only the basic amount goes into TotReturnAmt.
                    Qty = Format(BillQty, IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))
                    If DisLine <> String.Empty Then DisLine += (vbCrLf)
                    DisLine = DisLine & ItemName & "-+-" & Format(TotAmt, Format_AmtWithPaise).PadLeft(8)
                    If DiscAmt1 <> 0 Then
                        DisLine = DisLine & vbCrLf & "Discount" & "-+-" & Format(DiscAmt1, Format_AmtWithPaise).PadLeft(8)
                    End If
                    If DiscAmt2 <> 0 Then
                        DisLine = DisLine & vbCrLf & "Off Disc" & "-+-" & Format(DiscAmt2, Format_AmtWithPaise).PadLeft(8)
                    End If
                    TotReturnAmt += TotAmt
                End If
                Amt += TotAmt
                DisAmt = DisAmt + DiscAmt1 + DiscAmt2
            Next

            ' Stretches the item block down to the bottom of the last amount cell drawn. With no
            ' printable rows that cell is still the heading row, so the height comes out 0.
            Item_Block_Rect = New Rectangle(Item_Block_Rect.Left, Item_Block_Rect.Top, Item_Block_Rect.Width, (Col4_Rect_Amt.Top + Col4_Rect_Amt.Height) - Item_Block_Rect.Top)

            Line_Top = Item_Block_Rect.Top + Item_Block_Rect.Height + 3

            ' The Sales/Return split appears only when a return row was seen. Sales shows the
            ' basic amount minus the summed return amounts: a basic of 400 with returns totalling
            ' -100 prints 500.00.
            If TotReturnAmt <> 0 Then
                Line_Top = Item_Block_Rect.Top + Item_Block_Rect.Height + 2

                Next_Row_Col_Rec = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.15, Alignment_Width)
                Col1_Rect_MRP = New Rectangle(Next_Row_Col_Rec.Left + Next_Row_Col_Rec.Width, Next_Row_Col_Rec.Top, e.MarginBounds.Width * 0.05, Alignment_Width)
                Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.4, Alignment_Width)
                Col3_Rect_Qty = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Col2_Rect_Desc.Top, e.MarginBounds.Width * 0.15, Alignment_Width)
                Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Col3_Rect_Qty.Top, e.MarginBounds.Width * 0.25, Alignment_Width)

                CompTitle = "Sales : "
                ' Both summary rows right-align their label in the description column and the
                ' figure in the amount column.
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point1)

                CompTitle = Format(TotItemDiscAmt - TotReturnAmt, Format_AmtWithPaise)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)

                ' One row is added here and the loop adds another before each entry. An empty row
                ' therefore separates Sales from the first return entry.
                Line_Top = Line_Top + Alignment_Width

                ArrL_SalDet = Microsoft.VisualBasic.Strings.Split(DisLine, vbCrLf)

                For Index As Integer = 0 To UBound(ArrL_SalDet)
                    Line_Top = Line_Top + Alignment_Width
                    ' Every returns entry splits into exactly two fields: a name or label, then an
                    ' amount.
                    ArrD_SalDet = Microsoft.VisualBasic.Strings.Split(ArrL_SalDet(Index), "-+-")

                    ItemName = Trim(ArrD_SalDet(0))
                    ' The amount text is converted back to Double implicitly, then reformatted
                    ' with Format_AmtWithPaise when drawn.
                    TotAmt = Trim(ArrD_SalDet(1))

                    Next_Row_Col_Rec = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.15, Alignment_Width)
                    Col1_Rect_MRP = New Rectangle(Next_Row_Col_Rec.Left + Next_Row_Col_Rec.Width, Next_Row_Col_Rec.Top, e.MarginBounds.Width * 0.05, Alignment_Width)
                    Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.4, Alignment_Width)
                    Col3_Rect_Qty = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Col2_Rect_Desc.Top, e.MarginBounds.Width * 0.15, Alignment_Width)
                    Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Col3_Rect_Qty.Top, e.MarginBounds.Width * 0.25, Alignment_Width)

                    If Trim(ItemName).ToUpper <> Trim("Discount").ToUpper Then
                        e.Graphics.DrawString(ItemName, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        e.Graphics.DrawString(Format(Val(TotAmt), Format_AmtWithPaise), Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                    Else
                        CompTitle = "Discount"
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        e.Graphics.DrawString(Format(Val(TotAmt), Format_AmtWithPaise), Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                    End If

                Next
                Line_Top = Line_Top + Alignment_Width
                ' The Return total row appears only when DisLine split into more than one line,
                ' meaning several returns or a return with a discount. A single plain return shows
                ' its own line and no total.
                If UBound(ArrL_SalDet) > 0 Then

                    Next_Row_Col_Rec = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.15, Alignment_Width)
                    Col1_Rect_MRP = New Rectangle(Next_Row_Col_Rec.Left + Next_Row_Col_Rec.Width, Next_Row_Col_Rec.Top, e.MarginBounds.Width * 0.05, Alignment_Width)
                    Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.4, Alignment_Width)
                    Col3_Rect_Qty = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Col2_Rect_Desc.Top, e.MarginBounds.Width * 0.15, Alignment_Width)
                    Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Col3_Rect_Qty.Top, e.MarginBounds.Width * 0.25, Alignment_Width)

                    CompTitle = "Return : "
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point1)

                    CompTitle = Format(TotReturnAmt, Format_AmtWithPaise)
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                    Line_Top = Line_Top + Alignment_Width
                End If
            End If
            ' The totals block opens with a solid rule, and its rows are 15 high again.
            Pen1.DashStyle = Drawing2D.DashStyle.Solid
            e.Graphics.DrawLine(Pen1, Left_Margin, Line_Top, e.MarginBounds.Width, Line_Top)
            Alignment_Width = 15
            Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
            ' "#Incl Gst" is left-aligned on the Total row unless Prop_Print_Vat_Details is False.
            CompTitle = "#Incl Gst"
            If Prop_Print_Vat_Details = False Then CompTitle = ""
            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)

            ' The amount cell is widened 25 to the left of the amount column, e.g. from x 210, 70
            ' wide, to x 185, 95 wide on a 280 page. Every adjustment row below keeps that
            ' position.
            Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left - 25, Line_Top, Col4_Rect_Amt.Width + 25, Alignment_Width)
            CompTitle = RSet(Format(TotItemDiscAmt, Format_AmtWithPaise), 12)
            ' Only the Total figure is bold. The font goes back to regular for its label and for
            ' every adjustment line.
            Print_e = New Font(Font_Name, 8, FontStyle.Bold)

            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)

            ' Labels sit in a 100-wide box just left of the amount cell, x 85 to 185 on a 280
            ' page.
            Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)

            Print_e = New Font(Font_Name, 8, FontStyle.Regular)
            CompTitle = "Total : "

            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            ' Each non-zero adjustment adds a 15-unit row in a fixed order. The order is service
            ' charge, TCS, packing, freight, item discount, item offer discount, the two cash
            ' discounts, exchange, loyalty redemption and round off. The (+) and (-) signs are
            ' only in the labels; values print as stored. "#####.00" drops the leading zero, so
            ' 0.5 shows as ".50".
            If Val(ServChrg_Amt) <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Line_Top, Col4_Rect_Amt.Width, Alignment_Width)
                CompTitle = RSet(Format(ServChrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)
                CompTitle = "(+) SrvChrg  :"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            End If
            If Val(TCS_Amt) <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Line_Top, Col4_Rect_Amt.Width, Alignment_Width)
                CompTitle = RSet(Format(TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)
                CompTitle = "(+) TCS      :"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            End If
            If Val(Packing_Amt) <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Line_Top, Col4_Rect_Amt.Width, Alignment_Width)
                CompTitle = RSet(Format(Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)
                CompTitle = "(+) Packing  :"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            End If
            If Val(Freight_Amt) <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Line_Top, Col4_Rect_Amt.Width, Alignment_Width)
                CompTitle = RSet(Format(Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)
                CompTitle = "(+) Freight  :"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            End If
            If Val(TotDiscAmt) <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Line_Top, Col4_Rect_Amt.Width, Alignment_Width)
                CompTitle = RSet(Format(TotDiscAmt, "#####.00"), 10)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)
                CompTitle = "(-) Item Dis :"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            End If

            If Val(TotOffDiscAmt) <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Line_Top, Col4_Rect_Amt.Width, Alignment_Width)
                CompTitle = RSet(Format(TotOffDiscAmt, "#####.00"), 10)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)
                CompTitle = "(-) I.Off Dis:"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            End If
            If Val(cashDis1_Amt) <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Line_Top, Col4_Rect_Amt.Width, Alignment_Width)
                CompTitle = RSet(Format(cashDis1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)
                CompTitle = "(-) Cash Dis :"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            End If
            If Val(cashDis2_Amt) <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Line_Top, Col4_Rect_Amt.Width, Alignment_Width)
                CompTitle = RSet(Format(cashDis2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)
                CompTitle = "(-) Offr Dis :"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            End If
            If Val(Exchange_Amt) <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Line_Top, Col4_Rect_Amt.Width, Alignment_Width)
                CompTitle = RSet(Format(Exchange_Amt, "#####.00"), 10)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)
                CompTitle = "(-) Exchange :"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            End If
            If Val(Redeem_Amt) <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Line_Top, Col4_Rect_Amt.Width, Alignment_Width)
                CompTitle = RSet(Format(Redeem_Amt, "#####.00"), 10)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)
                CompTitle = "(-) Loya Dis :"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            End If
            ' Round off has no sign in its label; any minus comes from the stored value itself.
            If Val(Round_Off) <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col4_Rect_Amt = New Rectangle(Col4_Rect_Amt.Left, Line_Top, Col4_Rect_Amt.Width, Alignment_Width)
                CompTitle = RSet(Format(Round_Off, "#####.00"), 10)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Col_Rect = New Rectangle(Col4_Rect_Amt.Left - 100, Line_Top, 100, Alignment_Width)
                CompTitle = "Round Off:"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)
            End If
            ' The quantity block sits in the left 40%, two rows high, beside the net amount box.
            ' Total_Qty uses MaxDec decimals, so a single item with 3 decimals makes the total
            ' show 3. The Qty pair prints only with Print_Tot_Qty, but the Items count always
            ' prints when Total_Qty is non-zero.
            If Total_Qty <> 0 Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.4, Alignment_Width * 2)
                Pen1.Color = Color.Black
                Pen1.DashStyle = Drawing2D.DashStyle.Solid

                Qty = Format(Total_Qty, IIf(MaxDec = 0, "#0", "#0." & New String("0", MaxDec)))
                CompTitle = "Qty : "
                ' The label takes 60% and the value 40% of that 40% strip, about 67 and 45 wide on
                ' a 280 page.
                Col2_Rect_Desc = New Rectangle(Left_Margin, Line_Top, (e.MarginBounds.Width * 0.4) * 0.6, Alignment_Width)

                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                CompTitle = Qty
                Col2_Rect_Desc = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Line_Top, (e.MarginBounds.Width * 0.4) * 0.4, Alignment_Width)
                ' The quantity and item count figures are 10pt bold; their labels are 8pt regular.
                Print_e = New Drawing.Font(Font_Name, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)

                CompTitle = "Items : "
                Col2_Rect_Desc = New Rectangle(Left_Margin, Col2_Rect_Desc.Top + Col2_Rect_Desc.Height, (e.MarginBounds.Width * 0.4) * 0.6, Alignment_Width)
                Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)

                CompTitle = ItemRowCount
                Col2_Rect_Desc = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Col2_Rect_Desc.Top, (e.MarginBounds.Width * 0.4) * 0.4, Alignment_Width)
                Print_e = New Drawing.Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)

            Else
                ' Without a total quantity, one row is skipped, so the net amount box still starts
                ' one row below the last total line.
                Line_Top = Line_Top + Alignment_Width
            End If

            ' The net amount box covers the right 60% of the page, less 5 units, at the same
            ' Line_Top as the quantity block, so the two sit side by side, or one row below the
            ' last total line when that block is left out. With a width of 280, it starts at
            ' x = 117 and is 163 wide. The box is two rows high.
            Col_Rect = New Rectangle(e.MarginBounds.Width - (e.MarginBounds.Width * 0.6) + 5, Line_Top, (e.MarginBounds.Width * 0.6) - 5, Alignment_Width * 2)
            Pen1.Color = Color.Black
            Pen1.DashStyle = Drawing2D.DashStyle.Solid

            ' The net amount is 12pt bold, right-aligned in the box.
            Print_e = New Drawing.Font(Font_Name, 12, FontStyle.Bold)

            CompTitle = RSet(Format(NetAmt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point1)

            ' Two rules, 2 apart, mark the top of the net amount row, and a single rule marks its
            ' bottom. All three span the full width, across the quantity block too.
            e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top, e.MarginBounds.Width, Col_Rect.Top)
            e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top - 2, e.MarginBounds.Width, Col_Rect.Top - 2)
            e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top + Col_Rect.Height, e.MarginBounds.Width, Col_Rect.Top + Col_Rect.Height)
            ' 10 units of space before the tender lines.
            Line_Top = Col_Rect.Top + Col_Rect.Height + 10
            ' Tender lines appear only when Print_Tender_Dtl is set. Each payment row is matched
            ' to Dv_Tender by Bill_Paym_TenderCode for its description.
            If Sales_Print_Ini.Print_Tender_Dtl Then
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                Pen1.Color = Color.LightGray
                Pen1.Color = Color.Black
                Print_e = New Font(Font_Name, 10, FontStyle.Bold)
                ' One 15-unit row per payment row, so a split payment lists every tender used.
                For PayRow As Integer = 0 To Dv_Paym.Count - 1
                    ItemRow = Dv_Tender.Find(Dv_Paym(PayRow)("Bill_Paym_TenderCode").ToString)
                    Col2_Rect_Desc = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.3, Alignment_Width)

                    ' The description is cut or padded to 13 characters plus a colon, in the left
                    ' 30%.
                    CompTitle = LSet(Mid(Dv_Tender(ItemRow)("Description").ToString, 1, 13), 13) & ":"
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)

                    Col1_Rect_MRP = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Col2_Rect_Desc.Top, e.MarginBounds.Width * 0.5, Alignment_Width)

                    ' The amount is padded to 10 characters and left-aligned in the next 50%.
                    CompTitle = RSet(Format(Val(Dv_Paym(PayRow)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point)
                    Line_Top = Col2_Rect_Desc.Top + Col2_Rect_Desc.Height
                Next

                Item_Block_Rect = New Rectangle(Col_Rect.Left, Col_Rect.Top + Col_Rect.Height, e.MarginBounds.Width, Col2_Rect_Desc.Top - Col_Rect.Top)
                ' Tender and Balance rows print only when cash was given back. Both amounts are
                ' right-aligned in the right half, with their labels in a 100-wide box to the
                ' left.
                If Val(Bill_Cash_Return) <> 0 Then
                    Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                    Col2_Rect_Desc = New Rectangle(e.MarginBounds.Width - (e.MarginBounds.Width * 0.5), Line_Top, e.MarginBounds.Width * 0.5, Alignment_Width)
                    CompTitle = RSet(Format(Bill_Cash_Tender, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point1)
                    Col1_Rect_MRP = New Rectangle(Col2_Rect_Desc.Left - 100, Col2_Rect_Desc.Top, 100, Alignment_Width)
                    CompTitle = "Tender :"
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point1)
                    Line_Top = Line_Top + Alignment_Width

                    Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                    Col2_Rect_Desc = New Rectangle(e.MarginBounds.Width - (e.MarginBounds.Width * 0.5), Line_Top, e.MarginBounds.Width * 0.5, Alignment_Width)
                    CompTitle = RSet(Format(Bill_Cash_Return, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point1)
                    Col1_Rect_MRP = New Rectangle(Col2_Rect_Desc.Left - 100, Col2_Rect_Desc.Top, 100, Alignment_Width)
                    CompTitle = "Balance :"
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point1)

                    Line_Top = Col2_Rect_Desc.Top + Col2_Rect_Desc.Height
                End If
                Item_Block_Rect = New Rectangle(Item_Block_Rect.Left, Item_Block_Rect.Top + Item_Block_Rect.Height, e.MarginBounds.Width, Line_Top - (Item_Block_Rect.Top + Item_Block_Rect.Height))
            End If
            ' The tax summary needs Prop_Print_Tax_Summary to be exactly 1 and at least one
            ' Dv_TaxSum row. Its columns take 15/27/17/17/17 percent, leaving 7% of the width
            ' empty on the right. The heading row gets a gray border.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    ' A blank row separates the tax summary from what comes before it.
                    Line_Top = Line_Top + Alignment_Width
                    Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                    Col1_Rect_MRP = New Rectangle(0, Line_Top, e.MarginBounds.Width * 0.15, Alignment_Width)
                    Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Line_Top, e.MarginBounds.Width * 0.27, Alignment_Width)
                    Col3_Rect_Qty = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Line_Top, e.MarginBounds.Width * 0.17, Alignment_Width)
                    Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Line_Top, e.MarginBounds.Width * 0.17, Alignment_Width)
                    Next_Row_Col_Rec = New Rectangle(Col4_Rect_Amt.Left + Col4_Rect_Amt.Width, Line_Top, e.MarginBounds.Width * 0.17, Alignment_Width)
                    Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point1)
                    e.Graphics.DrawString("Amt", Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point1)
                    e.Graphics.DrawString("Gst", Print_e, Brushes.Black, Col3_Rect_Qty, Deci_Point1)
                    e.Graphics.DrawString("SGst", Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                    e.Graphics.DrawString("CGst", Print_e, Brushes.Black, Next_Row_Col_Rec, Deci_Point1)
                    e.Graphics.DrawRectangle(Pens.Gray, Col_Rect)
                    Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    Line_Top = Line_Top + Alignment_Width
                    ' Each slab row reuses the heading widths. Col_Rect is the full-width heading
                    ' rectangle, so Col_Rect.Width equals e.MarginBounds.Width here.
                    For RowNum As Integer = 0 To Dv_TaxSum.Count - 1
                        Col1_Rect_MRP = New Rectangle(0, Line_Top, e.MarginBounds.Width * 0.15, Alignment_Width)
                        Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Line_Top, Col_Rect.Width * 0.27, Alignment_Width)
                        Col3_Rect_Qty = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Line_Top, Col_Rect.Width * 0.17, Alignment_Width)
                        Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Line_Top, e.MarginBounds.Width * 0.17, Alignment_Width)
                        Next_Row_Col_Rec = New Rectangle(Col4_Rect_Amt.Left + Col4_Rect_Amt.Width, Line_Top, e.MarginBounds.Width * 0.17, Alignment_Width)
                        CompTitle = Format(Val(Dv_TaxSum(RowNum)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point1)
                        ' The taxable amount is the slab's net amount minus TCS, packing, freight,
                        ' tax and all three cesses. A net of 1180 with tax 180 and nothing else
                        ' gives 1000.00. Appending "" turns each column into text before Val, so a
                        ' blank column reads as 0.
                        CompTitle = Format(Val(Dv_TaxSum(RowNum)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(RowNum)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(RowNum)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(RowNum)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(RowNum)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(RowNum)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(RowNum)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(RowNum)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point1)
                        CompTitle = Format(Val(Dv_TaxSum(RowNum)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col3_Rect_Qty, Deci_Point1)
                        CompTitle = Format(Val(Dv_TaxSum(RowNum)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                        CompTitle = Format(Val(Dv_TaxSum(RowNum)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Next_Row_Col_Rec, Deci_Point1)
                        Line_Top = Line_Top + Alignment_Width
                        ' A cess sub-row follows only when the slab has cess. It shows "+ Cess"
                        ' with its rate and the amount under Gst, plus the additional cess label
                        ' and amount under SGst and CGst. Additional cess on a slab without cess
                        ' gets no row of its own.
                        If Val(Dv_TaxSum(RowNum)("Bill_Cess_Amt") & "") <> 0 Then
                            Col1_Rect_MRP = New Rectangle(0, Line_Top, e.MarginBounds.Width * 0.15, Alignment_Width)
                            Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Line_Top, Col_Rect.Width * 0.27, Alignment_Width)
                            Col3_Rect_Qty = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Line_Top, Col_Rect.Width * 0.17, Alignment_Width)
                            Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Line_Top, e.MarginBounds.Width * 0.17, Alignment_Width)
                            Next_Row_Col_Rec = New Rectangle(Col4_Rect_Amt.Left + Col4_Rect_Amt.Width, Line_Top, e.MarginBounds.Width * 0.17, Alignment_Width)
                            CompTitle = "+ Cess "
                            CompTitle += Format(Val(Dv_TaxSum(RowNum)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point1)
                            CompTitle = Format(Val(Dv_TaxSum(RowNum)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col3_Rect_Qty, Deci_Point1)
                            If Val(Dv_TaxSum(RowNum)("Bill_AddlCess_Amt") & "") <> 0 Then
                                CompTitle = "Addl Cess"
                                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                                CompTitle = Format(Val(Dv_TaxSum(RowNum)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Next_Row_Col_Rec, Deci_Point1)
                            End If
                            Line_Top = Line_Top + Alignment_Width
                        End If
                    Next
                End If
            End If
            ' Savings print only if Config_Var_Print_U_Have_Saved_Value is non-zero and the total
            ' is positive. MRP 50 sold at 45 for 2, plus a 5 item discount and no cash discounts,
            ' shows 15.00. The label takes 40% of the width and the amount the rest, both boxed in
            ' gray.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then AmountSavedinBill = 0
            If Val(AmountSavedinBill) > 0 Then
                Line_Top = Line_Top + Alignment_Width
                CompTitle = "Saved"
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.4, Alignment_Width)
                Print_e = New Font(Font_Name, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, Col_Rect)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)

                CompTitle = Format(AmountSavedinBill, Format_AmtWithPaise)
                ' The amount box takes everything right of the 40% label box, 168 wide from x 112
                ' on a 280 page.
                Col_Rect = New Rectangle(Col_Rect.Left + Col_Rect.Width, Line_Top, e.MarginBounds.Width - Col_Rect.Width, Alignment_Width)
                Print_e = New Font(Font_Name, 12, FontStyle.Bold)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                e.Graphics.DrawRectangle(Pens.Gray, Col_Rect)
                Line_Top = Line_Top + Alignment_Width
            End If
            Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Regular)

            ' Customer details use only the first Dv_Cust row. An empty Cust ID still takes its
            ' row, blank. Cust ID and name print in bold. Every text is cut to
            ' e.MarginBounds.Width characters.
            If Dv_Cust.Count > 0 Then
                Line_Top = Line_Top + Alignment_Width
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then CompTitle = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, e.MarginBounds.Width) Else CompTitle = String.Empty
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                Line_Top = Line_Top + Alignment_Width
                If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                    CompTitle = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, e.MarginBounds.Width)
                    Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                    Line_Top = Line_Top + Alignment_Width
                End If
                Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Regular)
                ' Address 1, address 2, address 3 with place, and mobile each depend on their own
                ' Sales_Print_Ini flag. Only rows that have text advance Line_Top.
                If Sales_Print_Ini.Print_Cust_Address1 Then
                    If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                        CompTitle = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, e.MarginBounds.Width)
                        Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                        Line_Top = Line_Top + Alignment_Width
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Address2 Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                        CompTitle = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, e.MarginBounds.Width)
                        Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                        Line_Top = Line_Top + Alignment_Width
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_PlaceCity Then
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                        CompTitle = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, e.MarginBounds.Width)
                        Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                        Line_Top = Line_Top + Alignment_Width
                    End If
                    If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                        CompTitle = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, e.MarginBounds.Width)
                        Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                        Line_Top = Line_Top + Alignment_Width
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Phone Then
                    If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                        CompTitle = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, e.MarginBounds.Width)
                        Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                        Line_Top = Line_Top + Alignment_Width
                    End If
                End If

                ' Outstanding and pending due each read the first row of their view, need their
                ' Prop_ flag, and print only non-zero amounts. Both sit inside the customer block,
                ' so they need a Dv_Cust row.
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    If Val(Dv_CustOut_Pend(0)("out_Amt").ToString) <> 0 Then
                        CompTitle = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString), Format_AmtWithPaise)
                        Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                        e.Graphics.DrawString(CompTitle, New Font(Font_Name, 10, FontStyle.Bold), Brushes.Black, Col_Rect, Deci_Point)
                        Line_Top = Line_Top + Alignment_Width
                    End If
                End If

                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend(0)("due_Amt").ToString) <> 0 Then
                        CompTitle = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString), Format_AmtWithPaise)
                        Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                        e.Graphics.DrawString(CompTitle, New Font(Font_Name, 10, FontStyle.Bold), Brushes.Black, Col_Rect, Deci_Point)
                        Line_Top = Line_Top + Alignment_Width
                    End If
                End If

                ' Loyalty needs Config_Var_Print_Loyalty_Value 1 and a row in either loyalty view.
                ' With the opening option, columns of 40/30/30 show opening, earned and closing.
                ' Closing is the head points, earned is the detail points, and opening is their
                ' difference: head 120 and detail 20 give 100, 20, 120. Otherwise one 40% column
                ' shows the head points as Total Points. Zero values print blank.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    Line_Top = Line_Top + Alignment_Width
                    Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                    Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width * 2)
                    Col1_Rect_MRP = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.4, Alignment_Width)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        CompTitle = "Points Opening"
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point)
                        Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.3, Alignment_Width)
                        CompTitle = "Earned"
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        Col3_Rect_Qty = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Col2_Rect_Desc.Top, e.MarginBounds.Width * 0.3, Alignment_Width)
                        CompTitle = "Closing"
                    Else
                        Col3_Rect_Qty = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.4, Alignment_Width)
                        CompTitle = "Total Points"
                    End If
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col3_Rect_Qty, Deci_Point)
                    Line_Top = Col1_Rect_MRP.Top + Col1_Rect_MRP.Height
                    Col1_Rect_MRP = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.4, Alignment_Width)
                    Print_e = New Font(Font_Name, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        CompTitle = ""
                        If Dv_Loyprg_Head.Count > 0 Then
                            CompTitle = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        End If
                        ' The opening is reduced only when head points are non-zero. Without a
                        ' head row, the opening and closing cells both stay blank.
                        If Dv_Loyprg_Dtl.Count > 0 And Val(CompTitle) <> 0 Then
                            CompTitle = Val(CompTitle) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        End If
                        If Val(CompTitle) = 0 Then CompTitle = String.Empty
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point)
                        Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.3, Alignment_Width)
                        CompTitle = ""
                        If Dv_Loyprg_Dtl.Count > 0 Then
                            CompTitle = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        End If
                        If Val(CompTitle) = 0 Then CompTitle = String.Empty
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        Col3_Rect_Qty = New Rectangle(Col2_Rect_Desc.Left + Col2_Rect_Desc.Width, Col2_Rect_Desc.Top, e.MarginBounds.Width * 0.3, Alignment_Width)
                    Else
                        Col3_Rect_Qty = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.4, Alignment_Width)
                    End If
                    CompTitle = ""
                    If Dv_Loyprg_Head.Count > 0 Then
                        CompTitle = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    End If
                    If Val(CompTitle) = 0 Then CompTitle = String.Empty
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col3_Rect_Qty, Deci_Point)
                    Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    Line_Top = Col1_Rect_MRP.Top + Col1_Rect_MRP.Height
                End If
            End If

            ' The offers table starts 10 below the previous content. It has a gray-bordered title
            ' row, a light-gray heading row, then one row per offer. Its columns are 40 wide, 70%
            ' of the rest, and the remainder: 40, 168 and 72 on a 280 page.
            If ItemLine <> String.Empty Then
                Line_Top = Line_Top + 10
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                Pen1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen1, Col_Rect)
                Print_e = New Font(Font_Name, 10, FontStyle.Bold)
                CompTitle = "Customer Offers"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                Line_Top = Col_Rect.Top + Col_Rect.Height
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                Pen1.Color = Color.LightGray
                ' Pen1.Brush gives a solid brush in the pen's current colour, so setting LightGray
                ' first picks the fill. The colour goes back to Gray for the borders.
                e.Graphics.FillRectangle(Pen1.Brush, Col_Rect)
                Pen1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen1, Col_Rect)

                Next_Row_Col_Rec = New Rectangle(Left_Margin, Line_Top, 40, Alignment_Width)
                Col1_Rect_MRP = New Rectangle(Next_Row_Col_Rec.Left + Next_Row_Col_Rec.Width, Next_Row_Col_Rec.Top, (e.MarginBounds.Width - 40) * 0.7, Alignment_Width)
                Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width - Next_Row_Col_Rec.Width - Col1_Rect_MRP.Width, Alignment_Width)

                CompTitle = "Sno."
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Next_Row_Col_Rec, Deci_Point)

                CompTitle = "Customer Offer List"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point)

                CompTitle = "BillQty"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Regular)
                ' ItemLine splits into one row per offer, in the order the items were printed.
                ArrL_SalDet = Microsoft.VisualBasic.Strings.Split(ItemLine, vbCrLf)

                For Index As Integer = 0 To UBound(ArrL_SalDet)
                    Line_Top = Line_Top + Alignment_Width
                    ArrD_SalDet = Microsoft.VisualBasic.Strings.Split(ArrL_SalDet(Index), "-+-")

                    ' ItemName receives field 0, the running row number, and Qty receives field 1,
                    ' the offer text. They fill the Sno. and offer columns.
                    ItemName = Trim(ArrD_SalDet(0))
                    Qty = Trim(ArrD_SalDet(1))

                    Next_Row_Col_Rec = New Rectangle(Left_Margin, Line_Top, 40, Alignment_Width)
                    Col1_Rect_MRP = New Rectangle(Next_Row_Col_Rec.Left + Next_Row_Col_Rec.Width, Next_Row_Col_Rec.Top, (e.MarginBounds.Width - 40) * 0.7, Alignment_Width)
                    Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width - Next_Row_Col_Rec.Width - Col1_Rect_MRP.Width, Alignment_Width)

                    e.Graphics.DrawString(ItemName, Print_e, Brushes.Black, Next_Row_Col_Rec, Deci_Point)
                    e.Graphics.DrawString(Qty, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point)
                Next
                ' The closing border runs from the heading row's top to the last offer row's
                ' bottom, drawn with Pen1 still Gray.
                Col_Rect = New Rectangle(Left_Margin, Col_Rect.Top, e.MarginBounds.Width, Col1_Rect_MRP.Top + Col1_Rect_MRP.Height - Col_Rect.Top)
                e.Graphics.DrawRectangle(Pen1, Col_Rect)
                Line_Top = Col_Rect.Top + Col_Rect.Height
            End If

            ' The delivery section needs a Dv_Deliv row and at least one of three things:
            ' collected delivered rows, a Deliv_By above 0, or remarks. Col_Rect works as this
            ' block's cursor: each part starts at its bottom, and Line_Top is taken from it at the
            ' end.
            If Dv_Deliv.Count > 0 Then
                If DeliveredLine <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                    Line_Top = Line_Top + Alignment_Width
                    Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                    Pen1.Color = Color.Gray
                    Print_e = New Font(Font_Name, 10, FontStyle.Bold)
                    CompTitle = "Home Delivery Bill"
                    e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                    Line_Top = Col_Rect.Top + Col_Rect.Height
                    Print_e = New Font(Font_Name, 8, FontStyle.Regular)
                    If DeliveredLine <> String.Empty Then
                        Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                        Pen1.Color = Color.Gray
                        Print_e = New Font(Font_Name, 10, FontStyle.Bold)
                        CompTitle = "Delivered Product List"
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                        Line_Top = Col_Rect.Top + Col_Rect.Height

                        Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                        Pen1.Color = Color.Black
                        e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top, e.MarginBounds.Width, Col_Rect.Top)

                        Pen1.DashStyle = Drawing2D.DashStyle.Solid
                        e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top + Col_Rect.Height, e.MarginBounds.Width, Col_Rect.Top + Col_Rect.Height)

                        ' The delivered list uses columns of 50/17/13 percent for product, rate
                        ' and quantity, so 80% of the width is used.
                        Col1_Rect_MRP = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.5, Alignment_Width)
                        Col3_Rect_Qty = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.17, Alignment_Width)
                        Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Col3_Rect_Qty.Top, e.MarginBounds.Width * 0.13, Alignment_Width)

                        CompTitle = "Product"
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point)

                        CompTitle = "Rate"
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col3_Rect_Qty, Deci_Point1)

                        CompTitle = "Qty"
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)

                        Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Regular)
                        ' DeliveredLine splits back into one row per delivered item, each with
                        ' name, rate and quantity fields.
                        ArrL_SalDet = Microsoft.VisualBasic.Strings.Split(DeliveredLine, vbCrLf)

                        For Index As Integer = 0 To UBound(ArrL_SalDet)
                            Line_Top = Line_Top + Alignment_Width
                            ArrD_SalDet = Microsoft.VisualBasic.Strings.Split(ArrL_SalDet(Index), "-+-")

                            ItemName = Trim(ArrD_SalDet(0))
                            ' Rate is converted back to Double and reformatted with
                            ' Format_AmtWithPaise when drawn. Qty prints exactly as it was stored.
                            Rate = Trim(ArrD_SalDet(1))
                            Qty = Trim(ArrD_SalDet(2))

                            Col1_Rect_MRP = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.5, Alignment_Width)
                            Col3_Rect_Qty = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.17, Alignment_Width)
                            Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Col3_Rect_Qty.Top, e.MarginBounds.Width * 0.13, Alignment_Width)

                            e.Graphics.DrawString(ItemName, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point)
                            e.Graphics.DrawString(Format(Val(Rate), Format_AmtWithPaise), Print_e, Brushes.Black, Col3_Rect_Qty, Deci_Point1)
                            e.Graphics.DrawString(Qty, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                        Next
                        ' Col_Rect is stretched from the heading row to the last delivered row, so
                        ' the delivery person row, if any, starts right below it.
                        Col_Rect = New Rectangle(Left_Margin, Col_Rect.Top, e.MarginBounds.Width, Col4_Rect_Amt.Top + Col4_Rect_Amt.Height - Col_Rect.Top)

                        e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top + Col_Rect.Height, e.MarginBounds.Width, Col_Rect.Top + Col_Rect.Height)
                    End If

                    ' The delivery person row sits under the previous part of the block, with a
                    ' 78-wide label and a rule at its bottom.
                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then
                        Line_Top = Col_Rect.Top + Col_Rect.Height
                        Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                        Pen1.Color = Color.Black
                        e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top + Col_Rect.Height, e.MarginBounds.Width, Col_Rect.Top + Col_Rect.Height)

                        Col1_Rect_MRP = New Rectangle(Left_Margin, Line_Top, 78, Alignment_Width)
                        Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width - Col1_Rect_MRP.Width, Alignment_Width)

                        ' Dv_DelivBoy.Find on the numeric Deliv_By gives the row whose DelBoy_Name
                        ' is printed, padded or cut to 20 characters.
                        ItemRow = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString))
                        CompTitle = "Deliv Boy"
                        Print_e = New Font(Font_Name, 10, FontStyle.Bold)
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point)

                        CompTitle = LSet(Dv_DelivBoy(ItemRow)("DelBoy_Name").ToString & "", 20)
                        Print_e = New Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        Print_e = New Font(Font_Name, 8, FontStyle.Regular)
                    End If

                    ' Remarks print in 12pt bold beside a 78-wide label, padded to 20 characters,
                    ' with a gray rule under the row.
                    If Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                        Line_Top = Col_Rect.Top + Col_Rect.Height
                        Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top + Col_Rect.Height, e.MarginBounds.Width, Col_Rect.Top + Col_Rect.Height)

                        Col1_Rect_MRP = New Rectangle(Left_Margin, Line_Top, 78, Alignment_Width)
                        Col2_Rect_Desc = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width - Col1_Rect_MRP.Width, Alignment_Width)

                        CompTitle = "Deliv Rem"
                        Print_e = New Font(Font_Name, 10, FontStyle.Bold)
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point)

                        CompTitle = LSet(Dv_Deliv(0)("deliv_remarks").ToString, 20)
                        Print_e = New Font(Font_Name, 12, FontStyle.Bold)
                        e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col2_Rect_Desc, Deci_Point)
                        Print_e = New Font(Font_Name, 8, FontStyle.Regular)
                    End If

                    ' Line_Top resumes under the last part of the delivery block drawn.
                    Line_Top = Col_Rect.Top + Col_Rect.Height
                End If
            End If

            ' The Pass Item List shows the reminder items collected in the loop, with columns of
            ' 50/13/20 percent for product, quantity and amount.
            If PostarrA <> String.Empty Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                Pen1.Color = Color.Gray
                Print_e = New Font(Font_Name, 10, FontStyle.Bold)
                CompTitle = "Pass Item List"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point)
                Line_Top = Col_Rect.Top + Col_Rect.Height

                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                Pen1.Color = Color.LightGray
                Pen1.Color = Color.Black
                e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top, e.MarginBounds.Width, Col_Rect.Top)

                Pen1.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top + Col_Rect.Height, e.MarginBounds.Width, Col_Rect.Top + Col_Rect.Height)

                Col1_Rect_MRP = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.5, Alignment_Width)
                Col3_Rect_Qty = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.13, Alignment_Width)
                Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Col3_Rect_Qty.Top, e.MarginBounds.Width * 0.2, Alignment_Width)

                CompTitle = "Product"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point)

                CompTitle = "Qty"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col3_Rect_Qty, Deci_Point1)

                CompTitle = "Amt"
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Regular)
                ' PostarrA splits into one row per reminder item, in item order.
                ArrL_SalDet = Microsoft.VisualBasic.Strings.Split(PostarrA, vbCrLf)

                For Index As Integer = 0 To UBound(ArrL_SalDet)
                    Line_Top = Line_Top + Alignment_Width
                    ArrD_SalDet = Microsoft.VisualBasic.Strings.Split(ArrL_SalDet(Index), "-+-")

                    ItemName = Trim(ArrD_SalDet(0))
                    Qty = Trim(ArrD_SalDet(1))
                    ' Rate here receives the net amount field, not a rate.
                    Rate = Trim(ArrD_SalDet(2))

                    Col1_Rect_MRP = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.5, Alignment_Width)
                    Col3_Rect_Qty = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.13, Alignment_Width)
                    Col4_Rect_Amt = New Rectangle(Col3_Rect_Qty.Left + Col3_Rect_Qty.Width, Col3_Rect_Qty.Top, e.MarginBounds.Width * 0.2, Alignment_Width)

                    e.Graphics.DrawString(ItemName, Print_e, Brushes.Black, Col1_Rect_MRP, Deci_Point)
                    e.Graphics.DrawString(Format(Val(Rate), Format_AmtWithPaise), Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)
                    e.Graphics.DrawString(Qty, Print_e, Brushes.Black, Col3_Rect_Qty, Deci_Point1)
                Next
                Col_Rect = New Rectangle(Left_Margin, Col_Rect.Top, e.MarginBounds.Width, Col3_Rect_Qty.Top + Col3_Rect_Qty.Height - Col_Rect.Top)
                ' A rule closes the list, then a separate total row follows.
                e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top + Col_Rect.Height, e.MarginBounds.Width, Col_Rect.Top + Col_Rect.Height)

                Line_Top = Col_Rect.Top + Col_Rect.Height

                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                Pen1.Color = Color.Gray
                e.Graphics.DrawLine(Pen1, Left_Margin, Col_Rect.Top + Col_Rect.Height, e.MarginBounds.Width, Col_Rect.Top + Col_Rect.Height)

                ' The total cell starts after the 50% product column and is 33% wide, so it ends
                ' at 83% of the width, right under the end of the Amt column.
                Col1_Rect_MRP = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width * 0.5, Alignment_Width)
                Col4_Rect_Amt = New Rectangle(Col1_Rect_MRP.Left + Col1_Rect_MRP.Width, Col1_Rect_MRP.Top, e.MarginBounds.Width * 0.33, Alignment_Width)

                ' Sum_Qty prints as the list total, in 10pt bold and padded to 10.
                CompTitle = RSet(Format(Sum_Qty, Format_AmtWithPaise), 10)
                Print_e = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col4_Rect_Amt, Deci_Point1)

                Print_e = New Drawing.Font(Font_Name, 8, FontStyle.Regular)
            End If

            ' Footer messages use 8pt bold and 15-unit rows again, whatever LineItemHeight was.
            ' Each non-empty message from Message_1 to Message_20 adds one centred row. Empty ones
            ' take no space, so the messages close up.
            Print_e = New Font(Font_Name, 8, FontStyle.Bold)
            Alignment_Width = 15
            If Sales_Print_Ini.Message_1 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)
                CompTitle = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If

            If Sales_Print_Ini.Message_2 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_3 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_4 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If

            If Sales_Print_Ini.Message_5 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_6 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_7 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_8 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_9 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_10 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_11 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_12 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_13 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_14 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_15 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_16 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_17 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_18 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_19 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            If Sales_Print_Ini.Message_20 <> "" Then
                Line_Top = Line_Top + Alignment_Width
                Col_Rect = New Rectangle(Left_Margin, Line_Top, e.MarginBounds.Width, Alignment_Width)

                CompTitle = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If
            ' A barcode prints only for a positive Prop_Print_Barcode_Height, two rows below the
            ' last line. Heights under 10 are raised to 10 and written back to the property.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                Line_Top += (Alignment_Width * 2)
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The image is stretched into the middle half of the width at that height, x 70 to
                ' 210 on a 280 page.
                Col_Rect = New Rectangle(Left_Margin + e.MarginBounds.Width * 0.25, Line_Top, e.MarginBounds.Width * 0.5, Prop_Print_Barcode_Height)
                Dim C1BarCode1 As New C1.Win.C1BarCode.C1BarCode()
                C1BarCode1.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
                C1BarCode1.SizeMode = PictureBoxSizeMode.AutoSize
                ' The barcode encodes Bill_No, not the Bill_Ref_No printed in the header. Delivery
                ' bills get "99" in front when Prop_Print_Barcode_DeliveryBills is set.
                C1BarCode1.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills Then
                    C1BarCode1.Text = "99" & C1BarCode1.Text
                End If
                ' Using disposes the image once it is drawn. The barcode control itself is
                ' disposed only after its Text has been copied into the caption.
                Using objBarImage As Image = C1BarCode1.Image
                    e.Graphics.DrawImage(objBarImage, Col_Rect)
                End Using
                ' The caption sits 5 below the bars and shows the same text framed by asterisks.
                Col_Rect = New Rectangle(Col_Rect.Left, Col_Rect.Top + Col_Rect.Height + 5, Col_Rect.Width, Alignment_Width)
                CompTitle = "* " & C1BarCode1.Text & " *"
                C1BarCode1.Dispose()
                Print_e = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(CompTitle, Print_e, Brushes.Black, Col_Rect, Deci_Point2)
            End If

            Dim image2 As Image
            ' The footer image is placed FooterImage_Top below the current line, not at a fixed y.
            ' It uses the header image's defaults: a zero width runs to the right edge from
            ' FooterImage_Left, and a zero height gives 50. Line_Top is not moved past the image,
            ' so the skip rows below count from its top.
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                Line_Top = Line_Top + Sales_Print_Ini.FooterImage_Top
                image2 = Image.FromFile(Sales_Print_Ini.FooterImage)
                Col_Rect = New Rectangle(Sales_Print_Ini.FooterImage_Left, Line_Top, IIf(Sales_Print_Ini.FooterImage_Width <> Nothing, Sales_Print_Ini.FooterImage_Width, e.MarginBounds.Width - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> Nothing, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(image2, Col_Rect)
                image2.Dispose()
            End If

            ' The loop runs Bottom_Skip + 1 times, so 0 still adds one 15-unit row and 3 adds 60.
            For Bo As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                Line_Top = Line_Top + Alignment_Width
            Next
            e.Graphics.DrawString("", Print_e, Brushes.Black, Left_Margin, Line_Top)
            ' PC_Height, the roll paper's length, is the final y plus one more row.
            PC_Height = Line_Top + Alignment_Width

        Catch Ex As Exception
            ' Any failure is reported through ShowErrorMsg, and the page keeps what was already
            ' drawn. PC_Height then keeps whatever value it had before.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_08", Ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally

        End Try
    End Sub
End Class
