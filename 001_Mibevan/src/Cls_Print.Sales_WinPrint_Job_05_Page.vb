' Draws one sales bill page for print job 5 from the Dv_Head, Dv_Dtl, Dv_Item, Dv_BillOnCost,
' Dv_DelivDtl, Dv_Cust and Dv_TaxSum views, with positions, fonts and switches taken from
' Sales_Print_Ini. A running TopMargin carries the layout downward through these blocks: company
' header, customer, bill number and date, column header, one block per non-void detail line, a
' section for lines without positive quantity, totals, tax summary, barcode and footer image. Each
' block is placed from the previous block's rectangles, so resizing one block shifts all later
' ones. Printed totals come from line amounts summed in the item loop, not from the header's
' stored net amount.
Partial Public Class Cls_Print
#Region "Print Job 5 - 20 - 11 - 2014"

    ''' <summary>
    ''' Handles a PrintPage event. HasMorePages is left at its default of false, so the bill is
    ''' always drawn as a single page however many detail lines it has.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_05(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim N, T1, S1, Offer_Str, S, N1 As String
        Dim Item_IsRemind, Item_RemindQty, NoOfItem, j As Integer
        Dim Bill_No As String
        Dim p, Item_Decimal_Wise, Bill_Decimal_Wise As Integer
        Dim Bill_Cust_Offer As String
        Dim Unit As String = String.Empty
        Dim Item_ID As String
        Dim Item_Code As Long
        Dim Item_Name, Language_Item_Name As String
        ' Every money and quantity value is a Double read through Val. An empty or DBNull column
        ' gives an empty string from ToString, so it becomes 0 instead of raising an error.
        Dim Item_Selling, Item_MRP, Item_DiscPerc, Item_Qty, Item_FreeQty, Item_DeliveredQty, Item_BasicAmt, Item_DiscAmt, Item_VatAmt, Item_NetAmt, Item_LineTotal, Item_DiscAmt2, Item_Exchange_amt, Item_TaxAmt,
            Bill_Gross_Amount, Bill_Total_Discount_Amt, Total, Bill_Free_Qty, Bill_Free_Amt, Item_Total_Disc_Amt, Bill_Total_Qty, Bill_BasicAmt, Bill_NetAmount, Bill_Item_Disc, Cash_Discount_Perc, Cash_Discount_Amt,
            Bill_VatAmt, Bill_ItemOfferDisc, Bill_SubTotal_Disc_Perc, Bill_SubTotal_Disc_Amt, Bill_Exchange_Amt, Bill_SerChrg, Bill_TCS_Amt, Bill_PackingAmt, Bill_FreightAmt, Bill_Roundoff, Bill_Redeem_Disc, Bill_CashGiven, Bill_BalanceAmt As Double
        ' Layout width. Every column below is a fraction of this value, while x positions start at
        ' 0 rather than at MarginBounds.Left. The worked examples in these comments use a width of
        ' 280.
        Dim NoOfColumn As Integer = e.MarginBounds.Width
        Dim LeftMargin As Integer = 0
        Dim TopMargin As Integer = 0
        Dim Header_Bottom As Integer = 0
        Dim CompName_Font_Size As Integer
        ' Header rows use 15. The item rows switch to Sales_Print_Ini.LineItemHeight, and the
        ' footer returns to 15.
        Dim RowHeight As Integer = 15
        Dim Dtl, TaxDtl As Array
        Dim StrFormat As New StringFormat
        Dim StrFormatR As New StringFormat
        Dim StrFormatC As New StringFormat
        Dim RectBox As Rectangle
        Dim Pen1 As New Pen(Drawing.Color.Black, 1)
        Dim Adj_Rect As System.Drawing.Rectangle
        Dim Qty_Rect, Desc_Rect, Rate_Rect, Amount_Rect, DP_Rect, MRP_Rect, UnitQtyLeft_Rect As System.Drawing.Rectangle
        Dim Printing_Font_Name As String = "Times New Roman"

        ' All three formats centre text vertically and differ only in horizontal alignment:
        ' StrFormat is left, StrFormatR is right and StrFormatC is centred. The L/R/other align
        ' settings below map onto them.
        StrFormat.Alignment = StringAlignment.Near
        StrFormat.LineAlignment = StringAlignment.Center
        StrFormatR.Alignment = StringAlignment.Far
        StrFormatR.LineAlignment = StringAlignment.Center
        StrFormatC.Alignment = StringAlignment.Center
        StrFormatC.LineAlignment = StringAlignment.Center
        Dim CommonFont As System.Drawing.Font

        Try
            ' Called before any drawing, so every later string, line and image goes on top of
            ' whatever it paints.
            Call Fill_Printpage_White(sender, e)

            ' When a header image path is set, the image is drawn at its configured absolute
            ' position. A width of 0 stretches it to the right edge and a height of 0 gives 50.
            ' The file is opened on every page and disposed right after drawing.
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim Image As System.Drawing.Image
                Image = Drawing.Image.FromFile(Sales_Print_Ini.Image)
                RectBox = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, NoOfColumn - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))

                e.Graphics.DrawImage(Image, RectBox)
                Image.Dispose()

            End If

            N = ""
            If Trim(Prop_CompTitle) <> String.Empty Then
                N = Prop_CompTitle
                ' The title is 8pt underlined and centred in the top row at y 0, independent of
                ' the Sales_Print_Ini positions, so a company name placed at top 0 shares that
                ' row.
                CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Underline)
                RectBox = New Rectangle(0, 0, NoOfColumn, RowHeight)
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatC)
            End If
            N = "" : N = Prop_CompName
            ' A top of -999 blanks the name. Its rectangle is still built and drawn, so the later
            ' steps run unchanged.
            If Sales_Print_Ini.CompName_Top = -999 Then N = ""
            ' The font is bold unless CompName_Font_Bold is exactly 0. The same rule applies to
            ' the tagline and to both address lines.
            CommonFont = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then CommonFont = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A width of 0 means up to the right edge; for example, NoOfColumn 280 and left 30
            ' give 250. It is derived on each call, without changing Sales_Print_Ini.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = NoOfColumn - Sales_Print_Ini.CompName_Left
            RectBox = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the align setting counts, in either case: L gives left, R
            ' gives right, and anything else, including an empty setting, centres.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatR)
            Else
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatC)
            End If

            ' The tagline block runs only for a non-blank tagline. Its -999 top, zero-width and
            ' alignment rules match those of the company name.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                N = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then N = ""
                CommonFont = New System.Drawing.Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then CommonFont = New System.Drawing.Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = NoOfColumn - Sales_Print_Ini.CompTagLine_Left
                RectBox = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormat)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatR)
                Else
                    e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatC)
                End If
            End If

            CommonFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then CommonFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            N = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = NoOfColumn - Sales_Print_Ini.CompAddr1_Left
            RectBox = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatR)
            Else
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatC)
            End If

            CommonFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then CommonFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and PIN are joined with single spaces after trimming, so an empty part
            ' still leaves its space: place empty, city A and PIN 1 give " A 1".
            N = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim + " " + Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = NoOfColumn - Sales_Print_Ini.CompAddr2_Left
            RectBox = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)

            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatR)
            Else
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatC)
            End If

            LeftMargin = 0
            ' The GSTIN/phone row is anchored to the address-2 rectangle, not to the rows drawn
            ' above it. TopMargin takes that rectangle's top and then one RowHeight is added, so
            ' with CompAddr2_Top 60 the row is drawn at 75, whatever address-2 height is set.
            TopMargin = RectBox.Y

            CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Regular)

            ' The GSTIN text is emptied when the number is blank or Prop_Print_Vat_Details is off.
            ' The empty string is still drawn, so the row keeps its place.
            N = "GSTin : " + Prop_CompTin.Trim()
            If Prop_CompTin.Trim() = "" Then N = ""
            If Not Prop_Print_Vat_Details Then N = ""
            TopMargin = TopMargin + RowHeight

            RectBox = New Rectangle(LeftMargin, TopMargin, NoOfColumn, RowHeight)
            e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormat)


            N = "Ph " + Prop_CompPhone.Trim()
            If Prop_CompPhone.Trim() = "" Then N = ""
            ' The phone number is drawn right-aligned in the same rectangle as the GSTIN, so both
            ' share one row: GSTIN at the left and phone at the right.
            e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatR)

            TopMargin = TopMargin + RowHeight

            ' Rule under the GSTIN row. When Prop_Duplicate is set, DUPLICATE takes one more
            ' centred row below it.
            e.Graphics.DrawLine(Pens.Black, LeftMargin, TopMargin, NoOfColumn, TopMargin)
            If Prop_Duplicate Then
                N = "DUPLICATE"
                TopMargin = TopMargin + RowHeight
                RectBox = New Rectangle(LeftMargin, TopMargin, NoOfColumn, RowHeight)
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatC)
            End If

            RowHeight = 15
            CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Bold)
            'End Name Address Printing

            Header_Bottom = TopMargin

            ' The customer name and first address line print only when Dv_Cust has a row, with
            ' labels in the regular font and values in bold. Without a customer the two rows are
            ' not reserved, so the bill number row moves up by two rows.
            If Dv_Cust.Count > 0 Then

                TopMargin = TopMargin + RowHeight

                N = "Name"
                RectBox = New Rectangle(LeftMargin, TopMargin, 50, RowHeight)
                CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormat)

                If Dv_Cust.Item(0)("Cust_Name").ToString <> String.Empty Then
                    ' The value rectangle starts at x 50, right after the 50-wide label, and runs
                    ' to the right edge. The text is first cut to NoOfColumn characters.
                    N = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, NoOfColumn)
                    RectBox = New Rectangle(RectBox.Width, TopMargin, NoOfColumn - (RectBox.Left + RectBox.Width), RowHeight)
                    CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormat)
                End If

                TopMargin = TopMargin + RowHeight

                N = "Addr1"
                RectBox = New Rectangle(LeftMargin, TopMargin, 50, RowHeight)
                CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormat)

                If Dv_Cust.Item(0)("Cust_Address_1").ToString <> String.Empty Then
                    N = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, NoOfColumn)
                    RectBox = New Rectangle(RectBox.Width, TopMargin, NoOfColumn - (RectBox.Left + RectBox.Width), RowHeight)
                    CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormat)
                End If


            End If
            ' Two rows are added here, which leaves one empty row between the customer block (or
            ' the header rule) and the bill number row.
            TopMargin = TopMargin + RowHeight


            TopMargin = TopMargin + RowHeight
            N = "Bill No"
            CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Regular)

            RectBox = New Rectangle(LeftMargin, TopMargin, 50, RowHeight)
            e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormat)
            ' Dv_Head must have at least one row, because Item(0) on an empty view throws and the
            ' Catch below ends the page after the header. The reference number, not Bill_No, is
            ' printed here in 11pt bold in a 100-wide box; Bill_No feeds the barcode.
            Bill_No = Trim(Dv_Head.Item(0)("Bill_Ref_No").ToString)
            N = Bill_No.Trim
            CommonFont = New System.Drawing.Font(Printing_Font_Name, 11, FontStyle.Bold)
            RectBox = New Rectangle(RectBox.Left + RectBox.Width, TopMargin, 100, RowHeight)
            e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormat)

            N = "Date"
            CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Regular)

            ' The date label and value share the right 150 units: the label is 75 wide and
            ' right-aligned, and the value fills the rest to the edge. At width 280 the label
            ' spans 130-205 and the date 205-280.
            RectBox = New Rectangle(NoOfColumn - 150, TopMargin, 75, RowHeight)
            e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatR)
            N = Format(Dv_Head.Item(0)("Bill_Date"), "dd/MM/yyyy")
            CommonFont = New System.Drawing.Font(Printing_Font_Name, 10, FontStyle.Bold)

            RectBox = New Rectangle(RectBox.Left + RectBox.Width, TopMargin, NoOfColumn - (RectBox.Left + RectBox.Width), RowHeight)
            e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatR)


            TopMargin = TopMargin + RowHeight


            RectBox = New Rectangle(LeftMargin, TopMargin, NoOfColumn, RowHeight)
            Pen1.Color = System.Drawing.Color.LightGray
            Pen1.Color = System.Drawing.Color.Black
            CommonFont = New System.Drawing.Font(Printing_Font_Name, 9, FontStyle.Bold)
            N = "Description"

            ' Column header over two rows. Row one holds code 14%, description 54%, quantity 14%
            ' in Rate_Rect and unit rate 18% in Amount_Rect. Row two holds D.P 18%, MRP 18% and
            ' amount 20% in UnitQtyLeft_Rect. Item rows keep this pairing. At 280, with VB's
            ' round-half-to-even conversion: code 0-39, description 39-190, quantity 190-229, rate
            ' 229-279, D.P 0-50, MRP 50-100, amount 100-156.
            Qty_Rect = New Rectangle(LeftMargin, TopMargin, (NoOfColumn * 0.14), RowHeight)
            Desc_Rect = New Rectangle(Qty_Rect.Left + Qty_Rect.Width, Qty_Rect.Top, NoOfColumn * 0.54, RowHeight)
            Rate_Rect = New Rectangle(Desc_Rect.Left + Desc_Rect.Width, Desc_Rect.Top, (NoOfColumn * 0.14), RowHeight)
            Amount_Rect = New Rectangle(Rate_Rect.Left + Rate_Rect.Width, Rate_Rect.Top, (NoOfColumn * 0.18), RowHeight)
            DP_Rect = New Rectangle(LeftMargin, TopMargin + RowHeight, (NoOfColumn * 0.18), RowHeight)
            MRP_Rect = New Rectangle(DP_Rect.Left + DP_Rect.Width, DP_Rect.Top, (NoOfColumn * 0.18), RowHeight)
            UnitQtyLeft_Rect = New Rectangle(MRP_Rect.Left + MRP_Rect.Width, MRP_Rect.Top, (NoOfColumn * 0.2), RowHeight)

            e.Graphics.DrawString("Code", CommonFont, Brushes.Black, Qty_Rect, StrFormat)
            e.Graphics.DrawString("Description", CommonFont, Brushes.Black, Desc_Rect, StrFormat)
            e.Graphics.DrawString("Rate", CommonFont, Brushes.Black, Amount_Rect, StrFormatR)
            e.Graphics.DrawString("D.P", CommonFont, Brushes.Black, DP_Rect, StrFormatR)
            e.Graphics.DrawString("Mrp", CommonFont, Brushes.Black, MRP_Rect, StrFormatR)
            e.Graphics.DrawString("Qty", CommonFont, Brushes.Black, Rate_Rect, StrFormatR)
            e.Graphics.DrawString("Amount", CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)

            Pen1.Color = System.Drawing.Color.Black
            Pen1.DashStyle = Drawing2D.DashStyle.Solid
            ' Solid black rules go above the first header row and below the second. The lower rule
            ' is also where the first item block begins.
            e.Graphics.DrawLine(Pen1, LeftMargin, TopMargin, NoOfColumn, TopMargin)
            e.Graphics.DrawLine(Pen1, LeftMargin, MRP_Rect.Top + MRP_Rect.Height, NoOfColumn, MRP_Rect.Top + MRP_Rect.Height)

            ' Adj_Rect records the top of the item area. After the loop only its height is widened
            ' to the last drawn row, and the totals are placed from it.
            Adj_Rect = New Rectangle(Desc_Rect.Left, Desc_Rect.Top + Desc_Rect.Height, NoOfColumn, 0)

            p = 0

            ' Header amounts are read from the first Dv_Head row. Bill_NetAmount is reset to 0
            ' before the loop, and Bill_BasicAmt is overwritten by the running line sum, so
            ' Bill_BasicAmt keeps the header value only when every detail line is void.
            Bill_BasicAmt = Val(Dv_Head.Item(0)("Bill_Basic_Amt").ToString)
            Bill_NetAmount = Val(Dv_Head.Item(0)("Bill_Net_Amt").ToString)
            Bill_Item_Disc = Val(Dv_Head.Item(0)("Bill_Item_Disc_Amt").ToString)
            Cash_Discount_Perc = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Perc").ToString)
            Cash_Discount_Amt = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Amt").ToString)
            Bill_ItemOfferDisc = Val(Dv_Head.Item(0)("Bill_Item_Disc2_Amt").ToString)
            Bill_SubTotal_Disc_Perc = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Perc").ToString)
            Bill_SubTotal_Disc_Amt = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Amt").ToString)
            Bill_Exchange_Amt = Val(Dv_Head.Item(0)("Bill_Exchange_amt").ToString)
            Bill_VatAmt = Val(Dv_Head.Item(0)("Bill_Vat_Amt").ToString)
            Bill_SerChrg = Val(Dv_Head.Item(0)("Bill_Paym_SrvChrg_Amt").ToString)
            Bill_TCS_Amt = Val(Dv_Head.Item(0)("Bill_TCS_Amt").ToString)
            Bill_PackingAmt = Val(Dv_Head.Item(0)("Bill_Packing_Amt").ToString)
            Bill_FreightAmt = Val(Dv_Head.Item(0)("Bill_Freight_Amt").ToString)
            Bill_Roundoff = Val(Dv_Head.Item(0)("Bill_Round_Off_Amt").ToString)
            Bill_Redeem_Disc = Val(Dv_Head.Item(0)("Bill_Redeem_Dis_amt").ToString)
            Bill_CashGiven = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Tender").ToString)
            Bill_BalanceAmt = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Return").ToString)

            Bill_Total_Qty = Val(Dv_Head.Item(0)("Bill_Total_Qty").ToString)
            CommonFont = New System.Drawing.Font(Printing_Font_Name, 9, FontStyle.Regular)
            ' From here on, item rows use the configured LineItemHeight. Extra lines under an item
            ' (free, discount, offer, exchange, delivered) always use a fixed 15.
            RowHeight = Sales_Print_Ini.LineItemHeight
            ' Item_Total_Disc_Amt starts from the two bill-level cash discounts. The loop then
            ' adds each line's MRP saving and its item and offer discounts.
            Item_Total_Disc_Amt = Cash_Discount_Amt + Bill_SubTotal_Disc_Amt
            ' The printed totals are rebuilt from the lines, so Bill_NetAmount ends as the sum of
            ' every non-void line's amount, including lines without positive quantity.
            Bill_NetAmount = 0
            For I As Integer = 0 To Dv_Dtl.Count - 1
                ' Lines with any non-zero void quantity are skipped entirely: they get no row, no
                ' count in p and no share of any total.
                If Val(Dv_Dtl.Item(I)("Bill_Void_Qty").ToString) = 0 Then
                    Item_Code = Val(Dv_Dtl.Item(I)("Bill_Item_Code").ToString)
                    Item_Name = Trim(Dv_Dtl.Item(I)("Bill_Item_Name").ToString).ToUpper
                    Item_Qty = Val(Dv_Dtl.Item(I)("Bill_Qty").ToString)
                    Item_FreeQty = Val(Dv_Dtl.Item(I)("Bill_Free_Qty").ToString)
                    Item_Selling = Val(Dv_Dtl.Item(I)("Bill_Selling").ToString)
                    Item_MRP = Val(Dv_Dtl.Item(I)("Bill_Mrp").ToString)
                    Item_DiscPerc = Val(Dv_Dtl.Item(I)("Bill_Item_Disc_Perc").ToString)
                    Item_DiscAmt = Val(Dv_Dtl.Item(I)("Bill_Item_Disc_Amt").ToString)
                    Item_DiscAmt2 = Val(Dv_Dtl.Item(I)("Bill_Item_Disc2_Amt").ToString)
                    Item_Exchange_amt = Val(Dv_Dtl.Item(I)("Bill_Exchange_amt").ToString)
                    Item_BasicAmt = Val(Dv_Dtl.Item(I)("Bill_Basic_Amt").ToString)
                    Item_NetAmt = Val(Dv_Dtl.Item(I)("Bill_Net_Amt").ToString)
                    Item_VatAmt = Val(Dv_Dtl.Item(I)("Bill_Vat_Amt").ToString)
                    Bill_Cust_Offer = Trim(Dv_Dtl.Item(I)("Bill_Cust_Offer").ToString)

                    ' DataView.Find returns the matching row index, or -1 when none matches. On -1
                    ' the defaults set just below stay, so the item prints with an empty code and
                    ' whole-number quantities.
                    j = Dv_Item.Find(Item_Code)
                    Item_ID = ""
                    Item_Decimal_Wise = 0
                    Item_IsRemind = 0
                    Item_RemindQty = 0
                    If j >= 0 Then
                        Item_ID = Trim(Dv_Item(j)("Item_ID").ToString)
                        Item_Decimal_Wise = Val(Dv_Item(j)("item_decimal").ToString)
                        Item_IsRemind = Val(Dv_Item(j)("item_is_remind").ToString)
                        Item_RemindQty = Val(Dv_Item(j)("item_remind_qty").ToString)
                    End If
                    ' MRP is never shown below the selling price, so the MRP saving added further
                    ' down is never negative. MRP 90 with selling 100 prints 100 and saves 0.
                    If Item_MRP < Item_Selling Then Item_MRP = Item_Selling
                    ' The bill serial number picks the line's cost row. The index is used
                    ' directly, so each non-void detail line needs a Dv_BillOnCost row. The line
                    ' total is (taxable + tax) per unit times quantity: 50 taxable and 9 tax at
                    ' quantity 2 give 118.
                    j = Dv_BillOnCost.Find(Val(Dv_Dtl.Item(I)("Bill_Sno").ToString))
                    Item_LineTotal = (Val(Dv_BillOnCost.Item(j)("BatchDtl_Pur_Taxable").ToString) + Val(Dv_BillOnCost.Item(j)("BatchDtl_Pur_Tax_Amt").ToString)) * Val(Item_Qty)

                    ' A positive cost-based total replaces the stored line amount for printing and
                    ' for every sum below. A zero or negative total, as with a negative quantity,
                    ' keeps Bill_Basic_Amt from the detail row.
                    If Item_LineTotal > 0 Then Item_BasicAmt = Item_LineTotal

                    Language_Item_Name = String.Empty
                    j = Dv_Item.Find(Item_Code)
                    If j >= 0 Then
                        ' The regional short name is used only when Item_ID is not "0", a regional
                        ' font name is set and the short name is not blank. Prop_Regional_Langauge
                        ' also serves as the font family for that name.
                        If Trim(Dv_Item.Item(j)("Item_ID").ToString) <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(j)("item_lngShort_Name").ToString) <> "" Then Language_Item_Name = Trim(Dv_Item.Item(j)("item_lngShort_Name").ToString)
                    End If

                    Item_DeliveredQty = 0
                    ' The delivered quantity is matched by Bill_sno and rounded to the item's
                    ' decimals by formatting and converting back, so with 0 decimals 2.6 becomes
                    ' 3. It stays 0 when no delivery row matches.
                    If Dv_DelivDtl.Count > 0 Then
                        j = Dv_DelivDtl.Find(Val(Dv_Dtl.Item(I)("Bill_sno").ToString))
                        If j >= 0 Then
                            Item_DeliveredQty = Dv_DelivDtl.Item(j)("Deliv_Qty").ToString
                            Item_DeliveredQty = Format(Item_DeliveredQty, IIf(Item_Decimal_Wise = 0, "#0", "#0." + New String("0", Item_Decimal_Wise)))
                        End If
                    End If


                    ' p counts every non-void line, including those routed to the buffered
                    ' section, and is printed as the item count.
                    p = p + 1


                    ' Bill_BasicAmt mirrors Bill_NetAmount after each line, so both end as the sum
                    ' of the non-void line amounts, and both are printed as totals.
                    Bill_NetAmount = Bill_NetAmount + Item_BasicAmt
                    Bill_BasicAmt = Bill_NetAmount


                    ' Lines with a positive quantity or a positive free quantity get a printed
                    ' block. The rest, zero or negative on both, go to the text buffer S for the
                    ' section after the loop.
                    If Item_Qty > 0 Or Item_FreeQty > 0 Then
                        ' Decimal places come from the item: 0 gives "#0" and 2 gives "#0.00", so
                        ' 1.5 prints as 1.50. Bill_Decimal_Wise keeps the largest value seen among
                        ' printed blocks, for the total quantity.
                        S1 = Format(Item_Qty, IIf(Item_Decimal_Wise = 0, "#0", "#0." + New String("0", Item_Decimal_Wise)))
                        If Item_Decimal_Wise > Bill_Decimal_Wise Then Bill_Decimal_Wise = Item_Decimal_Wise
                        N = LSet(Mid(Item_Name, 1, NoOfColumn - 22), NoOfColumn - 22) +
                            RSet(Format(Item_Selling, Format_AmtWithPaise), 7) + RSet(S1, 7) +
                            RSet(Format(Item_BasicAmt, Format_AmtWithPaise), 8)
                        ' Each item block starts below the previous block's second row, or at its
                        ' last extra line when it has several. From the second item on, a gray
                        ' rule is drawn RowHeight - 3 below that row and the block starts 3 units
                        ' lower. This leaves one row between blocks for the last free, discount,
                        ' offer, exchange or delivered line.
                        TopMargin = Math.Max(MRP_Rect.Top + MRP_Rect.Height, UnitQtyLeft_Rect.Top)
                        ' Example with RowHeight 15: if the previous block's second row ends at
                        ' 200 with no extra lines, the rule is drawn at 212 and this block starts
                        ' at 215.
                        If p > 1 Then
                            TopMargin = TopMargin + RowHeight - 3
                            Pen1.Color = System.Drawing.Color.Gray
                            Pen1.DashStyle = Drawing2D.DashStyle.Solid
                            e.Graphics.DrawLine(Pen1, LeftMargin, TopMargin, NoOfColumn, TopMargin)
                            TopMargin = TopMargin + 3
                        End If

                        ' The block reuses the header's column pairing: quantity in Rate_Rect and
                        ' unit rate in Amount_Rect on the first row, then D.P, MRP and amount on
                        ' the second row.
                        Qty_Rect = New Rectangle(LeftMargin, TopMargin, (NoOfColumn * 0.14), RowHeight)
                        Desc_Rect = New Rectangle(Qty_Rect.Left + Qty_Rect.Width, Qty_Rect.Top, NoOfColumn * 0.54, RowHeight)
                        Rate_Rect = New Rectangle(Desc_Rect.Left + Desc_Rect.Width, Desc_Rect.Top, (NoOfColumn * 0.14), RowHeight)
                        Amount_Rect = New Rectangle(Rate_Rect.Left + Rate_Rect.Width, Rate_Rect.Top, (NoOfColumn * 0.18), RowHeight)
                        DP_Rect = New Rectangle(LeftMargin, TopMargin + RowHeight, (NoOfColumn * 0.18), RowHeight)
                        MRP_Rect = New Rectangle(DP_Rect.Left + DP_Rect.Width, DP_Rect.Top, (NoOfColumn * 0.18), RowHeight)
                        UnitQtyLeft_Rect = New Rectangle(MRP_Rect.Left + MRP_Rect.Width, MRP_Rect.Top, (NoOfColumn * 0.2), RowHeight)

                        ' A sold line prints its code, name, unit rate, D.P (the selling price),
                        ' MRP, quantity and amount in the regular font.
                        If Item_Qty > 0 Then

                            e.Graphics.DrawString(Item_ID, CommonFont, Brushes.Black, Qty_Rect, StrFormat)
                            If Language_Item_Name <> "" Then

                                Draw_With_Temp_Font(e.Graphics, Language_Item_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, CommonFont.Style), Brushes.Black, Desc_Rect, StrFormat)
                            Else
                                e.Graphics.DrawString(Item_Name, CommonFont, Brushes.Black, Desc_Rect, StrFormat)
                            End If
                            ' The unit rate is derived from the amount rather than read: after a
                            ' cost-based replacement, 118 over quantity 2 prints 59.00. This
                            ' branch runs only for a positive quantity, so the divisor is never
                            ' zero.
                            e.Graphics.DrawString(Format(Item_BasicAmt / Item_Qty, Format_AmtWithPaise), CommonFont, Brushes.Black, Amount_Rect, StrFormatR)

                            e.Graphics.DrawString(Format(Item_Selling, Format_AmtWithPaise), CommonFont, Brushes.Black, DP_Rect, StrFormatR)
                            e.Graphics.DrawString(Format(Item_MRP, Format_AmtWithPaise), CommonFont, Brushes.Black, MRP_Rect, StrFormatR)
                            e.Graphics.DrawString(S1, CommonFont, Brushes.Black, Rate_Rect, StrFormatR)
                            e.Graphics.DrawString(Format(Item_BasicAmt, Format_AmtWithPaise), CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)
                            ' The saving per line is (MRP - selling) times quantity: MRP 120,
                            ' selling 100 and quantity 3 add 60.
                            Item_Total_Disc_Amt = Item_Total_Disc_Amt + ((Item_MRP - Item_Selling) * Item_Qty)
                        ElseIf Item_FreeQty > 0 And Item_Qty = 0 Then
                            S1 = Format(Item_FreeQty, IIf(Item_Decimal_Wise = 0, "#0", "#0." + New String("0", Item_Decimal_Wise)))
                            Draw_With_Temp_Font(e.Graphics, Item_ID, New Font(CommonFont.Name, CommonFont.Size, FontStyle.Bold), Brushes.Black, Qty_Rect, StrFormat)
                            If Language_Item_Name <> "" Then

                                Draw_With_Temp_Font(e.Graphics, Language_Item_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Desc_Rect, StrFormat)
                            Else
                                Draw_With_Temp_Font(e.Graphics, Item_Name, New Font(CommonFont.Name, CommonFont.Size, FontStyle.Bold), Brushes.Black, Desc_Rect, StrFormat)
                            End If
                            Draw_With_Temp_Font(e.Graphics, Format(Item_Selling, Format_AmtWithPaise), New Font(CommonFont.Name, CommonFont.Size, FontStyle.Bold), Brushes.Black, DP_Rect, StrFormatR)
                            Draw_With_Temp_Font(e.Graphics, Format(Item_MRP, Format_AmtWithPaise), New Font(CommonFont.Name, CommonFont.Size, FontStyle.Bold), Brushes.Black, MRP_Rect, StrFormatR)
                            Draw_With_Temp_Font(e.Graphics, S1, New Font(CommonFont.Name, CommonFont.Size, FontStyle.Bold), Brushes.Black, Rate_Rect, StrFormatR)
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(CommonFont.Name, CommonFont.Size + 1, FontStyle.Bold), Brushes.Black, UnitQtyLeft_Rect, StrFormatR)
                        End If
                        ' When a sold line also has a free quantity, a bold Free Qty line goes
                        ' directly under the block's second row. The label sits at the left and
                        ' the free quantity in the quantity column.
                        If Item_FreeQty > 0 And Item_Qty > 0 Then
                            S1 = Format(Item_FreeQty, IIf(Item_Decimal_Wise = 0, "#0", "#0." + New String("0", Item_Decimal_Wise)))
                            TopMargin = MRP_Rect.Top + MRP_Rect.Height
                            Desc_Rect = New Rectangle(LeftMargin, TopMargin, Rate_Rect.Left, 15)
                            DP_Rect = New Rectangle(DP_Rect.Left, Desc_Rect.Top, DP_Rect.Width, 15)
                            Rate_Rect = New Rectangle(Rate_Rect.Left, DP_Rect.Top, Rate_Rect.Width, 15)
                            UnitQtyLeft_Rect = New Rectangle(UnitQtyLeft_Rect.Left, Rate_Rect.Top, UnitQtyLeft_Rect.Width, 15)
                            N = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, N, New Font(CommonFont.Name, CommonFont.Size, FontStyle.Bold), Brushes.Black, Desc_Rect, StrFormat)
                            Draw_With_Temp_Font(e.Graphics, S1, New Font(CommonFont.Name, CommonFont.Size, FontStyle.Bold), Brushes.Black, Rate_Rect, StrFormatR)
                        End If
                        ''Print Item Sch Disc Amount
                        If Item_DiscAmt <> 0 Then
                            ' Print_ItemDiscount controls only the printed line; the discount is
                            ' added to Item_Total_Disc_Amt either way. A non-zero percentage is
                            ' appended with two decimals, as in "Discount 5.00 %".
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                TopMargin = UnitQtyLeft_Rect.Top + UnitQtyLeft_Rect.Height
                                Desc_Rect = New Rectangle(LeftMargin, TopMargin, UnitQtyLeft_Rect.Left, 15)
                                DP_Rect = New Rectangle(DP_Rect.Left, Desc_Rect.Top, DP_Rect.Width, 15)
                                Rate_Rect = New Rectangle(Rate_Rect.Left, DP_Rect.Top, Rate_Rect.Width, 15)
                                UnitQtyLeft_Rect = New Rectangle(UnitQtyLeft_Rect.Left, Rate_Rect.Top, UnitQtyLeft_Rect.Width, 15)
                                N = "Discount"
                                If Item_DiscPerc <> 0 Then N = N + " " + Format(Item_DiscPerc, "#0.00") + " %"
                                e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormat)
                                e.Graphics.DrawString(Format(Item_DiscAmt, Format_AmtWithPaise), CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)

                            End If
                            Item_Total_Disc_Amt = Item_Total_Disc_Amt + Item_DiscAmt
                        End If

                        'Print Item Offer Disc Amount
                        If Item_DiscAmt2 <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                TopMargin = UnitQtyLeft_Rect.Top + UnitQtyLeft_Rect.Height
                                Desc_Rect = New Rectangle(LeftMargin, TopMargin, UnitQtyLeft_Rect.Left, 15)
                                DP_Rect = New Rectangle(DP_Rect.Left, Desc_Rect.Top, DP_Rect.Width, 15)
                                Rate_Rect = New Rectangle(Rate_Rect.Left, DP_Rect.Top, Rate_Rect.Width, 15)
                                UnitQtyLeft_Rect = New Rectangle(UnitQtyLeft_Rect.Left, Rate_Rect.Top, UnitQtyLeft_Rect.Width, 15)
                                N = "Offer Dis"
                                e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormat)
                                e.Graphics.DrawString(Format(Item_DiscAmt2, Format_AmtWithPaise), CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)

                            End If
                            Item_Total_Disc_Amt = Item_Total_Disc_Amt + Item_DiscAmt2
                        End If

                        'Print Item Exchange Amount
                        If Item_Exchange_amt <> 0 Then
                            TopMargin = UnitQtyLeft_Rect.Top + UnitQtyLeft_Rect.Height
                            Desc_Rect = New Rectangle(LeftMargin, TopMargin, UnitQtyLeft_Rect.Left, 15)
                            DP_Rect = New Rectangle(DP_Rect.Left, Desc_Rect.Top, DP_Rect.Width, 15)
                            Rate_Rect = New Rectangle(Rate_Rect.Left, DP_Rect.Top, Rate_Rect.Width, 15)
                            UnitQtyLeft_Rect = New Rectangle(UnitQtyLeft_Rect.Left, Rate_Rect.Top, UnitQtyLeft_Rect.Width, 15)
                            N = "Exchange Dis"
                            e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormat)
                            e.Graphics.DrawString(Format(Item_Exchange_amt, Format_AmtWithPaise), CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)

                        End If

                        'Print Delivery
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Item_DeliveredQty) > 0 Then
                            S1 = Format(Item_DeliveredQty, IIf(Item_Decimal_Wise = 0, "#0", "#0." + New String("0", Item_Decimal_Wise)))
                            S1 = Sales_Print_Ini.Print_Delivery_Prefix & " " & S1
                            TopMargin = UnitQtyLeft_Rect.Top + UnitQtyLeft_Rect.Height
                            Desc_Rect = New Rectangle(LeftMargin, TopMargin, Rate_Rect.Left, 15)
                            DP_Rect = New Rectangle(DP_Rect.Left, Desc_Rect.Top, DP_Rect.Width, 15)
                            Rate_Rect = New Rectangle(Rate_Rect.Left, DP_Rect.Top, Rate_Rect.Width, 15)
                            UnitQtyLeft_Rect = New Rectangle(UnitQtyLeft_Rect.Left, Rate_Rect.Top, UnitQtyLeft_Rect.Width, 15)
                            N = "Delivered"
                            Draw_With_Temp_Font(e.Graphics, N, New Font(CommonFont.Name, CommonFont.Size + 1, FontStyle.Bold), Brushes.Black, Desc_Rect, StrFormat)
                            Draw_With_Temp_Font(e.Graphics, S1, New Font(CommonFont.Name, CommonFont.Size + 1, FontStyle.Bold), Brushes.Black, Rate_Rect, StrFormatR)
                            Item_DeliveredQty = 0
                        End If
                        If Bill_Cust_Offer <> String.Empty Then
                            If Offer_Str <> String.Empty Then Offer_Str = Offer_Str + vbCrLf
                            Offer_Str = Offer_Str + LSet(p, 5) + "-+-" + Mid(Bill_Cust_Offer, 1, 20) + "-+-" + RSet(S1, 7)
                        End If
                    Else


                        ' Buffered records use "-+-" between fields. Item records carry four
                        ' fields (name cut to 18 characters, selling, quantity, amount), and
                        ' discount records carry two (label, amount). The parser after the loop
                        ' tells them apart by field count.
                        S1 = Format(Item_Qty, IIf(Item_Decimal_Wise = 0, "#0", "#0." + New String("0", Item_Decimal_Wise)))

                        If S <> String.Empty Then S = S + vbCrLf

                        ' When a regional short name is set, it replaces the item name in the
                        ' buffered record as well.
                        If Language_Item_Name <> "" Then
                            S = S + LSet(Mid(Language_Item_Name, 1, 18), 18) + "-+-" + Format(Item_Selling, Format_AmtWithPaise).PadLeft(7) + "-+-" + RSet(S1, 7) +
                           "-+-" + Format(Item_BasicAmt, Format_AmtWithPaise).PadLeft(8)
                        Else
                            S = S + LSet(Mid(Item_Name, 1, 18), 18) + "-+-" + Format(Item_Selling, Format_AmtWithPaise).PadLeft(7) + "-+-" + RSet(S1, 7) +
                           "-+-" + Format(Item_BasicAmt, Format_AmtWithPaise).PadLeft(8)
                        End If


                        ' Discounts on a buffered line are written as records of their own and
                        ' print in that section regardless of Print_ItemDiscount.
                        If Item_DiscAmt <> 0 Then
                            S = S + vbCrLf + "Discount" + "-+-" + Format(Item_DiscAmt, Format_AmtWithPaise).PadLeft(8)
                        End If
                        If Item_DiscAmt2 <> 0 Then
                            S = S + vbCrLf + "Off Disc" + "-+-" + Format(Item_DiscAmt2, Format_AmtWithPaise).PadLeft(8)
                        End If
                        ' Bill_Free_Amt collects the amounts of buffered lines. A line with
                        ' quantity -1 and amount -100 adds -100.
                        Bill_Free_Amt = Bill_Free_Amt + Item_BasicAmt


                    End If
                    Bill_Gross_Amount = Bill_Gross_Amount + Item_BasicAmt
                    Bill_Total_Discount_Amt = Bill_Total_Discount_Amt + Item_DiscAmt + Item_DiscAmt2
                End If


            Next ''Item Loop

            ' The item area's height is stretched to the bottom of the last row drawn; with no
            ' printed block, that is still the second header row. The totals then start 3 below
            ' it, or 2 below when the buffered section follows.
            Adj_Rect = New Rectangle(Adj_Rect.Left, Adj_Rect.Top, Adj_Rect.Width, UnitQtyLeft_Rect.Top + UnitQtyLeft_Rect.Height - Adj_Rect.Top)
            TopMargin = Adj_Rect.Top + Adj_Rect.Height + 3

            ' The buffered section appears only when the buffered amounts are non-zero. Its Sales
            ' figure backs them out of the line total: lines summing 400, one of them buffered at
            ' -100, print Sales 500.
            If Bill_Free_Amt <> 0 Then
                TopMargin = Adj_Rect.Top + Adj_Rect.Height + 2
                Desc_Rect = New Rectangle(LeftMargin, TopMargin, NoOfColumn * 0.67, RowHeight)

                UnitQtyLeft_Rect = New Rectangle(Desc_Rect.Left + Desc_Rect.Width, Desc_Rect.Top, NoOfColumn * 0.33, RowHeight)
                N = "Sales : "
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormatR)
                N = Format(Bill_BasicAmt - Bill_Free_Amt, Format_AmtWithPaise)
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)


                ' One row is added here and another before each record, so an empty row separates
                ' Sales from the first record.
                TopMargin = TopMargin + RowHeight
                Dtl = Split(S, vbCrLf)

                Dim i1 = UBound(Dtl)
                For I As Integer = 0 To i1
                    TopMargin = TopMargin + RowHeight
                    ' Four or more fields mean an item record; fewer mean a discount record whose
                    ' amount is the second field. The strings go into Double variables by implicit
                    ' conversion, and Val feeds them to Format for display.
                    TaxDtl = Split(Dtl(I), "-+-")
                    Item_Name = Trim(TaxDtl(0))
                    If UBound(TaxDtl) >= 3 Then
                        Item_Selling = Trim(TaxDtl(1))
                        S1 = Trim(TaxDtl(2))
                        Item_BasicAmt = Trim(TaxDtl(3))
                    Else
                        Item_Selling = 0
                        S1 = ""
                        Item_BasicAmt = Trim(TaxDtl(1))
                    End If

                    ' Buffered records use their own columns: name 50%, selling 17%, quantity 13%
                    ' and amount 20%. At 280 the amount sits at 224-280.
                    Desc_Rect = New Rectangle(LeftMargin, TopMargin, (NoOfColumn * 0.5), RowHeight)
                    DP_Rect = New Rectangle(Desc_Rect.Left + Desc_Rect.Width, Desc_Rect.Top, (NoOfColumn * 0.17), RowHeight)
                    Rate_Rect = New Rectangle(DP_Rect.Left + DP_Rect.Width, DP_Rect.Top, (NoOfColumn * 0.13), RowHeight)
                    UnitQtyLeft_Rect = New Rectangle(Rate_Rect.Left + Rate_Rect.Width, Rate_Rect.Top, (NoOfColumn * 0.2), RowHeight)

                    ' A first field equal to "Discount" or "Off Disc", ignoring case, takes the
                    ' amount-only layout.
                    If Trim(Item_Name).ToUpper <> Trim("Discount").ToUpper And Trim(Item_Name).ToUpper <> Trim("Off Disc").ToUpper Then


                        e.Graphics.DrawString(Item_Name, CommonFont, Brushes.Black, Desc_Rect, StrFormat)
                        e.Graphics.DrawString(Format(Val(Item_Selling), Format_AmtWithPaise), CommonFont, Brushes.Black, DP_Rect, StrFormatR)

                        e.Graphics.DrawString(S1, CommonFont, Brushes.Black, Rate_Rect, StrFormatR)
                        e.Graphics.DrawString(Format(Val(Item_BasicAmt), Format_AmtWithPaise), CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)
                    Else

                        N = Item_Name
                        e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormat)
                        e.Graphics.DrawString(Format(Val(Item_BasicAmt), Format_AmtWithPaise), CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)


                    End If
                Next
                TopMargin = TopMargin + RowHeight
                ' Return and its total print only when the buffer holds two or more records
                ' (UBound above 0). A single buffered line with no discount gets no Return row.
                If UBound(Dtl) > 0 Then

                    Desc_Rect = New Rectangle(LeftMargin, TopMargin, NoOfColumn * 0.67, RowHeight)

                    UnitQtyLeft_Rect = New Rectangle(Desc_Rect.Left + Desc_Rect.Width, Desc_Rect.Top, NoOfColumn * 0.33, RowHeight)
                    N = "Return : "
                    e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormatR)
                    N = Format(Bill_Free_Amt, Format_AmtWithPaise)
                    e.Graphics.DrawString(N, CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)
                    TopMargin = TopMargin + RowHeight
                End If

            End If
            Pen1.DashStyle = Drawing2D.DashStyle.Solid
            ' This rule closes the items or the buffered section and is the top of the subtotal
            ' row.
            e.Graphics.DrawLine(Pen1, LeftMargin, TopMargin, NoOfColumn, TopMargin)

            RowHeight = 15
            RectBox = New Rectangle(LeftMargin, TopMargin, NoOfColumn, RowHeight)
            N = "E & O.E., #Incl Gst"
            If Not Prop_Print_Vat_Details Then N = "E & O.E."

            ' UnitQtyLeft_Rect keeps the position its last use left, which is the amount cell of
            ' the final item block or of the final buffered record. The subtotal is right-aligned
            ' in it, widened by 5 to the left, with "Total : " in a 100-wide box just before it.
            UnitQtyLeft_Rect = New Rectangle(UnitQtyLeft_Rect.Left - 5, TopMargin, UnitQtyLeft_Rect.Width + 5, RowHeight)

            ' The subtotal shows Bill_BasicAmt, the sum of all non-void line amounts after any
            ' cost-based replacement.
            N = RSet(Format(Bill_BasicAmt, Format_AmtWithPaise), 12)
            CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(N, CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)

            RectBox = New Rectangle(UnitQtyLeft_Rect.Left - 100, TopMargin, 100, RowHeight)
            CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Regular)
            N = "Total : "
            e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatR)


            ' The quantity block takes the left 40%, split 60/40 between labels and values, so at
            ' 280 the labels are 67 wide and the values 45. The Qty pair needs Print_Tot_Qty; the
            ' Items count (p) always prints.
            If Bill_Total_Qty <> 0 Then
                TopMargin = TopMargin + RowHeight

                RectBox = New Rectangle(LeftMargin, TopMargin, NoOfColumn * 0.4, RowHeight * 2)
                Pen1.Color = System.Drawing.Color.Black
                Pen1.DashStyle = Drawing2D.DashStyle.Solid


                ' The total quantity uses the most decimals seen on any printed block, so with
                ' items of 0 and 3 decimals, 2.5 prints as 2.500.
                S1 = Format(Bill_Total_Qty, IIf(Bill_Decimal_Wise = 0, "#0", "#0." + New String("0", Bill_Decimal_Wise)))


                N = "Qty : "
                Desc_Rect = New Rectangle(LeftMargin, TopMargin, NoOfColumn * 0.4 * 0.6, RowHeight)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormat)


                N = S1

                Desc_Rect = New Rectangle(Desc_Rect.Left + Desc_Rect.Width, TopMargin, NoOfColumn * 0.4 * 0.4, RowHeight)
                CommonFont = New System.Drawing.Font(Printing_Font_Name, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormat)

                N = "Items : "

                Desc_Rect = New Rectangle(LeftMargin, Desc_Rect.Top + Desc_Rect.Height, NoOfColumn * 0.4 * 0.6, RowHeight)
                CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormat)
                N = p


                Desc_Rect = New Rectangle(Desc_Rect.Left + Desc_Rect.Width, Desc_Rect.Top, NoOfColumn * 0.4 * 0.4, RowHeight)
                CommonFont = New System.Drawing.Font(Printing_Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormat)
            End If

            ' Without a total quantity one row is still added, so the grand total keeps the same
            ' distance from the subtotal. Its box is the right 60% less 5 and two rows high; at
            ' 280 it spans 117 to 280, beside the quantity block.
            If Bill_Total_Qty = 0 Then TopMargin = TopMargin + RowHeight
            RectBox = New Rectangle(NoOfColumn - (NoOfColumn * 0.6) + 5, TopMargin, (NoOfColumn * 0.6) - 5, RowHeight * 2)
            Pen1.Color = System.Drawing.Color.Black
            Pen1.DashStyle = Drawing2D.DashStyle.Solid


            CommonFont = New System.Drawing.Font(Printing_Font_Name, 12, FontStyle.Bold)

            N = "Total : " + RSet(Format(Bill_NetAmount, Format_AmtWithPaise), 12)

            e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatR)
            e.Graphics.DrawLine(Pen1, LeftMargin, RectBox.Top, NoOfColumn, RectBox.Top)
            e.Graphics.DrawLine(Pen1, LeftMargin, RectBox.Top - 2, NoOfColumn, RectBox.Top - 2)
            e.Graphics.DrawLine(Pen1, LeftMargin, RectBox.Top + RectBox.Height, NoOfColumn, RectBox.Top + RectBox.Height)
            CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Regular)
            TopMargin = RectBox.Top + RectBox.Height
            ' The tax summary needs Prop_Print_Tax_Summary equal to 1 and at least one Dv_TaxSum
            ' row. Its columns are 15/27/17/17/17 percent of the width under a gray header box,
            ' which leaves 7 percent empty at the right.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then

                    TopMargin = TopMargin + RowHeight
                    RectBox = New Rectangle(LeftMargin, TopMargin, NoOfColumn, RowHeight)
                    Desc_Rect = New Rectangle(0, TopMargin, NoOfColumn * 0.15, RowHeight)
                    Rate_Rect = New Rectangle(Desc_Rect.Left + Desc_Rect.Width, TopMargin, NoOfColumn * 0.27, RowHeight)
                    DP_Rect = New Rectangle(Rate_Rect.Left + Rate_Rect.Width, TopMargin, NoOfColumn * 0.17, RowHeight)
                    MRP_Rect = New Rectangle(DP_Rect.Left + DP_Rect.Width, TopMargin, NoOfColumn * 0.17, RowHeight)
                    UnitQtyLeft_Rect = New Rectangle(MRP_Rect.Left + MRP_Rect.Width, TopMargin, NoOfColumn * 0.17, RowHeight)
                    CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", CommonFont, Brushes.Black, Desc_Rect, StrFormatR)
                    e.Graphics.DrawString("Amt", CommonFont, Brushes.Black, Rate_Rect, StrFormatR)
                    e.Graphics.DrawString("Gst", CommonFont, Brushes.Black, DP_Rect, StrFormatR)
                    e.Graphics.DrawString("SGst", CommonFont, Brushes.Black, MRP_Rect, StrFormatR)
                    e.Graphics.DrawString("CGst", CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)
                    e.Graphics.DrawRectangle(Pens.Gray, RectBox)
                    CommonFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Regular)
                    TopMargin = TopMargin + RowHeight

                    For I As Integer = 0 To Dv_TaxSum.Count - 1
                        Desc_Rect = New Rectangle(0, TopMargin, NoOfColumn * 0.15, RowHeight)
                        Rate_Rect = New Rectangle(Desc_Rect.Left + Desc_Rect.Width, TopMargin, RectBox.Width * 0.27, RowHeight)
                        DP_Rect = New Rectangle(Rate_Rect.Left + Rate_Rect.Width, TopMargin, RectBox.Width * 0.17, RowHeight)
                        MRP_Rect = New Rectangle(DP_Rect.Left + DP_Rect.Width, TopMargin, NoOfColumn * 0.17, RowHeight)
                        UnitQtyLeft_Rect = New Rectangle(MRP_Rect.Left + MRP_Rect.Width, TopMargin, NoOfColumn * 0.17, RowHeight)

                        ' Appending "" turns DBNull into an empty string, so Val yields 0 for
                        ' missing values throughout the summary.
                        N = Format(Val(Dv_TaxSum.Item(I)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormatR)

                        ' The taxable amount is the net amount minus TCS, packing, freight, tax
                        ' and the three cess amounts: net 1180 with tax 180 and the rest 0 shows
                        ' 1000.00.
                        N = Format(Val(Dv_TaxSum.Item(I)("Bill_Net_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(N, CommonFont, Brushes.Black, Rate_Rect, StrFormatR)
                        N = Format(Val(Dv_TaxSum.Item(I)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(N, CommonFont, Brushes.Black, DP_Rect, StrFormatR)
                        N = Format(Val(Dv_TaxSum.Item(I)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(N, CommonFont, Brushes.Black, MRP_Rect, StrFormatR)
                        N = Format(Val(Dv_TaxSum.Item(I)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(N, CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)
                        TopMargin = TopMargin + RowHeight
                        ' A cess row follows only for a non-zero cess. It shows the rate after "+
                        ' Cess" in the first column and the amount under Gst, plus any non-zero
                        ' additional cess in the last two columns.
                        If Val(Dv_TaxSum.Item(I)("Bill_Cess_Amt") & "") <> 0.0 Then

                            Desc_Rect = New Rectangle(0, TopMargin, NoOfColumn * 0.15, RowHeight)
                            Rate_Rect = New Rectangle(Desc_Rect.Left + Desc_Rect.Width, TopMargin, RectBox.Width * 0.27, RowHeight)
                            DP_Rect = New Rectangle(Rate_Rect.Left + Rate_Rect.Width, TopMargin, RectBox.Width * 0.17, RowHeight)
                            MRP_Rect = New Rectangle(DP_Rect.Left + DP_Rect.Width, TopMargin, NoOfColumn * 0.17, RowHeight)
                            UnitQtyLeft_Rect = New Rectangle(MRP_Rect.Left + MRP_Rect.Width, TopMargin, NoOfColumn * 0.17, RowHeight)
                            N = "+ Cess "
                            N = N + Format(Val(Dv_TaxSum.Item(I)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(N, CommonFont, Brushes.Black, Desc_Rect, StrFormatR)
                            N = Format(Val(Dv_TaxSum.Item(I)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(N, CommonFont, Brushes.Black, DP_Rect, StrFormatR)
                            If Val(Dv_TaxSum.Item(I)("Bill_AddlCess_Amt") & "") <> 0.0 Then

                                N = "Addl Cess"
                                e.Graphics.DrawString(N, CommonFont, Brushes.Black, MRP_Rect, StrFormatR)
                                N = Format(Val(Dv_TaxSum.Item(I)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(N, CommonFont, Brushes.Black, UnitQtyLeft_Rect, StrFormatR)
                            End If
                            TopMargin = TopMargin + RowHeight
                        End If

                    Next
                End If
            End If

            ' A barcode is drawn only for a positive configured height, two rows below the last
            ' content and centred in half the width. Heights under 10 are raised to 10 and written
            ' back to Prop_Print_Barcode_Height.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                TopMargin = TopMargin + RowHeight * 2
                If Val(Prop_Print_Barcode_Height) < 10 Then
                    Prop_Print_Barcode_Height = 10
                End If

                RectBox = New Rectangle(LeftMargin + NoOfColumn * 0.25, TopMargin, NoOfColumn * 0.5, Prop_Print_Barcode_Height)
                Dim Barcode As New C1.Win.C1BarCode.C1BarCode
                Barcode.CodeType = CType(2, C1.Win.C1BarCode.CodeTypeEnum)
                Barcode.SizeMode = PictureBoxSizeMode.AutoSize

                ' The barcode encodes Bill_No, not the printed reference number, with "99" in
                ' front when Prop_Print_Barcode_DeliveryBills is set. The same text, between
                ' asterisks, is printed 5 below the image.
                Barcode.Text = Trim(Dv_Head.Item(0)("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills Then Barcode.Text = "99" & Barcode.Text

                ' The generated image is stretched into the fixed rectangle, and both the control
                ' and the image are disposed after use.
                Dim BarcodeImage As System.Drawing.Image = Barcode.Image
                e.Graphics.DrawImage(BarcodeImage, RectBox)

                RectBox = New Rectangle(RectBox.Left, RectBox.Top + RectBox.Height + 5, RectBox.Width, RowHeight)
                N = "* " + Barcode.Text + " *"
                Barcode.Dispose()
                BarcodeImage.Dispose()
                CommonFont = New System.Drawing.Font(Printing_Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(N, CommonFont, Brushes.Black, RectBox, StrFormatC)
            End If

            ' The footer image's top is an offset added to TopMargin, unlike the header image's
            ' absolute top, so it follows the bill's length. Its width and height defaults match
            ' those of the header image.
            If Sales_Print_Ini.FooterImage <> String.Empty Then

                TopMargin = TopMargin + Sales_Print_Ini.FooterImage_Top
                Dim Image As System.Drawing.Image
                Image = Drawing.Image.FromFile(Sales_Print_Ini.FooterImage)
                RectBox = New Rectangle(Sales_Print_Ini.FooterImage_Left, TopMargin, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, NoOfColumn - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))

                e.Graphics.DrawImage(Image, RectBox)
                Image.Dispose()
            End If

            ' The loop runs Bottom_Skip + 1 times: 0 adds one row, 2 adds three and a negative
            ' value adds none.
            For I As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                TopMargin = TopMargin + RowHeight
            Next

            e.Graphics.DrawString("", CommonFont, Brushes.Black, LeftMargin, TopMargin)

        Catch ex As Exception
            ' Any failure, such as an empty Dv_Head or an unreadable image file, is reported with
            ' the routine name, and whatever was drawn before it stays on the page.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_05", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try
    End Sub
#End Region

End Class
