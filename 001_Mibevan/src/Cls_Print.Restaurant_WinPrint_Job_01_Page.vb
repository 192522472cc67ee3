' Draws one restaurant bill onto a single printed page, using data views and properties that the
' class fills elsewhere and a layout taken from Sales_Print_Ini. The handler moves a vertical
' cursor, intTotHeight, down the page while it draws. The order is the letterhead, the bill number
' and date boxes, the item table with optional group subtotals, the adjustment and net total
' lines, tenders, the GST summary, table and customer details, loyalty points, messages, a UPI QR
' code and a footer image. Dv_Head must hold at least one row. Some zero-valued Sales_Print_Ini
' layout fields get a computed default written back, and PC_Height receives the final height.
Partial Public Class Cls_Print

    ''' <summary>
    ''' Matches the PrintPage event signature and draws everything through e.Graphics. Widths are
    ''' fractions of e.MarginBounds.Width, but the x positions start at 0 rather than at the
    ''' margin's left edge. HasMorePages is never set, so each call produces exactly one page, and
    ''' anything placed below the printable area is clipped. Fonts are chosen in three ways: fixed
    ''' Arial Narrow sizes, INI-driven fonts for the letterhead, and per-column INI fonts for the
    ''' item rows.
    ''' </summary>
    Private Sub Print_PrintPage_Restaurant_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim strTemp As String = String.Empty
        Dim strPrint As String

        Dim strtmp As String
        ' Every proportional column width comes from this value. For a 280-unit margin width, 0.35
        ' gives 98 and 0.21 gives 58.8, which Visual Basic rounds to 59 when it builds the
        ' Integer-based Rectangle.
        Dim intwidth As Integer = e.MarginBounds.Width
        Dim intTotWidth As Integer = 0
        ' The running y cursor. Each section reads it, draws at that height, and then moves it
        ' down, usually by intHeight or to the bottom edge of the rectangle it last drew.
        Dim intTotHeight As Integer = 0
        ' The row height changes as the page is built. It is 15 for the letterhead lines, 24 for
        ' the bill number, date and column heading boxes, Sales_Print_Ini.LineItemHeight for item
        ' rows, and 18 for totals, messages and footer spacing.
        Dim intHeight As Integer = 15
        Dim index As Integer
        Dim i As Integer
        Dim j As Integer
        Dim aryMatrixNo() As String
        Dim aryItemCode() As String

        Dim PrintItem As Boolean

        Dim strItemName As String
        Dim intDecPlace As Integer
        ' Holds the largest item_decimal among the printed lines. The bill's total quantity is
        ' later formatted with this many decimals, so that it matches the most precise item
        ' quantity shown.
        Dim intDecimal As Integer = 0
        Dim dblMRP As Double
        Dim dblRate As Double
        Dim dblDiscPerc As Double
        Dim dblDiscAmt As Double
        Dim dblBasicAmt As Double
        Dim dblNetAmt As Double
        Dim dblItemAmt As Double
        Dim dblTaxAmt As Double
        ' Sums Bill_Vat_Amt over the non-void detail rows whose Bill_Formula_Id is not 4. A
        ' non-zero sum adds a "(+) GST" line and drops "#Incl Gst" from the footer note.
        Dim dblFTaxAmt As Double = 0
        Dim dblQty As Double
        Dim dblFQty As Double
        Dim dblGross As Double
        Dim lngItemCode As Long

        ' Holds the Int_Name of the last printed line for the group subtotals. It stays Nothing
        ' until a printed line runs the online branch, which prevents a subtotal from appearing
        ' before the first group.
        Dim itemdesc As String = Nothing

        Dim strDescription As String
        Dim strBasicAmt As String
        Dim strmtrx_qty As String
        Dim strAmount As String

        Dim dblTotAmt As Double
        Dim dblChrgAmt As Double
        ' Accumulates Bill_Basic_Amt for the current Int_Name group. It is reset to 0 whenever a
        ' subtotal row is drawn.
        Dim dbGroup_Tot As Double = 0

        Dim dblVatAmt As Double
        Dim dblNetBillAmt As Double
        Dim dblBill_Net_Amt As Double
        Dim dblTotItemDiscAmt As Double
        Dim dblBill_Cash_Disc1_Perc As Double
        Dim dblBill_Cash_Disc1_Amt As Double
        Dim dblRedumdiscAmt As Double
        Dim dblBill_SrvTax_Perc As Double
        Dim dblBill_SrvTax_Amt As Double
        Dim dblBill_SrvChrg_Perc As Double
        Dim dblBill_SrvChrg_Amt As Double
        Dim dblPackAmt As Double
        Dim dblFreight_Amt As Double
        Dim dblRound As Double
        Dim dblTotal_Qty As Double

        ' Counts every non-void detail row, including rows with zero quantity. It suppresses the
        ' dotted separator above the first row and is printed as the "Items" count in the quantity
        ' box.
        Dim intPrint_Serial_No_Order As Integer
        Dim intItemFontSize As Integer

        Dim strFontName As String = "Arial Narrow"
        Dim intFontSize As Integer = 10
        Dim intFontStyle As FontStyle

        Dim rect_item As Rectangle = Nothing
        Dim rect_mtrx_Qty As Rectangle = Nothing
        Dim rect_Qty As Rectangle = Nothing
        Dim rect_MRP_Value As Rectangle = Nothing
        Dim rect_DescRate As Rectangle = Nothing
        Dim rect_Qty1 As Rectangle = Nothing
        Dim rect_Amt As Rectangle = Nothing
        Dim rect_DescMRPRateQtyAmt As Rectangle = Nothing

        ' StringAlignment.Near, Far and Center set the horizontal placement. LineAlignment Center
        ' centres the text vertically inside each row rectangle, so a taller row keeps its text in
        ' the middle.
        Dim sf_Left As New StringFormat
        Dim sf_Right As New StringFormat
        Dim sf_Center As New StringFormat
        Dim rectWork As Rectangle = New Rectangle
        ' This one pen is reused throughout, with its Color and DashStyle changed before each use.
        ' FillRectangle(clr.Brush, ...) paints in the pen's current colour, which is why every
        ' fill is preceded by setting clr.Color.
        Dim clr As Drawing.Pen = New System.Drawing.Pen(Color.Gray, 1.0F)
        Dim rect_bill_Hdr As Rectangle
        Dim rect_bill_Hdr1 As Rectangle
        Dim Rect_bill_Hdr2 As Rectangle
        Dim Rect_DiscCalc As Rectangle = New Rectangle
        Dim rect_TaxBox As Rectangle
        Dim Rect_Qty_Val As Rectangle

        sf_Left.Alignment = StringAlignment.Near
        sf_Left.LineAlignment = StringAlignment.Center

        sf_Right.Alignment = StringAlignment.Far
        sf_Right.LineAlignment = StringAlignment.Center

        sf_Center.Alignment = StringAlignment.Center
        sf_Center.LineAlignment = StringAlignment.Center

        Try

            ' The logo is drawn only when an image path is configured. Image.FromFile raises an
            ' exception for a missing or unreadable file, and the Catch at the end of the method
            ' turns that into an error message, which ends drawing for this page.
            If Sales_Print_Ini.Image <> String.Empty Then

                Dim oImage As Image = Image.FromFile(Sales_Print_Ini.Image)

                ' A zero width stretches the logo from Image_Left to the right edge, and a zero
                ' height becomes 50. For example, Image_Left 40 with a width of 280 gives a 240 by
                ' 50 box when both sizes are 0.
                rectWork = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, intwidth - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))

                e.Graphics.DrawImage(oImage, rectWork)
                oImage.Dispose()

            End If

            strtmp = ""
            ' The company title is drawn at the top of the page, in a row 15 high, underlined and
            ' centred. Its position is fixed and is not read from the INI settings, unlike the
            ' name, tag line and address below.
            If Trim(Prop_CompTitle) <> String.Empty Then

                strtmp = Prop_CompTitle
                Dim font_cmptitile As New Font(strFontName, intFontSize, FontStyle.Underline)
                rectWork = New Rectangle(0, 0, intwidth, intHeight)
                e.Graphics.DrawString(strtmp, font_cmptitile, Brushes.Black, rectWork, sf_Center)

            End If

            strtmp = ""
            strtmp = Prop_CompName

            ' A CompName_Top of -999 blanks the company name, but the empty string is still drawn
            ' at the configured rectangle, so no other element moves.
            If Sales_Print_Ini.CompName_Top = -999 Then
                strtmp = ""
            End If

            ' The company name is bold unless CompName_Font_Bold is exactly 0. Any other value,
            ' including an unset one that is not zero, keeps it bold.
            Dim font_company As New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                font_company = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If
            ' A zero width is replaced by the space from CompName_Left to the right edge. The
            ' value is written back into Sales_Print_Ini, so later pages keep the computed width
            ' even if the margin changes.
            If Sales_Print_Ini.CompName_Width = 0 Then
                Sales_Print_Ini.CompName_Width = intwidth - Sales_Print_Ini.CompName_Left
            End If

            rectWork = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first character of the alignment setting counts, in any letter case. "Left"
            ' or "l" aligns left, "R..." aligns right, and anything else, including an empty
            ' setting, centres the text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strtmp, font_company, Brushes.Black, rectWork, sf_Left)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strtmp, font_company, Brushes.Black, rectWork, sf_Right)
            Else
                e.Graphics.DrawString(strtmp, font_company, Brushes.Black, rectWork, sf_Center)
            End If

            ' The tag line is drawn only when Prop_CompTagLine is not blank. It follows the same
            ' rules as the company name: a Top of -999 draws it empty, a bold flag of 0 makes it
            ' regular, and a zero width is written back as a default.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                strtmp = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then
                    strtmp = ""
                End If

                Dim font_tagline As New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then
                    font_tagline = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                End If
                If Sales_Print_Ini.CompTagLine_Width = 0 Then
                    Sales_Print_Ini.CompTagLine_Width = intwidth - Sales_Print_Ini.CompTagLine_Left
                End If

                rectWork = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, Sales_Print_Ini.CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)

                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(strtmp, font_tagline, Brushes.Black, rectWork, sf_Left)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(strtmp, font_tagline, Brushes.Black, rectWork, sf_Right)
                Else
                    e.Graphics.DrawString(strtmp, font_tagline, Brushes.Black, rectWork, sf_Center)
                End If
            End If

            ' The first address line follows the same font, width and alignment rules. It has no
            ' -999 check, so it is always drawn at the configured position.
            Dim font_address_1 As New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then
                font_address_1 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            End If
            strtmp = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then
                Sales_Print_Ini.CompAddr1_Width = intwidth - Sales_Print_Ini.CompAddr1_Left
            End If

            rectWork = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)

            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strtmp, font_address_1, Brushes.Black, rectWork, sf_Left)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strtmp, font_address_1, Brushes.Black, rectWork, sf_Right)
            Else
                e.Graphics.DrawString(strtmp, font_address_1, Brushes.Black, rectWork, sf_Center)
            End If

            Dim font_address_2 As New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then
                font_address_2 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            End If
            ' Place, city and PIN are joined with single spaces after each is trimmed. A blank
            ' part leaves a doubled or trailing space, such as "Town  600001" when the city is
            ' empty.
            strtmp = Trim(Prop_CompPlace) & " " & Trim(Prop_CompCity) & " " & Trim(Prop_CompPin)
            If Sales_Print_Ini.CompAddr2_Width = 0 Then
                Sales_Print_Ini.CompAddr2_Width = intwidth - Sales_Print_Ini.CompAddr2_Left
            End If

            rectWork = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)

            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strtmp, font_address_2, Brushes.Black, rectWork, sf_Left)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strtmp, font_address_2, Brushes.Black, rectWork, sf_Right)
            Else
                e.Graphics.DrawString(strtmp, font_address_2, Brushes.Black, rectWork, sf_Center)
            End If

            '----------------------------------------------------
            intTotWidth = 0
            ' The cursor continues from the top of the second address rectangle, not its bottom.
            ' With CompAddr2_Top at 60, the GSTIN row is drawn at y 75 and the grey rule at y 90.
            intTotHeight = rectWork.Y
            Dim objFontTaxdtl As New Font(strFontName, intFontSize, FontStyle.Regular)

            ' The GSTIN text is blanked when the TIN is empty or when VAT details are turned off.
            ' The row is still reserved, so the rows below stay in the same place.
            strtmp = "GSTIN : " & Trim(Prop_CompTin)

            If Trim(Prop_CompTin) = "" Then
                strtmp = ""
            End If

            If Prop_Print_Vat_Details = False Then
                strtmp = ""
            End If

            intTotHeight = intTotHeight + intHeight
            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
            e.Graphics.DrawString(strtmp, objFontTaxdtl, Brushes.Black, rectWork, sf_Left)

            strtmp = "Ph " & Trim(Prop_CompPhone)
            If Trim(Prop_CompPhone) = "" Then
                strtmp = ""
            End If

            ' The phone number shares the GSTIN rectangle and is right-aligned, so both appear on
            ' one line at opposite edges.
            e.Graphics.DrawString(strtmp, objFontTaxdtl, Brushes.Black, rectWork, sf_Right)

            intTotHeight = intTotHeight + intHeight
            e.Graphics.DrawLine(Pens.Gray, intTotWidth, intTotHeight, intwidth, intTotHeight)

            ' The "DUPLICATE" banner adds one 15-high row only for reprints. Every later position
            ' shifts down by that amount.
            If Prop_Duplicate Then
                strtmp = "DUPLICATE"
                intTotHeight = intTotHeight + intHeight
                rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                e.Graphics.DrawString(strtmp, objFontTaxdtl, Brushes.Black, rectWork, sf_Center)
            End If

            ' The order type name is printed for any Bill_Order_Type other than 1. The numeric
            ' value is turned into a string and looked up with Dv_Order_Type.Find, which searches
            ' that view's sort column. When no row matches, the 14-point bold row stays empty but
            ' still takes its space.
            If Val(Dv_Head(0)("Bill_Order_Type").ToString) <> 1 Then
                strtmp = Val(Dv_Head(0)("Bill_Order_Type").ToString)
                index = Dv_Order_Type.Find(strtmp)
                strtmp = ""
                If index >= 0 Then
                    strtmp = Dv_Order_Type(index)("Order_Type_Name").ToString & ""
                End If

                Dim font_ot As New Font(strFontName, intFontSize + 4, FontStyle.Bold)
                intTotHeight = intTotHeight + intHeight
                rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                e.Graphics.DrawString(strtmp, font_ot, Brushes.Black, rectWork, sf_Center)

            End If

            ' From here the bill header boxes are 24 high.
            intHeight = 24

            Dim objFont As New Font(strFontName, intFontSize, FontStyle.Bold)
            intTotHeight = intTotHeight + intHeight
            ' The "BILL" box takes the left 35 percent of the width and is filled black with white
            ' text. It is drawn only when VAT details are printed, but the cursor advances whether
            ' or not it appears.
            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.35, intHeight)

            If Prop_Print_Vat_Details Then
                strtmp = "BILL"
                clr.DashStyle = Drawing2D.DashStyle.Solid
                clr.Color = Color.Black

                e.Graphics.FillRectangle(clr.Brush, rectWork)

                e.Graphics.DrawString(strtmp, objFont, Brushes.White, rectWork, sf_Center)
            End If

            strPrint = Trim(Dv_Head(0)("Bill_Ref_No").ToString)
            strtmp = strPrint.Trim

            Dim objFontTaxdtl1 As New Font(strFontName, intFontSize, FontStyle.Regular)

            ' The bill reference number box is on the right, outlined in grey. With a width of
            ' 280, it starts at 182 and is 98 wide.
            rectWork = New Rectangle(intwidth - intwidth * 0.35, intTotHeight, intwidth * 0.35, intHeight)
            clr.Color = Color.Gray
            e.Graphics.DrawRectangle(clr, rectWork)
            e.Graphics.DrawString(strtmp, objFontTaxdtl1, Brushes.Black, rectWork, sf_Center)

            strTemp = "Bill No"
            If Prop_Print_Vat_Details = False Then
                strTemp = ""
            End If

            ' The "Bill No" label sits in a box 30 percent wide just to the left of the reference
            ' box. With a width of 280 that box spans 98 to 182. The label is blanked when VAT
            ' details are off, but the reference number is still printed.
            rectWork = New Rectangle(rectWork.Left - intwidth * 0.3, intTotHeight, intwidth * 0.3, intHeight)
            e.Graphics.DrawString(strTemp, objFontTaxdtl, Brushes.Black, rectWork, sf_Right)

            ' A gap of 5 is left below the bill number row. The date and time row then uses label
            ' and value boxes of 21, 29, 22 and 28 percent. For 280 these round to 59, 81, 62 and
            ' 78, which fill the full width.
            intTotHeight = rectWork.Top + rectWork.Height + 5
            strTemp = "Date"
            ' The label cells are filled light grey and outlined in black. The value cells are
            ' outlined in grey, and each cell starts at the right edge of the one before it.
            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.21, intHeight)
            clr.Color = Color.LightGray

            e.Graphics.FillRectangle(clr.Brush, rectWork)
            clr.Color = Color.Black
            e.Graphics.DrawRectangle(clr, rectWork)

            e.Graphics.DrawString(strTemp, objFontTaxdtl, Brushes.Black, rectWork, sf_Left)

            strTemp = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            rectWork = New Rectangle(rectWork.Left + rectWork.Width, intTotHeight, intwidth * 0.29, intHeight)
            clr.Color = Color.Gray
            e.Graphics.DrawRectangle(clr, rectWork)
            e.Graphics.DrawString(strTemp, objFontTaxdtl, Brushes.Black, rectWork, sf_Left)

            strTemp = "Time"
            rectWork = New Rectangle(rectWork.Left + rectWork.Width, intTotHeight, intwidth * 0.22, intHeight)
            clr.Color = Color.LightGray

            e.Graphics.FillRectangle(clr.Brush, rectWork)
            clr.Color = Color.Black
            e.Graphics.DrawRectangle(clr, rectWork)

            e.Graphics.DrawString(strTemp, objFontTaxdtl, Brushes.Black, rectWork, sf_Left)

            ' "hh" with "tt" gives 12-hour time with AM or PM, for example "07:05:09 PM".
            strTemp = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            rectWork = New Rectangle(rectWork.Left + rectWork.Width, intTotHeight, intwidth * 0.28, intHeight)
            clr.Color = Color.Gray
            e.Graphics.DrawRectangle(clr, rectWork)
            e.Graphics.DrawString(strTemp, objFontTaxdtl, Brushes.Black, rectWork, sf_Left)

            ' The cashier row sits directly under the date row, with no gap, and repeats the same
            ' four-cell pattern.
            intTotHeight = rectWork.Top + rectWork.Height
            strTemp = "Cashier"
            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.21, intHeight)
            clr.Color = Color.LightGray

            e.Graphics.FillRectangle(clr.Brush, rectWork)
            clr.Color = Color.Black
            e.Graphics.DrawRectangle(clr, rectWork)

            e.Graphics.DrawString(strTemp, objFontTaxdtl, Brushes.Black, rectWork, sf_Left)

            ' The cashier shown is the Login_Id value at the moment of printing, not a field from
            ' the bill header. A reprint by another user therefore shows that user.
            strTemp = Login_Id

            rectWork = New Rectangle(rectWork.Left + rectWork.Width, intTotHeight, intwidth * 0.29, intHeight)
            clr.Color = Color.Gray
            e.Graphics.DrawRectangle(clr, rectWork)
            e.Graphics.DrawString(strTemp, objFontTaxdtl, Brushes.Black, rectWork, sf_Left)

            strTemp = "Counter"
            rectWork = New Rectangle(rectWork.Left + rectWork.Width, intTotHeight, intwidth * 0.22, intHeight)
            clr.Color = Color.LightGray

            e.Graphics.FillRectangle(clr.Brush, rectWork)
            clr.Color = Color.Black
            e.Graphics.DrawRectangle(clr, rectWork)

            e.Graphics.DrawString(strTemp, objFontTaxdtl, Brushes.Black, rectWork, sf_Left)

            strTemp = Trim(Dv_Head(0)("Ctr_Code").ToString)
            rectWork = New Rectangle(rectWork.Left + rectWork.Width, intTotHeight, intwidth * 0.28, intHeight)
            clr.Color = Color.Gray
            e.Graphics.DrawRectangle(clr, rectWork)
            e.Graphics.DrawString(strTemp, objFontTaxdtl, Brushes.Black, rectWork, sf_Left)

            ' A gap of 10 is left before the column heading band. The band is filled light grey
            ' across the full width and is 24 high.
            intTotHeight = rectWork.Top + rectWork.Height + 10
            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
            clr.Color = Color.LightGray
            e.Graphics.FillRectangle(clr.Brush, rectWork)
            clr.Color = Color.Gray
            e.Graphics.DrawRectangle(clr, rectWork)

            Dim objFontDet As Font
            objFontDet = New Font(strFontName, intFontSize + 1, FontStyle.Bold)

            strDescription = "Description"

            ' The column split depends on the MRP and Rate print flags. Both on gives
            ' 43/14/14/12/17 percent; for a width of 280 that is Description 0–120, MRP 120–159,
            ' Rate 159–198, Qty 198–232 and Amt 232–280. Both off gives 60/20/20. Columns that are
            ' not used keep an empty rectangle.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.43, intHeight)
                rect_MRP_Value = New Rectangle(rect_DescMRPRateQtyAmt.Left + rect_DescMRPRateQtyAmt.Width, rect_DescMRPRateQtyAmt.Top, intwidth * 0.14, intHeight)
                rect_DescRate = New Rectangle(rect_MRP_Value.Left + rect_MRP_Value.Width, rect_MRP_Value.Top, intwidth * 0.14, intHeight)
                rect_Qty = New Rectangle(rect_DescRate.Left + rect_DescRate.Width, rect_DescRate.Top, intwidth * 0.12, intHeight)
                rect_Amt = New Rectangle(rect_Qty.Left + rect_Qty.Width, rect_Qty.Top, intwidth * 0.17, intHeight)

            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.6, intHeight)
                rect_Qty = New Rectangle(rect_DescMRPRateQtyAmt.Left + rect_DescMRPRateQtyAmt.Width, rect_DescMRPRateQtyAmt.Top, intwidth * 0.2, intHeight)
                rect_Amt = New Rectangle(rect_Qty.Left + rect_Qty.Width, rect_Qty.Top, intwidth * 0.2, intHeight)

            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.5, intHeight)
                rect_MRP_Value = New Rectangle(rect_DescMRPRateQtyAmt.Left + rect_DescMRPRateQtyAmt.Width, rect_DescMRPRateQtyAmt.Top, intwidth * 0.17, intHeight)
                rect_Qty = New Rectangle(rect_MRP_Value.Left + rect_MRP_Value.Width, rect_MRP_Value.Top, intwidth * 0.13, intHeight)
                rect_Amt = New Rectangle(rect_Qty.Left + rect_Qty.Width, rect_Qty.Top, intwidth * 0.2, intHeight)
            Else
                rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.5, intHeight)
                rect_DescRate = New Rectangle(rect_DescMRPRateQtyAmt.Left + rect_DescMRPRateQtyAmt.Width, rect_DescMRPRateQtyAmt.Top, intwidth * 0.17, intHeight)
                rect_Qty = New Rectangle(rect_DescRate.Left + rect_DescRate.Width, rect_DescRate.Top, intwidth * 0.13, intHeight)
                rect_Amt = New Rectangle(rect_Qty.Left + rect_Qty.Width, rect_Qty.Top, intwidth * 0.2, intHeight)
            End If

            ' When an INI column entry has its Print flag set to 1, its Left and Width replace the
            ' proportional layout for that column only. The heading row keeps the current y and
            ' the 24 height, and the item rows later apply the INI height as well.
            With Sales_Print_Ini
                If Val(.Print_Item_Desc(.Print)) = 1 Then
                    rect_DescMRPRateQtyAmt = New Rectangle(Val(.Print_Item_Desc(.Left)), intTotHeight, Val(.Print_Item_Desc(.Width)), intHeight)
                End If
                If Val(.Print_Item_Rate(.Print)) = 1 Then
                    rect_DescRate = New Rectangle(Val(.Print_Item_Rate(.Left)), intTotHeight, Val(.Print_Item_Rate(.Width)), intHeight)
                End If
                If Val(.Print_Item_MRP(.Print)) = 1 Then
                    rect_MRP_Value = New Rectangle(Val(.Print_Item_MRP(.Left)), intTotHeight, Val(.Print_Item_MRP(.Width)), intHeight)
                End If
                If Val(.Print_Item_Qty(.Print)) = 1 Then
                    rect_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), intTotHeight, Val(.Print_Item_Qty(.Width)), intHeight)
                End If
                If Val(.Print_Item_Amt(.Print)) = 1 Then
                    rect_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), intTotHeight, Val(.Print_Item_Amt(.Width)), intHeight)
                End If

            End With

            ' The Rate and MRP headings depend only on the config flags, not on the INI Print
            ' flags. An INI-positioned column therefore gets a heading only when its config flag
            ' is 1.
            e.Graphics.DrawString("Description", objFontDet, Brushes.Black, rect_DescMRPRateQtyAmt, sf_Left)
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                e.Graphics.DrawString("Rate", objFontDet, Brushes.Black, rect_DescRate, sf_Right)
            End If

            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", objFontDet, Brushes.Black, rect_MRP_Value, sf_Right)
            End If

            e.Graphics.DrawString("Qty", objFontDet, Brushes.Black, rect_Qty, sf_Right)

            e.Graphics.DrawString("Amt", objFontDet, Brushes.Black, rect_Amt, sf_Right)

            ' The item frame starts at the bottom of the heading row with zero height. Its height
            ' is set after the loop to reach the last drawn amount row, so the frame encloses
            ' every item, free, discount and subtotal row.
            Rect_DiscCalc = New Rectangle(rect_DescMRPRateQtyAmt.Left, rect_DescMRPRateQtyAmt.Top + rect_DescMRPRateQtyAmt.Height, intwidth, 0)

            intPrint_Serial_No_Order = 0

            ' Header totals are read as text through Val, so a DBNull or empty field, which
            ' becomes "", reads as 0. The adjustment lines below then skip themselves because
            ' their amount is zero.
            dblNetBillAmt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            dblBill_Net_Amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            dblTotItemDiscAmt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            dblBill_Cash_Disc1_Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            dblBill_Cash_Disc1_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            dblRedumdiscAmt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            dblBill_SrvTax_Perc = Val(Dv_Head(0)("Bill_SrvTax_Perc").ToString & "")
            dblBill_SrvTax_Amt = Val(Dv_Head(0)("Bill_SrvTax_Amt").ToString & "")
            dblBill_SrvChrg_Perc = Val(Dv_Head(0)("Bill_SrvChrg_Perc").ToString & "")
            dblBill_SrvChrg_Amt = Val(Dv_Head(0)("Bill_SrvChrg_Amt").ToString & "")
            dblPackAmt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            dblFreight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            dblVatAmt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            dblRound = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            dblTotal_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            Dim font_Data As New Font(strFontName, intFontSize, FontStyle.Regular)

            ' Item rows use the configured LineItemHeight. A zero value makes rows zero high
            ' unless the INI description column supplies its own height.
            intHeight = Sales_Print_Ini.LineItemHeight

            dblChrgAmt = dblBill_Cash_Disc1_Amt
            strPrint = strFontName
            intItemFontSize = 8
            PrintItem = False

            ' The five column fonts all start as the shared font_Data. Each is replaced only when
            ' its INI column is enabled, and the IsNot checks below dispose only a font this loop
            ' created, never the shared one.
            Dim font_item_Data As Font = font_Data
            Dim font_itemrate_Data As Font = font_Data
            Dim font_itemmrp_Data As Font = font_Data
            Dim font_itemqty_Data As Font = font_Data
            Dim font_itemamt_Data As Font = font_Data

            ' Each detail row is processed in view order. The order decides the printed sequence
            ' and, together with Int_Name, where group subtotals fall.
            For i = 0 To Dv_Dtl.Count - 1
                ' A row with any non-zero Bill_Void_Qty is skipped entirely. It adds nothing to
                ' the serial count, the GST sum or the group total.
                If Val(Dv_Dtl(i)("Bill_Void_Qty").ToString & "") = 0 Then
                    lngItemCode = Val(Dv_Dtl(i)("Bill_Item_Code").ToString & "")

                    strItemName = String.Empty

                    dblQty = Val(Dv_Dtl(i)("Bill_Qty").ToString & "")
                    dblFQty = Val(Dv_Dtl(i)("Bill_Free_Qty").ToString & "")

                    dblRate = Val(Dv_Dtl(i)("Bill_Selling").ToString & "")
                    dblMRP = Val(Dv_Dtl(i)("Bill_Mrp").ToString & "")
                    dblDiscPerc = Val(Dv_Dtl(i)("Bill_Item_Disc_Perc").ToString & "")
                    dblDiscAmt = Val(Dv_Dtl(i)("Bill_Item_Disc_Amt").ToString & "")
                    dblBasicAmt = Val(Dv_Dtl(i)("Bill_Basic_Amt").ToString & "")
                    dblNetAmt = Val(Dv_Dtl(i)("Bill_Net_Amt").ToString & "")
                    dblTaxAmt = Val(Dv_Dtl(i)("Bill_Vat_Amt").ToString & "")

                    ' The GST total is built from detail rows here, not from the header's
                    ' Bill_Vat_Amt. A line with formula id 4 still prints but adds no tax.
                    If Val(Dv_Dtl(i)("Bill_Formula_Id").ToString & "") <> 4 Then
                        dblFTaxAmt = dblFTaxAmt + Val(dblTaxAmt)
                    End If

                    ' Dv_Item.Find needs Dv_Item sorted by item code. An unknown code leaves the
                    ' name blank and the decimal places at 0.
                    index = Dv_Item.Find(lngItemCode)
                    intDecPlace = 0
                    strBasicAmt = String.Empty

                    If index >= 0 Then
                        intDecPlace = Val(Dv_Item(index)("item_decimal").ToString & "")
                        strItemName = Trim(Dv_Item(index)("Item_Short_Name").ToString & "").ToUpper
                        ' The regional short name is stored in strBasicAmt. It is used only when
                        ' the item's Item_ID is not "0", a regional font name is set in
                        ' Prop_Regional_Langauge, and a regional name exists; otherwise the
                        ' upper-cased short name is printed.
                        If Trim(Dv_Item(index)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(index)("item_lngShort_Name").ToString & "") <> "" Then
                            strBasicAmt = Trim(Dv_Item(index)("item_lngShort_Name").ToString & "")
                        End If
                    End If

                    ' The MRP shown is never below the selling rate. For example, an MRP of 40
                    ' with a rate of 45 prints 45 in the MRP column.
                    If dblMRP < dblRate Then
                        dblMRP = dblRate
                    End If

                    intPrint_Serial_No_Order = intPrint_Serial_No_Order + 1

                    ' Rows with neither a quantity nor a free quantity are counted but draw
                    ' nothing, so the cursor does not move for them.
                    If dblQty > 0 Or dblFQty > 0 Then
                        ' Each printed row starts at the bottom of the previous description
                        ' rectangle. That means the description column's height, whether
                        ' LineItemHeight or its INI height, sets the row spacing, and the extra
                        ' free and discount rows push later rows down.
                        intTotHeight = rect_DescMRPRateQtyAmt.Top + rect_DescMRPRateQtyAmt.Height

                        ' Int_Name grouping and its subtotals happen only when ChkOffline returns
                        ' False. Offline printing lists the items without subtotals.
                        If Mod_WebService.ChkOffline() = False Then
                            ' A subtotal row for the previous Int_Name group is drawn when this
                            ' line's group differs from the last printed line's group. dbGroup_Tot
                            ' is added to only at the end of the iteration, so the printed amount
                            ' covers the earlier lines and excludes the current one. The check is
                            ' skipped until a printed line has set itemdesc. Each group comes out
                            ' once only when Dv_Dtl is ordered by Int_Name; otherwise the same name
                            ' is subtotalled again at every change.
                            If itemdesc IsNot Nothing And Prop_Print_Inter_GroupSummary = True And itemdesc <> Dv_Dtl(i)("Int_Name").ToString & "" Then
                                ' The subtotal amount is formatted with Format_AmtWithPaise. The
                                ' amount rectangle below starts at the Qty column and spans the
                                ' Qty and Amt widths, so the figure lines up with the right edge
                                ' of the amount column.
                                strmtrx_qty = Format(dbGroup_Tot, Format_AmtWithPaise)

                                ' Subtotal rows are a fixed 15 high. The group name is
                                ' right-aligned inside the description width, so it sits just
                                ' before the numeric columns.
                                rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, rect_DescMRPRateQtyAmt.Width, 15)
                                rect_DescRate = New Rectangle(rect_DescRate.Left, rect_DescMRPRateQtyAmt.Top, rect_DescRate.Width, 15)

                                rect_Qty = New Rectangle(rect_Qty.Left, rect_DescRate.Top, rect_Qty.Width, 15)
                                rect_Amt = New Rectangle(rect_Qty.Left, rect_Qty.Top, rect_Qty.Width + rect_Amt.Width, 15)

                                strtmp = itemdesc
                                Draw_With_Temp_Font(e.Graphics, strtmp, New Font(font_item_Data.Name, font_item_Data.Size, FontStyle.Bold), Brushes.Black, rect_DescMRPRateQtyAmt, sf_Right)

                                Draw_With_Temp_Font(e.Graphics, strmtrx_qty, New Font(font_itemqty_Data.Name, font_itemqty_Data.Size, FontStyle.Bold), Brushes.Black, rect_Amt, sf_Right)

                                dbGroup_Tot = 0

                                intTotHeight = rect_DescMRPRateQtyAmt.Top + rect_DescMRPRateQtyAmt.Height

                            End If
                            ' This records the current line's group for the comparison on the next
                            ' printed line.
                            itemdesc = Dv_Dtl(i)("Int_Name").ToString & ""

                        End If

                        ' The quantity uses the item's decimal places. With item_decimal 2, a
                        ' quantity of 1.5 prints as "1.50"; with 0, the format "#0" prints 3 as
                        ' "3".
                        strmtrx_qty = Format(dblQty, IIf(intDecPlace = 0, "#0", "#0." & New String("0", intDecPlace)))

                        If intDecPlace > intDecimal Then
                            intDecimal = intDecPlace
                        End If

                        strAmount = LSet(Mid(strItemName, 1, intwidth - 22), intwidth - 22) & RSet(Format(dblRate, Format_AmtWithPaise), 7) & RSet(strmtrx_qty, 7) & RSet(Format(dblBasicAmt, Format_AmtWithPaise), 8)

                        ' A grey dotted rule separates consecutive rows. It is skipped only while
                        ' the serial counter is 1, so a zero-quantity first row can still produce
                        ' a rule above the first visible line.
                        If intPrint_Serial_No_Order > 1 Then
                            clr.Color = Color.Gray
                            clr.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(clr, intTotWidth, intTotHeight, intwidth, intTotHeight)
                        End If

                        ' The column rectangles are rebuilt at the new y on every row. The
                        ' subtotal and free-quantity rows above reshape them, so reusing the old
                        ' rectangles would misplace the columns.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.43, intHeight)
                            rect_MRP_Value = New Rectangle(rect_DescMRPRateQtyAmt.Left + rect_DescMRPRateQtyAmt.Width, rect_DescMRPRateQtyAmt.Top, intwidth * 0.14, intHeight)
                            rect_DescRate = New Rectangle(rect_MRP_Value.Left + rect_MRP_Value.Width, rect_MRP_Value.Top, intwidth * 0.14, intHeight)
                            rect_Qty = New Rectangle(rect_DescRate.Left + rect_DescRate.Width, rect_DescRate.Top, intwidth * 0.12, intHeight)
                            rect_Amt = New Rectangle(rect_Qty.Left + rect_Qty.Width, rect_Qty.Top, intwidth * 0.17, intHeight)

                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.6, intHeight)
                            rect_Qty = New Rectangle(rect_DescMRPRateQtyAmt.Left + rect_DescMRPRateQtyAmt.Width, rect_DescMRPRateQtyAmt.Top, intwidth * 0.2, intHeight)
                            rect_Amt = New Rectangle(rect_Qty.Left + rect_Qty.Width, rect_Qty.Top, intwidth * 0.2, intHeight)

                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.5, intHeight)
                            rect_MRP_Value = New Rectangle(rect_DescMRPRateQtyAmt.Left + rect_DescMRPRateQtyAmt.Width, rect_DescMRPRateQtyAmt.Top, intwidth * 0.17, intHeight)
                            rect_Qty = New Rectangle(rect_MRP_Value.Left + rect_MRP_Value.Width, rect_MRP_Value.Top, intwidth * 0.13, intHeight)
                            rect_Amt = New Rectangle(rect_Qty.Left + rect_Qty.Width, rect_Qty.Top, intwidth * 0.2, intHeight)
                        Else
                            rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.5, intHeight)
                            rect_DescRate = New Rectangle(rect_DescMRPRateQtyAmt.Left + rect_DescMRPRateQtyAmt.Width, rect_DescMRPRateQtyAmt.Top, intwidth * 0.17, intHeight)
                            rect_Qty = New Rectangle(rect_DescRate.Left + rect_DescRate.Width, rect_DescRate.Top, intwidth * 0.13, intHeight)
                            rect_Amt = New Rectangle(rect_Qty.Left + rect_Qty.Width, rect_Qty.Top, intwidth * 0.2, intHeight)
                        End If

                        ' INI-enabled columns take their Left, Width and Height from the INI
                        ' settings, along with their own font. The font name falls back to Arial
                        ' Narrow, a size of zero or less falls back to 8, and the font is bold
                        ' only when FontBold is not zero.
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                rect_DescMRPRateQtyAmt = New Rectangle(Val(.Print_Item_Desc(.Left)), intTotHeight, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))

                                strPrint = .Print_Item_Desc(.FontName)
                                If strPrint = String.Empty Then
                                    strPrint = strFontName
                                End If

                                intItemFontSize = Val(.Print_Item_Desc(.FontSize))
                                If intItemFontSize <= 0 Then
                                    intItemFontSize = 8
                                End If

                                PrintItem = (Val(.Print_Item_Desc(.FontBold)) <> 0)

                                intFontStyle = FontStyle.Regular
                                If PrintItem Then
                                    intFontStyle = FontStyle.Bold
                                End If
                                ' A font created for an earlier row is disposed before it is
                                ' replaced, so each row holds only one INI font per column.
                                If font_item_Data IsNot font_Data Then font_item_Data.Dispose()
                                font_item_Data = New Font(strPrint, intItemFontSize, intFontStyle)

                            End If

                            If Val(.Print_Item_Rate(.Print)) = 1 Then

                                rect_DescRate = New Rectangle(Val(.Print_Item_Rate(.Left)), intTotHeight, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                strPrint = .Print_Item_Rate(.FontName)

                                If strPrint = String.Empty Then
                                    strPrint = strFontName
                                End If

                                intItemFontSize = Val(.Print_Item_Rate(.FontSize))

                                If intItemFontSize <= 0 Then
                                    intItemFontSize = 8
                                End If

                                PrintItem = (Val(.Print_Item_Rate(.FontBold)) <> 0)

                                intFontStyle = FontStyle.Regular
                                If PrintItem Then
                                    intFontStyle = FontStyle.Bold
                                End If

                                If font_itemrate_Data IsNot font_Data Then font_itemrate_Data.Dispose()
                                font_itemrate_Data = New Font(strPrint, intItemFontSize, intFontStyle)
                            End If

                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                rect_MRP_Value = New Rectangle(Val(.Print_Item_MRP(.Left)), intTotHeight, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                strPrint = .Print_Item_MRP(.FontName)

                                If strPrint = String.Empty Then
                                    strPrint = strFontName
                                End If

                                intItemFontSize = Val(.Print_Item_MRP(.FontSize))

                                If intItemFontSize <= 0 Then
                                    intItemFontSize = 8
                                End If

                                PrintItem = (Val(.Print_Item_MRP(.FontBold)) <> 0)

                                intFontStyle = FontStyle.Regular
                                If PrintItem Then
                                    intFontStyle = FontStyle.Bold
                                End If

                                If font_itemmrp_Data IsNot font_Data Then font_itemmrp_Data.Dispose()
                                font_itemmrp_Data = New Font(strPrint, intItemFontSize, intFontStyle)

                            End If

                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                rect_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), intTotHeight, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                strPrint = .Print_Item_Qty(.FontName)

                                If strPrint = String.Empty Then
                                    strPrint = strFontName
                                End If

                                intItemFontSize = Val(.Print_Item_Qty(.FontSize))

                                If intItemFontSize <= 0 Then
                                    intItemFontSize = 8
                                End If

                                PrintItem = (Val(.Print_Item_Qty(.FontBold)) <> 0)

                                intFontStyle = FontStyle.Regular
                                If PrintItem Then
                                    intFontStyle = FontStyle.Bold
                                End If
                                If font_itemqty_Data IsNot font_Data Then font_itemqty_Data.Dispose()
                                font_itemqty_Data = New Font(strPrint, intItemFontSize, intFontStyle)
                            End If

                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                rect_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), intTotHeight, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                strPrint = .Print_Item_Amt(.FontName)

                                If strPrint = String.Empty Then
                                    strPrint = strFontName
                                End If

                                intItemFontSize = Val(.Print_Item_Amt(.FontSize))

                                If intItemFontSize <= 0 Then
                                    intItemFontSize = 8
                                End If

                                PrintItem = (Val(.Print_Item_Amt(.FontBold)) <> 0)

                                intFontStyle = FontStyle.Regular
                                If PrintItem Then
                                    intFontStyle = FontStyle.Bold
                                End If

                                If font_itemamt_Data IsNot font_Data Then font_itemamt_Data.Dispose()
                                font_itemamt_Data = New Font(strPrint, intItemFontSize, intFontStyle)
                            End If

                        End With

                        ' A sold line prints its name, rate and MRP when enabled, the quantity and
                        ' the basic amount, in the regular column fonts.
                        If dblQty > 0 Then

                            If strBasicAmt <> "" Then
                                ' The regional name is drawn in a font named by
                                ' Prop_Regional_Langauge, at Language_Font_Size, using font_Data's
                                ' style.
                                Draw_With_Temp_Font(e.Graphics, strBasicAmt, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, font_Data.Style), Brushes.Black, rect_DescMRPRateQtyAmt, sf_Left)
                            Else
                                e.Graphics.DrawString(strItemName, font_item_Data, Brushes.Black, rect_DescMRPRateQtyAmt, sf_Left)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                                e.Graphics.DrawString(Format(dblRate, Format_AmtWithPaise), font_itemrate_Data, Brushes.Black, rect_DescRate, sf_Right)
                            End If

                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                                e.Graphics.DrawString(Format(dblMRP, Format_AmtWithPaise), font_itemmrp_Data, Brushes.Black, rect_MRP_Value, sf_Right)
                            End If

                            e.Graphics.DrawString(strmtrx_qty, font_itemqty_Data, Brushes.Black, rect_Qty, sf_Right)
                            e.Graphics.DrawString(Format(dblBasicAmt, Format_AmtWithPaise), font_itemamt_Data, Brushes.Black, rect_Amt, sf_Right)
                            dblChrgAmt = dblChrgAmt + ((dblMRP - dblRate) * dblQty)
                        ElseIf dblFQty > 0 And dblQty = 0 Then
                            strmtrx_qty = Format(dblFQty, IIf(intDecPlace = 0, "#0", "#0." & New String("0", intDecPlace)))

                            If strBasicAmt <> "" Then
                                Draw_With_Temp_Font(e.Graphics, strBasicAmt, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, rect_DescMRPRateQtyAmt, sf_Left)
                            Else
                                Draw_With_Temp_Font(e.Graphics, strItemName, New Font(font_item_Data.Name, font_item_Data.Size, FontStyle.Bold), Brushes.Black, rect_DescMRPRateQtyAmt, sf_Left)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(dblRate, Format_AmtWithPaise), New Font(font_itemrate_Data.Name, font_itemrate_Data.Size, FontStyle.Bold), Brushes.Black, rect_DescRate, sf_Right)
                            End If

                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(dblMRP, Format_AmtWithPaise), New Font(font_itemmrp_Data.Name, font_itemmrp_Data.Size, FontStyle.Bold), Brushes.Black, rect_MRP_Value, sf_Right)
                            End If

                            Draw_With_Temp_Font(e.Graphics, strmtrx_qty, New Font(font_itemqty_Data.Name, font_itemqty_Data.Size, FontStyle.Bold), Brushes.Black, rect_Qty, sf_Right)
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(font_itemamt_Data.Name, font_itemamt_Data.Size + 1, FontStyle.Bold), Brushes.Black, rect_Amt, sf_Right)
                        End If

                        ' A line with both a sold and a free quantity gets an extra 15-high row.
                        ' "Free Qty" is on the left and the free quantity is in the Qty column,
                        ' both one point larger and bold.
                        If (dblFQty > 0 And dblQty > 0) Then
                            strtmp = Format(dblFQty, IIf(intDecPlace = 0, "#0", "#0." & New String("0", intDecPlace)))
                            intTotHeight = rect_DescMRPRateQtyAmt.Top + rect_DescMRPRateQtyAmt.Height

                            ' The label's width is cut to the left edge of the Qty column, so
                            ' "Free Qty" cannot run into the quantity.
                            rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, rect_Qty.Left, 15)
                            rect_DescRate = New Rectangle(rect_DescRate.Left, rect_DescMRPRateQtyAmt.Top, rect_DescRate.Width, 15)

                            rect_Qty = New Rectangle(rect_Qty.Left, rect_DescRate.Top, rect_Qty.Width, 15)
                            rect_Amt = New Rectangle(rect_Amt.Left, rect_Qty.Top, rect_Amt.Width, 15)

                            strItemName = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, strItemName, New Font(font_item_Data.Name, font_item_Data.Size + 1, FontStyle.Bold), Brushes.Black, rect_DescMRPRateQtyAmt, sf_Left)
                            Draw_With_Temp_Font(e.Graphics, strtmp, New Font(font_itemqty_Data.Name, font_itemqty_Data.Size + 1, FontStyle.Bold), Brushes.Black, rect_Qty, sf_Right)

                        End If

                        ' Item discounts are printed only when Print_ItemDiscount is set. The
                        ' label width stops at the Amt column, and the discount amount is
                        ' right-aligned in it.
                        If dblDiscAmt <> 0 Then

                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                intTotHeight = rect_DescMRPRateQtyAmt.Top + rect_DescMRPRateQtyAmt.Height

                                rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, rect_Amt.Left, 15)
                                rect_DescRate = New Rectangle(rect_DescRate.Left, rect_DescMRPRateQtyAmt.Top, rect_DescRate.Width, 15)
                                rect_Qty = New Rectangle(rect_Qty.Left, rect_DescRate.Top, rect_Qty.Width, 15)
                                rect_Amt = New Rectangle(rect_Amt.Left, rect_Qty.Top, rect_Amt.Width, 15)

                                strItemName = "Discount"
                                If dblDiscPerc <> 0 Then
                                    ' A percentage is appended when one is stored. For example,
                                    ' 12.5 gives "Discount 12.50 %"; an amount-only discount
                                    ' prints just "Discount".
                                    strItemName = strItemName & " " & Format(dblDiscPerc, "#0.00") & " %"
                                End If
                                e.Graphics.DrawString(strItemName, font_item_Data, Brushes.Black, rect_DescMRPRateQtyAmt, sf_Left)
                                e.Graphics.DrawString(Format(dblDiscAmt, Format_AmtWithPaise), font_itemamt_Data, Brushes.Black, rect_Amt, sf_Right)
                            End If

                            dblChrgAmt = dblChrgAmt + dblDiscAmt

                        End If

                    End If

                    dblGross = dblGross + dblBasicAmt

                    dblTotAmt = dblTotAmt + dblDiscAmt + dblItemAmt

                    ' Every non-void row's basic amount joins its group total, including a row
                    ' with no quantity. The total is added after any subtotal check for this row,
                    ' so the row counts toward its own group.
                    dbGroup_Tot = dbGroup_Tot + dblBasicAmt
                End If

            Next

            ' The last group never meets a change of Int_Name inside the loop, so its subtotal is
            ' drawn here under the same online and summary conditions.
            If Mod_WebService.ChkOffline() = False Then

                ' In Visual Basic string comparison Nothing equals "", so no final subtotal is
                ' drawn when no line set itemdesc.
                If Prop_Print_Inter_GroupSummary = True And itemdesc <> "" Then

                    intTotHeight = rect_DescMRPRateQtyAmt.Top + rect_DescMRPRateQtyAmt.Height

                    strmtrx_qty = Format(dbGroup_Tot, Format_AmtWithPaise)

                    rect_DescMRPRateQtyAmt = New Rectangle(intTotWidth, intTotHeight, rect_DescMRPRateQtyAmt.Width, 15)
                    rect_DescRate = New Rectangle(rect_DescRate.Left, rect_DescMRPRateQtyAmt.Top, rect_DescRate.Width, 15)

                    rect_Qty = New Rectangle(rect_Qty.Left, rect_DescRate.Top, rect_Qty.Width, 15)
                    rect_Amt = New Rectangle(rect_Qty.Left, rect_Qty.Top, rect_Qty.Width + rect_Amt.Width, 15)

                    strtmp = itemdesc
                    e.Graphics.DrawString(strtmp, New Font(font_item_Data.Name, font_item_Data.Size, FontStyle.Bold), Brushes.Black, rect_DescMRPRateQtyAmt, sf_Right)

                    e.Graphics.DrawString(strmtrx_qty, New Font(font_itemqty_Data.Name, font_itemqty_Data.Size, FontStyle.Bold), Brushes.Black, rect_Amt, sf_Right)

                    dbGroup_Tot = 0
                End If
            End If

            ' The frame's height becomes the distance from the heading's bottom to the bottom of
            ' the last amount rectangle. A grey border is then drawn around the whole item block.
            Rect_DiscCalc = New Rectangle(Rect_DiscCalc.Left, Rect_DiscCalc.Top, Rect_DiscCalc.Width, rect_Amt.Top + rect_Amt.Height - Rect_DiscCalc.Top)
            e.Graphics.DrawRectangle(Pens.Gray, Rect_DiscCalc)

            ' The totals area starts 3 below the frame and uses 18-high rows.
            intTotHeight = Rect_DiscCalc.Top + Rect_DiscCalc.Height + 3
            intHeight = 18

            rect_bill_Hdr = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)

            ' The footer note keeps "#Incl Gst" only when VAT details are printed and no separate
            ' GST line will be added. If either condition fails it is just "E & O.E.".
            strTemp = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then
                strTemp = "E & O.E."
            End If
            If Val(dblFTaxAmt) <> 0 Then
                strTemp = "E & O.E."
            End If
            e.Graphics.DrawString(strTemp, objFontTaxdtl1, Brushes.Black, rect_bill_Hdr, sf_Left)

            ' The totals amount box is the last amount column widened 35 to the left. Each label
            ' box is 120 wide and ends where the amount box begins.
            rect_bill_Hdr1 = New Rectangle(rect_Amt.Left - 35, intTotHeight, rect_Amt.Width + 35, intHeight)

            strTemp = RSet(Format(dblNetBillAmt, Format_AmtWithPaise), 12)

            Dim objFont_Bill As Font
            objFont_Bill = New Font(strFontName, intFontSize, FontStyle.Bold)

            ' The gross "Total" line appears only when the net amount differs from the basic
            ' amount. A bill with no discounts, tax or charges goes straight to the net total box.
            If Val(dblBill_Net_Amt) <> Val(dblNetBillAmt) Then
                e.Graphics.DrawString(strTemp, objFont_Bill, Brushes.Black, rect_bill_Hdr1, sf_Right)
            End If

            Rect_bill_Hdr2 = New Rectangle(rect_bill_Hdr1.Left - 120, intTotHeight, 120, intHeight)

            Dim objFont_billdet As Font
            objFont_billdet = New Font(strFontName, intFontSize, FontStyle.Regular)

            strTemp = "Total : "
            If Val(dblBill_Net_Amt) <> Val(dblNetBillAmt) Then
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, Rect_bill_Hdr2, sf_Right)
            End If

            ' Each non-zero adjustment adds one row in a fixed order: item discount, cash
            ' discount, loyalty redemption, GST, service tax, service charge, packing, freight and
            ' round-off. Zero amounts take no space.
            If dblTotItemDiscAmt <> 0 Then
                intTotHeight = intTotHeight + intHeight

                rect_bill_Hdr1 = New Rectangle(rect_bill_Hdr1.Left, intTotHeight, rect_bill_Hdr1.Width, intHeight)

                ' "#####.00" has no leading zero digit, so 0.5 prints as ".50" and 1234.5 as
                ' "1234.50". RSet pads the text on the left to 10 characters.
                strTemp = RSet(Format(dblTotItemDiscAmt, "#####.00"), 10)
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, rect_bill_Hdr1, sf_Right)

                Rect_bill_Hdr2 = New Rectangle(rect_bill_Hdr1.Left - 120, intTotHeight, 120, intHeight)

                strTemp = "(-) Item Dis :"
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, Rect_bill_Hdr2, sf_Right)

            End If
            If dblBill_Cash_Disc1_Amt <> 0 Then
                intTotHeight = intTotHeight + intHeight
                rect_bill_Hdr1 = New Rectangle(rect_bill_Hdr1.Left, intTotHeight, rect_bill_Hdr1.Width, intHeight)
                strTemp = RSet(Format(dblBill_Cash_Disc1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, rect_bill_Hdr1, sf_Right)

                Rect_bill_Hdr2 = New Rectangle(rect_bill_Hdr1.Left - 120, intTotHeight, 120, intHeight)

                strTemp = "(-) Cash Dis :"
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, Rect_bill_Hdr2, sf_Right)

            End If
            If dblRedumdiscAmt <> 0 Then
                intTotHeight = intTotHeight + intHeight
                rect_bill_Hdr1 = New Rectangle(rect_bill_Hdr1.Left, intTotHeight, rect_bill_Hdr1.Width, intHeight)
                strTemp = RSet(Format(dblRedumdiscAmt, "#####.00"), 10)
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, rect_bill_Hdr1, sf_Right)

                Rect_bill_Hdr2 = New Rectangle(rect_bill_Hdr1.Left - 120, intTotHeight, 120, intHeight)
                strTemp = "(-) Loya Dis :"
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, Rect_bill_Hdr2, sf_Right)

            End If

            ' The amount shown is the GST summed from the detail rows in the loop, not the
            ' header's Bill_Vat_Amt.
            If Val(dblFTaxAmt) <> 0 Then
                intTotHeight = intTotHeight + intHeight

                rect_bill_Hdr1 = New Rectangle(rect_bill_Hdr1.Left, intTotHeight, rect_bill_Hdr1.Width, intHeight)

                strTemp = RSet(Format(dblFTaxAmt, "#####.00"), 10)
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, rect_bill_Hdr1, sf_Right)

                Rect_bill_Hdr2 = New Rectangle(rect_bill_Hdr1.Left - 120, intTotHeight, 120, intHeight)

                strTemp = "(+) GST :"
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, Rect_bill_Hdr2, sf_Right)

            End If

            If dblBill_SrvTax_Amt <> 0 Then

                intTotHeight = intTotHeight + intHeight
                rect_bill_Hdr1 = New Rectangle(rect_bill_Hdr1.Left, intTotHeight, rect_bill_Hdr1.Width, intHeight)
                strTemp = RSet(Format(dblBill_SrvTax_Amt, "#####.00"), 10)
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, rect_bill_Hdr1, sf_Right)

                Rect_bill_Hdr2 = New Rectangle(rect_bill_Hdr1.Left - 120, intTotHeight, 120, intHeight)

                ' The rate is shown with two decimals. For example, 5 gives "(+) S.Tax 5.00% :".
                strTemp = "(+) S.Tax " & Format(Val(dblBill_SrvTax_Perc), "#0.00") & "% :"
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, Rect_bill_Hdr2, sf_Right)

            End If
            If dblBill_SrvChrg_Amt <> 0 Then

                intTotHeight = intTotHeight + intHeight
                rect_bill_Hdr1 = New Rectangle(rect_bill_Hdr1.Left, intTotHeight, rect_bill_Hdr1.Width, intHeight)
                strTemp = RSet(Format(dblBill_SrvChrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, rect_bill_Hdr1, sf_Right)

                Rect_bill_Hdr2 = New Rectangle(rect_bill_Hdr1.Left - 120, intTotHeight, 120, intHeight)

                strTemp = "(+) S.Chrg " & Format(Val(dblBill_SrvChrg_Perc), "#0.00") & "% :"
                ' For delivery and takeaway bills the service charge line is labelled as a packing
                ' charge. The amount still comes from Bill_SrvChrg_Amt.
                If Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Delivery Or Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Takeaway Then
                    strTemp = "(+) Packing Chrg :"

                End If

                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, Rect_bill_Hdr2, sf_Right)

            End If

            If dblPackAmt <> 0 Then

                intTotHeight = intTotHeight + intHeight
                rect_bill_Hdr1 = New Rectangle(rect_bill_Hdr1.Left, intTotHeight, rect_bill_Hdr1.Width, intHeight)
                strTemp = RSet(Format(dblPackAmt, "#####.00"), 10)
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, rect_bill_Hdr1, sf_Right)

                Rect_bill_Hdr2 = New Rectangle(rect_bill_Hdr1.Left - 120, intTotHeight, 120, intHeight)

                strTemp = "(+) Packing Amt  :"
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, Rect_bill_Hdr2, sf_Right)

            End If

            If dblFreight_Amt <> 0 Then

                intTotHeight = intTotHeight + intHeight
                rect_bill_Hdr1 = New Rectangle(rect_bill_Hdr1.Left, intTotHeight, rect_bill_Hdr1.Width, intHeight)
                strTemp = RSet(Format(dblFreight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, rect_bill_Hdr1, sf_Right)

                Rect_bill_Hdr2 = New Rectangle(rect_bill_Hdr1.Left - 120, intTotHeight, 120, intHeight)

                strTemp = "(+) Freight Amt  :"
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, Rect_bill_Hdr2, sf_Right)

            End If

            If dblRound <> 0 Then

                intTotHeight = intTotHeight + intHeight
                rect_bill_Hdr1 = New Rectangle(rect_bill_Hdr1.Left, intTotHeight, rect_bill_Hdr1.Width, intHeight)
                strTemp = RSet(Format(dblRound, "#####.00"), 10)
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, rect_bill_Hdr1, sf_Right)

                Rect_bill_Hdr2 = New Rectangle(rect_bill_Hdr1.Left - 120, intTotHeight, 120, intHeight)

                strTemp = "Round Off:"
                e.Graphics.DrawString(strTemp, objFont_billdet, Brushes.Black, Rect_bill_Hdr2, sf_Right)

            End If

            intTotHeight = intTotHeight + intHeight

            Dim objFontBill As Font

            ' The quantity and item count box takes the left 40 percent and two rows. It is drawn
            ' only when Print_Tot_Qty is set and the total quantity is not zero, so the inner
            ' Print_Tot_Qty checks always pass here.
            If Sales_Print_Ini.Print_Tot_Qty = True And Not dblTotal_Qty = 0 Then

                rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.4, intHeight * 2)

                clr.Color = Color.Gray
                clr.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(clr, rectWork)
                ' The total quantity uses intDecimal, the largest decimal count found in the loop.
                ' If one item showed 0.250, a total of 3.25 prints as "3.250".
                strmtrx_qty = Format(dblTotal_Qty, IIf(intDecimal = 0, "#0", "#0." & New String("0", intDecimal)))

                strTemp = "Qty : "
                rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.4 * 0.6, intHeight)

                If Sales_Print_Ini.Print_Tot_Qty = True Then
                    e.Graphics.DrawString(strTemp, objFontTaxdtl1, Brushes.Black, rectWork, sf_Left)
                End If

                strTemp = strmtrx_qty

                rectWork = New Rectangle(rectWork.Left + rectWork.Width, intTotHeight, intwidth * 0.4 * 0.4, intHeight)

                objFontBill = New Font(strFontName, intFontSize + 2, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then
                    e.Graphics.DrawString(strTemp, objFontBill, Brushes.Black, rectWork, sf_Left)
                End If

                strTemp = "Items : "
                rectWork = New Rectangle(intTotWidth, rectWork.Top + rectWork.Height, intwidth * 0.4 * 0.6, intHeight)
                e.Graphics.DrawString(strTemp, objFontTaxdtl1, Brushes.Black, rectWork, sf_Left)

                ' The item count is the serial counter, which includes every non-void row, even
                ' rows with no quantity.
                strTemp = CStr(intPrint_Serial_No_Order)

                rectWork = New Rectangle(rectWork.Left + rectWork.Width, rectWork.Top, intwidth * 0.4 * 0.4, intHeight)
                e.Graphics.DrawString(strTemp, objFontBill, Brushes.Black, rectWork, sf_Left)

            End If

            ' The net total box takes the right 60 percent, less a 5 gap, and is two rows high.
            ' For a width of 280 it spans x 117 to 280. It shares its y with the quantity box, so
            ' the two sit side by side.
            rectWork = New Rectangle(intwidth - (intwidth * 0.6) + 5, intTotHeight, (intwidth * 0.6) - 5, intHeight * 2)

            clr.Color = Color.Gray
            clr.DashStyle = Drawing2D.DashStyle.Solid

            ' The default total font is Arial Narrow 14 bold. An INI override sets the name and
            ' size, with zero or less giving 12. The style is bold only when FontBold is
            ' non-zero.
            objFontBill = New Font(strFontName, intFontSize + 4, FontStyle.Bold)
            With Sales_Print_Ini
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    strPrint = .Print_Bill_Net_Amt(.FontName)
                    If strPrint = String.Empty Then
                        strPrint = strFontName
                    End If

                    intItemFontSize = Val(.Print_Bill_Net_Amt(.FontSize))
                    If intItemFontSize <= 0 Then
                        intItemFontSize = 12
                    End If

                    PrintItem = (Val(.Print_Bill_Net_Amt(.FontBold)) <> 0)

                    intFontStyle = FontStyle.Regular
                    If PrintItem Then
                        intFontStyle = FontStyle.Bold
                    End If

                    objFontBill = New Font(strPrint, intItemFontSize, intFontStyle)
                End If

            End With

            ' The border around the net total box is drawn only when Print_Tot_Qty is set. Without
            ' it the total is printed unboxed.
            If Sales_Print_Ini.Print_Tot_Qty = True Then
                e.Graphics.DrawRectangle(clr, rectWork)
            End If

            ' The net amount is left-padded to 12 characters before the label is added. The
            ' right-aligned text therefore keeps a steady width across bills.
            strTemp = "Total : " & RSet(Format(dblBill_Net_Amt, Format_AmtWithPaise), 12)

            e.Graphics.DrawString(strTemp, objFontBill, Brushes.Black, rectWork, sf_Right)
            '---------------------------------------
            intTotHeight = rectWork.Top + rectWork.Height + 5

            Dim decTotPayTender_amt As Double
            Dim decTotPayTender_bal As Double

            ' The tender section uses a 10-point bold font. A single payment row prints no
            ' per-tender line, and only the tender and return pair can appear.
            If Sales_Print_Ini.Print_Tender_Dtl = True Then

                decTotPayTender_amt = 0
                decTotPayTender_bal = 0

                objFontBill = New Font(strFontName, 10, FontStyle.Bold)
                If Dv_Paym.Count > 0 Then

                    rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                    ' With more than one payment, a grey "Payment Details" heading is drawn,
                    ' followed by one line per payment.
                    If Dv_Paym.Count > 1 Then
                        clr.Color = Color.LightGray

                        e.Graphics.FillRectangle(clr.Brush, rectWork)
                        clr.Color = Color.Gray
                        e.Graphics.DrawRectangle(clr, rectWork)

                        e.Graphics.DrawString("Payment Details", objFontBill, Brushes.Black, rectWork, sf_Left)
                        intTotHeight = rectWork.Top + rectWork.Height
                    End If

                    For index = 0 To Dv_Paym.Count - 1

                        If Dv_Paym.Count > 1 Then
                            ' Bill_Paym_TenderCode is searched in Dv_Tender by that view's sort key. A
                            ' missing code makes Find return -1 and leaves the tender name blank.
                            j = Dv_Tender.Find(Dv_Paym(index)("Bill_Paym_TenderCode").ToString)

                            rect_item = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.4, intHeight)
                            strTemp = ""
                            ' The tender description is cut or padded to 13 characters and
                            ' followed by a colon, so the amounts line up. For example, "Card"
                            ' becomes "Card" plus nine spaces and ":".
                            If j >= 0 Then strTemp = LSet(Mid(Dv_Tender(j)("Description").ToString, 1, 13), 13) & ":"
                            e.Graphics.DrawString(strTemp, objFontBill, Brushes.Black, rect_item, sf_Left)

                            rect_TaxBox = New Rectangle(rect_item.Left + rect_item.Width, rect_item.Top, intwidth * 0.3, intHeight)
                            strPrint = RSet(Format(Val(Dv_Paym(index)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                            e.Graphics.DrawString(strPrint, objFontBill, Brushes.Black, rect_TaxBox, sf_Left)

                            intTotHeight = rect_item.Top + rect_item.Height

                        End If

                        ' Only payments with tender type 1 add to the tendered and balance totals.
                        ' Other tender types print their line but never produce the Tender and
                        ' Return figures.
                        If Val(Dv_Paym(index)("Bill_Paym_TenderType").ToString) = 1 Then

                            If Val(Dv_Paym(index)("Bill_Paym_Tender").ToString) <> 0 Then
                                decTotPayTender_amt = Val(decTotPayTender_amt) + Val(Dv_Paym(index)("Bill_Paym_Tender").ToString)

                            End If

                            If Val(Dv_Paym(index)("Bill_Paym_Balance").ToString) <> 0 Then
                                decTotPayTender_bal = Val(decTotPayTender_bal) + Val(Dv_Paym(index)("Bill_Paym_Balance").ToString)

                            End If
                        End If

                    Next

                    Rect_DiscCalc = New Rectangle(rectWork.Left, rectWork.Top + rectWork.Height, intwidth, intTotHeight - intHeight - rectWork.Top)
                    e.Graphics.DrawRectangle(Pens.Gray, Rect_DiscCalc)

                    ' The Tender and Return lines appear only when the summed balance is not zero.
                    ' Each amount is right-aligned in the rightmost 30 percent, and its label sits
                    ' in a 100-wide box to the left; for a width of 280 the amount box starts at
                    ' 196.
                    If Val(decTotPayTender_bal) <> 0 Then
                        rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                        Rect_Qty_Val = New Rectangle(intwidth - (intwidth * 0.3), intTotHeight, intwidth * 0.3, intHeight)

                        strTemp = RSet(Format(decTotPayTender_amt, Format_AmtWithPaise), 10)

                        e.Graphics.DrawString(strTemp, objFontBill, Brushes.Black, Rect_Qty_Val, sf_Right)

                        Rect_bill_Hdr2 = New Rectangle(Rect_Qty_Val.Left - 100, Rect_Qty_Val.Top, 100, intHeight)
                        strTemp = "Tender :"
                        e.Graphics.DrawString(strTemp, objFontBill, Brushes.Black, Rect_bill_Hdr2, sf_Right)

                        intTotHeight = intTotHeight + intHeight

                        rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                        Rect_Qty_Val = New Rectangle(intwidth - (intwidth * 0.3), intTotHeight, intwidth * 0.3, intHeight)

                        strTemp = RSet(Format(decTotPayTender_bal, Format_AmtWithPaise), 10)

                        e.Graphics.DrawString(strTemp, objFontBill, Brushes.Black, Rect_Qty_Val, sf_Right)

                        Rect_bill_Hdr2 = New Rectangle(Rect_Qty_Val.Left - 100, Rect_Qty_Val.Top, 100, intHeight)
                        strTemp = "Return :"
                        e.Graphics.DrawString(strTemp, objFontBill, Brushes.Black, Rect_bill_Hdr2, sf_Right)

                        intTotHeight = Rect_Qty_Val.Top + Rect_Qty_Val.Height

                    End If

                    ' A second grey frame wraps the Tender and Return lines. It starts at the
                    ' bottom of the first frame and runs to the current cursor.
                    Rect_DiscCalc = New Rectangle(Rect_DiscCalc.Left, Rect_DiscCalc.Top + Rect_DiscCalc.Height, intwidth, intTotHeight - (Rect_DiscCalc.Top + Rect_DiscCalc.Height))
                    e.Graphics.DrawRectangle(Pens.Gray, Rect_DiscCalc)

                End If

            End If

            ' The GST summary prints one row per tax rate from Dv_TaxSum. Its columns of 15, 27,
            ' 17, 17 and 17 percent cover 93 percent of the width.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    intTotHeight = intTotHeight + intHeight

                    rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                    rect_bill_Hdr = New Rectangle(0, intTotHeight, intwidth * 0.15, intHeight)
                    rect_item = New Rectangle(rect_bill_Hdr.Left + rect_bill_Hdr.Width, intTotHeight, intwidth * 0.27, intHeight)
                    rect_mtrx_Qty = New Rectangle(rect_item.Left + rect_item.Width, intTotHeight, intwidth * 0.17, intHeight)
                    rect_Qty = New Rectangle(rect_mtrx_Qty.Left + rect_mtrx_Qty.Width, intTotHeight, intwidth * 0.17, intHeight)
                    rect_Amt = New Rectangle(rect_Qty.Left + rect_Qty.Width, intTotHeight, intwidth * 0.17, intHeight)

                    Dim objFontBillttl As New Font(strFontName, 8, FontStyle.Bold)

                    e.Graphics.DrawString("Tax%", objFontBillttl, Brushes.Black, rect_bill_Hdr, sf_Right)

                    strTemp = "Amt"
                    e.Graphics.DrawString(strTemp, objFontBillttl, Brushes.Black, rect_item, sf_Right)

                    strTemp = "Gst"
                    e.Graphics.DrawString(strTemp, objFontBillttl, Brushes.Black, rect_mtrx_Qty, sf_Right)

                    strTemp = "SGst"
                    e.Graphics.DrawString(strTemp, objFontBillttl, Brushes.Black, rect_Qty, sf_Right)

                    strTemp = "CGst"
                    e.Graphics.DrawString(strTemp, objFontBillttl, Brushes.Black, rect_Amt, sf_Right)
                    e.Graphics.DrawRectangle(Pens.Gray, rectWork)

                    Dim objFontBilltax As New Font(strFontName, 8, FontStyle.Regular)

                    intTotHeight = intTotHeight + intHeight

                    For index = 0 To Dv_TaxSum.Count - 1

                        rect_bill_Hdr = New Rectangle(0, intTotHeight, intwidth * 0.15, intHeight)
                        rect_item = New Rectangle(rect_bill_Hdr.Left + rect_bill_Hdr.Width, intTotHeight, rectWork.Width * 0.27, intHeight)
                        rect_mtrx_Qty = New Rectangle(rect_item.Left + rect_item.Width, intTotHeight, rectWork.Width * 0.17, intHeight)
                        rect_Qty = New Rectangle(rect_mtrx_Qty.Left + rect_mtrx_Qty.Width, intTotHeight, intwidth * 0.17, intHeight)
                        rect_Amt = New Rectangle(rect_Qty.Left + rect_Qty.Width, intTotHeight, intwidth * 0.17, intHeight)

                        strTemp = Format(Val(Dv_TaxSum(index)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(strTemp, objFontBilltax, Brushes.Black, rect_bill_Hdr, sf_Right)

                        ' The taxable amount is the rate's net amount minus packing, freight and
                        ' VAT. For example, a net of 1180 with 180 VAT and no charges prints
                        ' 1000.00.
                        strTemp = Format(Val(Dv_TaxSum(index)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(index)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(index)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(index)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(strTemp, objFontBilltax, Brushes.Black, rect_item, sf_Right)

                        'GST
                        strTemp = Format(Val(Dv_TaxSum(index)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(strTemp, objFontBilltax, Brushes.Black, rect_mtrx_Qty, sf_Right)

                        'SGst
                        strTemp = Format(Val(Dv_TaxSum(index)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(strTemp, objFontBilltax, Brushes.Black, rect_Qty, sf_Right)

                        'CGst
                        strTemp = Format(Val(Dv_TaxSum(index)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(strTemp, objFontBilltax, Brushes.Black, rect_Amt, sf_Right)

                        intTotHeight = intTotHeight + intHeight
                    Next
                End If
            End If

            ' Dine-in bills print the table, then the customer. Delivery bills print only the
            ' customer. Takeaway bills print the customer, or the reference number when there is
            ' no customer.
            Dim font_kot_Footer As New Font(strFontName, intFontSize, FontStyle.Regular)
            If Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Delivery Or Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Dinein Then
                If Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Dinein Then

                    intTotHeight = intTotHeight + intHeight
                    rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)

                    ' The table number is searched in Dv_Table_Mast, which needs that view sorted
                    ' on it. The printed text is Table_ID, and an unmatched number leaves a blank
                    ' 12-point row.
                    strtmp = Val(Dv_Head(0)("Bill_Table_No").ToString)
                    index = Dv_Table_Mast.Find(strtmp)
                    strtmp = ""
                    If index >= 0 Then
                        strtmp = "Table: " & Dv_Table_Mast(index)("Table_ID").ToString & ""
                    End If

                    e.Graphics.DrawString(strtmp, New Font(font_kot_Footer.Name, 12, FontStyle.Bold), Brushes.Black, rectWork, sf_Left)

                End If
                ' The customer block is printed only when Dv_Cust has a row. The "Cust ID" row
                ' always takes space, even when the ID is blank. Each other field adds a row only
                ' when it is non-empty and its INI flag is set.
                If Dv_Cust.Count > 0 Then
                    intTotHeight = intTotHeight + intHeight
                    strtmp = ""
                    If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                        ' Mid with length intwidth limits the text to that many characters, not to
                        ' the page width. Long values can still run past the edge, where they are
                        ' clipped by the rectangle.
                        strtmp = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, intwidth)
                    End If

                    rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                    Dim font_kot_Footer1 As New Font(strFontName, intFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(strtmp, font_kot_Footer1, Brushes.Black, rectWork, sf_Left)

                    intTotHeight = intTotHeight + intHeight

                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        strtmp = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, intwidth)
                        rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                        e.Graphics.DrawString(strtmp, font_kot_Footer1, Brushes.Black, rectWork, sf_Left)
                        intTotHeight = intTotHeight + intHeight
                    End If

                    If Sales_Print_Ini.Print_Cust_Address1 = True Then
                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)

                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Address2 = True Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)

                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)
                            intTotHeight = intTotHeight + intHeight
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)
                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)
                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If
                End If
            ElseIf Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Takeaway Then
                ' Takeaway repeats the delivery customer block without the table line.
                If Dv_Cust.Count > 0 Then
                    intTotHeight = intTotHeight + intHeight
                    strtmp = ""
                    If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                        strtmp = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, intwidth)

                    End If

                    rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                    Dim font_kot_Footer1 As New Font(strFontName, intFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(strtmp, font_kot_Footer1, Brushes.Black, rectWork, sf_Left)
                    intTotHeight = intTotHeight + intHeight

                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        strtmp = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, intwidth)
                        rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                        e.Graphics.DrawString(strtmp, font_kot_Footer1, Brushes.Black, rectWork, sf_Left)
                        intTotHeight = intTotHeight + intHeight
                    End If

                    If Sales_Print_Ini.Print_Cust_Address1 = True Then
                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)

                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Address2 = True Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)

                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)
                            intTotHeight = intTotHeight + intHeight
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)
                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)
                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If
                Else
                    ' A takeaway bill without a customer shows its reference number instead, in
                    ' 10-point bold.
                    intTotHeight = intTotHeight + intHeight
                    strtmp = "Ref No :" & Trim(Dv_Head(0)("Bill_Ref_No").ToString)
                    rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                    e.Graphics.DrawString(strtmp, New Font(strFontName, 10, FontStyle.Bold), Brushes.Black, rectWork, sf_Left)
                End If
            End If
            ' Loyalty points print when the loyalty flag is 1 and either loyalty view has rows.
            ' For dine-in bills with a customer, the customer block is printed again here, below
            ' the one printed above.
            If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                If Dv_Cust.Count > 0 And Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Dinein Then
                    intTotHeight = intTotHeight + intHeight
                    strtmp = ""
                    If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                        strtmp = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, intwidth)

                    End If

                    rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                    Dim font_kot_Footer1 As New Font(strFontName, intFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(strtmp, font_kot_Footer1, Brushes.Black, rectWork, sf_Left)
                    intTotHeight = intTotHeight + intHeight

                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        strtmp = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, intwidth)
                        rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                        e.Graphics.DrawString(strtmp, font_kot_Footer1, Brushes.Black, rectWork, sf_Left)
                        intTotHeight = intTotHeight + intHeight
                    End If

                    If Sales_Print_Ini.Print_Cust_Address1 = True Then
                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)
                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Address2 = True Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)
                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)
                            intTotHeight = intTotHeight + intHeight
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)
                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            strtmp = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, intwidth)
                            rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                            e.Graphics.DrawString(strtmp, font_kot_Footer, Brushes.Black, rectWork, sf_Left)
                            intTotHeight = intTotHeight + intHeight
                        End If
                    End If

                End If
                ' An outstanding balance line is added only when pending-outstanding printing is
                ' on and the first Dv_CustOut_Pend row has a non-zero out_Amt.
                If Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                    If Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") <> 0 Then
                        strtmp = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                        rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                        e.Graphics.DrawString(strtmp, New Font(strFontName, 10, FontStyle.Bold), Brushes.Black, rectWork, sf_Left)

                        intTotHeight = intTotHeight + intHeight

                    End If

                End If

                ' The points table is two rows high, with a light grey heading row above a value
                ' row, outlined in grey.
                rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
                clr.Color = Color.LightGray
                e.Graphics.FillRectangle(clr.Brush, rectWork)

                rectWork = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight * 2)
                clr.Color = Color.Gray
                e.Graphics.DrawRectangle(clr, rectWork)

                rect_Qty = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.4, intHeight)

                ' With opening points enabled, three columns of 40, 30 and 30 percent show
                ' Opening, Earned and Closing. Otherwise a single 40 percent "Total Points" column
                ' is shown.
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then

                    strTemp = "Points Opening"

                    clr.Color = Color.Gray
                    e.Graphics.DrawRectangle(clr, rect_Qty)
                    e.Graphics.DrawString(strTemp, objFontTaxdtl1, Brushes.Black, rect_Qty, sf_Center)

                    rect_Amt = New Rectangle(rect_Qty.Left + rect_Qty.Width, rect_Qty.Top, intwidth * 0.3, intHeight)

                    strTemp = "Earned"

                    clr.Color = Color.Gray
                    e.Graphics.DrawRectangle(clr, rect_Amt)
                    e.Graphics.DrawString(strTemp, objFontTaxdtl1, Brushes.Black, rect_Amt, sf_Center)

                    rect_DescRate = New Rectangle(rect_Amt.Left + rect_Amt.Width, rect_Amt.Top, intwidth * 0.3, intHeight)
                    strTemp = "Closing"
                Else
                    rect_DescRate = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.4, intHeight)
                    strTemp = "Total Points"
                End If

                clr.Color = Color.Gray
                e.Graphics.DrawRectangle(clr, rect_DescRate)
                e.Graphics.DrawString(strTemp, objFontTaxdtl1, Brushes.Black, rect_DescRate, sf_Center)

                intTotHeight = rect_Qty.Top + rect_Qty.Height
                rect_Qty1 = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.4, intHeight)
                Dim objFontLoyCust As New Font(strFontName, 10, FontStyle.Bold)

                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then

                    strTemp = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then
                        ' Opening is the header points minus the detail points, and only when the
                        ' header is not zero. With a header of 150 and a detail of 20, the row
                        ' shows 130, 20 and 150. Any zero value is printed blank.
                        strTemp = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    End If

                    If Dv_Loyprg_Dtl.Count > 0 And Val(strTemp) <> 0 Then
                        strTemp = Val(strTemp) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    End If

                    If Val(strTemp) = 0 Then
                        strTemp = String.Empty
                    End If

                    clr.Color = Color.Gray
                    e.Graphics.DrawRectangle(clr, rect_Qty1)
                    e.Graphics.DrawString(strTemp, objFontLoyCust, Brushes.Black, rect_Qty1, sf_Center)

                    rect_Amt = New Rectangle(rect_Qty1.Left + rect_Qty1.Width, rect_Qty1.Top, intwidth * 0.3, intHeight)

                    strTemp = String.Empty
                    If Dv_Loyprg_Dtl.Count > 0 Then
                        strTemp = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    End If
                    If Val(strTemp) = 0 Then
                        strTemp = String.Empty
                    End If

                    clr.Color = Color.Gray
                    e.Graphics.DrawRectangle(clr, rect_Amt)
                    e.Graphics.DrawString(strTemp, objFontLoyCust, Brushes.Black, rect_Amt, sf_Center)

                    rect_DescRate = New Rectangle(rect_Amt.Left + rect_Amt.Width, rect_Amt.Top, intwidth * 0.3, intHeight)
                Else
                    rect_DescRate = New Rectangle(intTotWidth, intTotHeight, intwidth * 0.4, intHeight)
                End If
                ' The closing or total figure is the header's loyprg_points, and it is blank when
                ' zero.
                strTemp = String.Empty
                If Dv_Loyprg_Head.Count > 0 Then
                    strTemp = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                End If
                If Val(strTemp) = 0 Then
                    strTemp = String.Empty
                End If

                clr.Color = Color.Gray
                e.Graphics.DrawRectangle(clr, rect_DescRate)
                e.Graphics.DrawString(strTemp, objFontLoyCust, Brushes.Black, rect_DescRate, sf_Center)

                objFontTaxdtl1 = New Font(strFontName, 8, FontStyle.Regular)

                intTotHeight = rect_Qty1.Top + rect_Qty1.Height

            End If

            ' The three INI message lines are centred in 10-point bold, each 18 high. Empty
            ' messages still take their rows.
            objFontBill = New Font(strFontName, intFontSize, FontStyle.Bold)

            intHeight = 18

            intTotHeight = intTotHeight + intHeight

            rect_bill_Hdr = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
            strTemp = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(strTemp, objFontBill, Brushes.Black, rect_bill_Hdr, sf_Center)

            intTotHeight = intTotHeight + intHeight
            rect_bill_Hdr = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
            strTemp = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(strTemp, objFontBill, Brushes.Black, rect_bill_Hdr, sf_Center)

            intTotHeight = intTotHeight + intHeight

            rect_bill_Hdr = New Rectangle(intTotWidth, intTotHeight, intwidth, intHeight)
            strTemp = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(strTemp, objFontBill, Brushes.Black, rect_bill_Hdr, sf_Center)

            intTotHeight = rect_bill_Hdr.Top + rect_bill_Hdr.Height

            ' The UPI QR code is drawn only for the "Tran_Ticket_Head" source, and only when a UPI
            ' image path or UPI ID is configured.
            If (Sales_Print_Ini.UPIImage <> String.Empty Or Cfg_UPI_ID <> "") And Kot_Head_Name = "Tran_Ticket_Head" Then

                ' A non-zero INI width becomes the QR size in Prop_UPI_QR_height. The other zero
                ' settings are then written back into Sales_Print_Ini: the top offset becomes 10,
                ' and the width and height become the QR size.
                If Not Sales_Print_Ini.UPIImage_Width = 0 Then
                    Prop_UPI_QR_height = Sales_Print_Ini.UPIImage_Width
                End If

                If Sales_Print_Ini.UPIImage_Top = 0 Then
                    Sales_Print_Ini.UPIImage_Top = 10
                End If

                If Sales_Print_Ini.UPIImage_Left = 0 Then
                    ' A zero left position centres the code. With a width of 280 and a QR size of
                    ' 120, it becomes (280 − 120) / 2 = 80, which is then kept for later prints.
                    Sales_Print_Ini.UPIImage_Left = (intwidth - Prop_UPI_QR_height) / 2
                End If
                If Sales_Print_Ini.UPIImage_Width = 0 Then
                    Sales_Print_Ini.UPIImage_Width = Prop_UPI_QR_height
                End If
                If Sales_Print_Ini.UPIImage_Height = 0 Then
                    Sales_Print_Ini.UPIImage_Height = Prop_UPI_QR_height
                End If

                intTotHeight = intTotHeight + Sales_Print_Ini.UPIImage_Top
                rectWork = New Rectangle(Sales_Print_Ini.UPIImage_Left, intTotHeight, IIf(Sales_Print_Ini.UPIImage_Width <> 0, Sales_Print_Ini.UPIImage_Width, intwidth - Sales_Print_Ini.UPIImage_Left), IIf(Sales_Print_Ini.UPIImage_Height <> 0, Sales_Print_Ini.UPIImage_Height, 50))

                ' The image comes from MyQrCode.Get_UPI_QR_Code, built from the UPI ID and the
                ' bill's net amount. It is drawn into the computed box and then disposed.
                Dim TestImages As Image = MyQrCode.Get_UPI_QR_Code(Cfg_UPI_ID, dblBill_Net_Amt, "")
                e.Graphics.DrawImage(TestImages, rectWork)
                TestImages.Dispose()

            End If

            ' The footer image is placed FooterImage_Top below the current cursor. A zero width
            ' stretches it to the right edge, and a zero height becomes 50.
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                intTotHeight = intTotHeight + Sales_Print_Ini.FooterImage_Top

                Dim oImage As Image = Image.FromFile(Sales_Print_Ini.FooterImage)

                rectWork = New Rectangle(Sales_Print_Ini.FooterImage_Left, intTotHeight, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, intwidth - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))

                e.Graphics.DrawImage(oImage, rectWork)
                oImage.Dispose()

            End If

            ' The loop runs Bottom_Skip + 1 times, adding 18 each pass. For example, Bottom_Skip 2
            ' adds 54 of blank space; a value of -1 adds none.
            For index = 0 To Sales_Print_Ini.Bottom_Skip
                intTotHeight = intTotHeight + intHeight
            Next

            e.Graphics.DrawString("", objFontBill, Brushes.Black, intTotWidth, intTotHeight)

            ' PC_Height receives the content height plus one row, which gives code outside this
            ' handler the length of the printed bill.
            PC_Height = intTotHeight + intHeight

        Catch ex As Exception
            ' Any failure, such as a missing image file, a Dv_Head with no rows, or an invalid
            ' font, is reported through ShowErrorMsg. Drawing stops at that point, so the page
            ' keeps only what was drawn before the error.
            ShowErrorMsg("Printing", "Print_PrintPage_Restaurant_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally

        End Try

    End Sub

End Class
