' Draws one complete sales bill onto a roll-receipt page through GDI+, inside a single PrintPage
' handler of the partial Cls_Print class. The handler reads the bill from the class's DataViews
' (Dv_Head for totals, Dv_Dtl for lines, and lookup views for items, tenders, customers, delivery,
' loyalty and tax) and takes positions, fonts and switches from Sales_Print_Ini, the Prop_
' properties and the Config_Var_ values. Everything is laid out top to bottom by one y cursor, TX,
' with widths as fractions of the margin width, so each section starts where the one above ended.
' Item rows are printed as they are read, while return lines, delivered goods, customer offers and
' pass items are first packed into "-+-" delimited strings and printed in their own sections
' further down. At the end the handler writes the height it used into PC_Height.
Partial Public Class Cls_Print

    ''' <summary>
    ''' Runs as a PrintPage handler and draws the whole bill in one pass. It never sets
    ''' e.HasMorePages, so the printing framework treats this as the only page and PC_Height must
    ''' describe its full length. All x positions start at 0 rather than at MarginBounds.Left, and
    ''' nearly every width is a fraction of WX, so the layout scales with the margin width. Fixed
    ''' pixel values (the 5 px gaps, 100 px label boxes, 40/60/78 px caption cells) do not scale.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_13(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        Dim StrHd As String, L_Qty As String
        Dim StrCustofferlist As String = String.Empty
        Dim OffStr As String = String.Empty
        Dim PassItemStr As String = String.Empty
        ' RefDec and RefRemind are read from the item master for each row. A sale row goes on the
        ' pass item list when RefDec is positive and the sold quantity is above RefRemind, and
        ' TotsalePassitem sums those rows' net amounts for the total under that list.
        Dim RefDec As Integer, RefRemind As Integer, TotsalePassitem As Double = 0
        Dim item_Indx As Integer
        ' item_sno is incremented for every detail row that is not voided, return rows included,
        ' and later prints as the Items count. Bill_Dec_Qty keeps the largest item_decimal seen on
        ' sale rows, so the total quantity prints with as many decimals as the finest item on the
        ' bill.
        Dim item_sno As Integer, ItemDecimal As Integer, Bill_Dec_Qty As Integer = 0
        Dim Loc_Cust_Offer As String
        Dim Delivstr As String = String.Empty
        Dim item_code As Long
        Dim item_Name As String, Loc_item_Lang As String
        Dim D_Qty As Double, D_Free_Qty As Double, D_rate As Double, D_MRP As Double, D_Disc_Perc As Double, D_Amt As Double, D_Net_Amt As Double
        Dim D_Disc_Amt As Double, D_Disc2_Amt As Double, D_Vat_Amt As Double, D_off As Double, D_Deliv_Qty As Double
        Dim TotMrpValue As Double = 0
        Dim TotDiscount As Double = 0
        ' NetOff sums Bill_Basic_Amt over the rows that are not sales (no positive quantity and no
        ' free quantity). When it ends non-zero, a separate Sales/Return block is printed after
        ' the item table.
        Dim NetOff As Double = 0
        ' TotCashDiscOff builds the savings figure: it starts with the bill-level cash and offer
        ' discounts, then each sale line adds its (MRP - rate) x qty plus its item and offer
        ' discounts. The line's exchange amount is not added.
        Dim TotCashDiscOff As Double
        Dim TotQMrpValue As Double
        Dim TotalQty As Double
        Dim TotDiscAmt As Double, TotNetAmt As Double, TotItmDisc As Double
        Dim CashDisc1Perc As Double, CashDisc1Amt As Double, VATAmt As Double, OffDiscAmt As Double
        Dim ProdDisc1Perc As Double, ProdDiscOffAmt As Double, ExchangeAmt As Double, TotServiceChrg As Double
        Dim TotTCSAmt As Double, TotPackingAmt As Double, TotTransportAmt As Double, RoundOffAmt As Double
        Dim TotVoucher As Double, VoucherCashTendered As Double, VoucherCashReturn As Double
        Dim Indx As Integer
        ' WX is the printable width and the basis of nearly every column width below; with WX =
        ' 280, a 0.35 column is 98 px wide.
        Dim WX As Integer = e.MarginBounds.Width
        Dim STX As Integer = 0
        ' TX is the running y position. Each section reads it to place its first row and leaves it
        ' at (or just above) its own bottom, so sections must be drawn in this order for nothing
        ' to overlap.
        Dim TX As Integer = 0
        ' Ht is the current row height. It starts at 15 for the company block, becomes 20 for the
        ' bill title, date and column header rows, takes Sales_Print_Ini.LineItemHeight for item
        ' rows and goes back to 15 for the totals and the rest.
        Dim Ht As Integer = 15
        ' drawFormat, drawFormat1 and drawFormat2 are left, right and centre aligned, and all
        ' three centre text vertically in its rectangle, so text sits in the middle of a row
        ' whatever Ht is.
        Dim drawFormat As New System.Drawing.StringFormat
        Dim drawFormat1 As New System.Drawing.StringFormat
        Dim drawFormat2 As New System.Drawing.StringFormat

        Dim rect_Header_1 As Rectangle = New Rectangle(0, 0, 0, 0)
        ' One pen is reused for every outline and rule. Its colour and dash style carry over from
        ' one section to the next: the item loop switches it to dotted, and it is set back to
        ' solid before the totals rule and in the blocks that need a solid line.
        Dim CurrColorPen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim rect_Header_None As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim rect_Header_2 As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim rect_Header_4 As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim rect_Header_3 As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim rect_Header_5 As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim rect_Header_6 As Rectangle = New Rectangle(0, 0, 0, 0)

        ' Default family for fixed text and the fallback whenever a configured column font name is
        ' empty.
        Dim Font_Name As String = "Times New Roman"

        drawFormat.Alignment = StringAlignment.Near
        drawFormat.LineAlignment = StringAlignment.Center
        drawFormat1.Alignment = StringAlignment.Far
        drawFormat1.LineAlignment = StringAlignment.Center
        drawFormat2.Alignment = StringAlignment.Center
        drawFormat2.LineAlignment = StringAlignment.Center

        Dim drawFont As System.Drawing.Font

        ' Any exception in the drawing jumps to the Catch, which reports it and leaves. Whatever
        ' was drawn before the failure stays on the page, and PC_Height is not updated.
        Try
            ' Called before anything else is drawn, so whatever it paints lies underneath all
            ' later output.
            Call Fill_Printpage_White(sender, e)

            Dim fontName As String
            Dim fontSize As Integer
            Dim fontBold As Boolean
            Dim drawFontStyle As FontStyle
            Dim drawFontdesc As Font, drawFontRate As Font, drawFontMRP As Font, drawFontQty As Font, drawFontAmt As Font

            If Sales_Print_Ini.Image <> String.Empty Then
                Dim img1 As Image = Image.FromFile(Sales_Print_Ini.Image)
                ' A zero configured width stretches the image from Image_Left to the right margin,
                ' and a zero height becomes 50. For example, Image_Left = 10 with WX = 280 gives a
                ' 270 px wide logo.
                rect_Header_1 = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, WX - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(img1, rect_Header_1)
                ' Image.FromFile keeps the file open until the image is disposed, so it is
                ' released straight after drawing.
                img1.Dispose()
            End If

            StrHd = ""
            ' The optional title goes in the very first row (y 0), underlined, 8 pt and centred
            ' across the full width. It is skipped when it is blank after Trim.
            If Trim(Prop_CompTitle) <> String.Empty Then
                StrHd = Prop_CompTitle
                drawFont = New Font(Font_Name, 8, FontStyle.Underline)
                rect_Header_1 = New Rectangle(0, 0, WX, Ht)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If

            StrHd = ""
            StrHd = Prop_CompName
            ' A top of -999 works as a hide switch: the text is blanked, but the rectangle is
            ' still built and an empty string drawn, so no other position changes.
            If Sales_Print_Ini.CompName_Top = -999 Then StrHd = ""
            ' Bold is the default; the font is rebuilt as regular only when CompName_Font_Bold is
            ' exactly 0. The tag line and both address lines follow the same rule.
            drawFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then drawFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' The default is derived on each call, without changing Sales_Print_Ini.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            ' With WX = 280 and CompName_Left = 20, a zero width becomes 260, so the box ends at
            ' the right margin.
            If CompName_Width = 0 Then CompName_Width = WX - Sales_Print_Ini.CompName_Left
            rect_Header_1 = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting matters: "L..." is left, "R..." is
            ' right, and anything else, including an empty setting, centres the text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            Else
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If

            ' The tag line is drawn only when the property has text. Its -999 top hides it the
            ' same way as the company name.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                StrHd = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then StrHd = ""
                drawFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then drawFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = WX - Sales_Print_Ini.CompTagLine_Left
                rect_Header_1 = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
                Else
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
                End If
            End If

            drawFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then drawFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            StrHd = Prop_CompAddr

            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = WX - Sales_Print_Ini.CompAddr1_Left
            rect_Header_1 = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            Else
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If

            drawFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then drawFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)

            ' Place, city and pin are each trimmed and joined by single spaces. Empty parts still
            ' leave their separating spaces, which a centred or right-aligned setting makes
            ' visible as an offset.
            StrHd = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = WX - Sales_Print_Ini.CompAddr2_Left
            rect_Header_1 = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            Else
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If


            STX = 0
            TX = rect_Header_1.Y

            drawFont = New Font(Font_Name, 8, FontStyle.Regular)

            ' The GSTIN text is blanked either when no TIN is set or when VAT details are switched
            ' off, but the row is still reserved.
            StrHd = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then StrHd = ""
            If Prop_Print_Vat_Details = False Then StrHd = ""

            TX = TX + Ht
            rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

            StrHd = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then StrHd = ""
            ' The phone number uses the same rectangle as the GSTIN with right alignment, so both
            ' share one row at opposite ends.
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)

            TX = TX + Ht
            ' Rule under the company block, one row below the GSTIN/phone row.
            e.Graphics.DrawLine(Pens.Black, STX, TX, WX, TX)

            ' On a reprint a centred DUPLICATE row is added. With Print_FillBlack_Duplicate = 1 it
            ' is white text on a solid black band; otherwise plain black text.
            If Prop_Duplicate Then
                StrHd = "DUPLICATE"
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                CurrColorPen.DashStyle = Drawing2D.DashStyle.Solid
                CurrColorPen.Color = Color.Black
                If Sales_Print_Ini.Print_FillBlack_Duplicate = 1 Then
                    e.Graphics.FillRectangle(CurrColorPen.Brush, rect_Header_1)
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.White, rect_Header_1, drawFormat2)
                Else
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
                End If
            End If

            ' The title, bill number, date/time, cashier/counter and column header rows below are
            ' all 20 px high.
            Ht = 20

            drawFont = New Font(Font_Name, 8, FontStyle.Bold)
            ' The title is the payment type name from Get_PaymType for the bill's Bill_Paym_Type,
            ' or the fixed word BILL when tender details are not printed. It fills the left 35% of
            ' the row.
            StrHd = Get_PaymType(Trim(Dv_Head(0)("Bill_Paym_Type").ToString() & ""))
            If Sales_Print_Ini.Print_Tender_Dtl = False Then StrHd = "BILL"

            TX = TX + Ht
            rect_Header_1 = New Rectangle(STX, TX, WX * 0.35, Ht)
            CurrColorPen.DashStyle = Drawing2D.DashStyle.Solid
            CurrColorPen.Color = Color.Black
            ' The same Print_FillBlack_Duplicate switch picks the title style here: value 1 gives
            ' plain black text, any other value a black band with white text.
            If Sales_Print_Ini.Print_FillBlack_Duplicate = 1 Then
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            Else
                e.Graphics.FillRectangle(CurrColorPen.Brush, rect_Header_1)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.White, rect_Header_1, drawFormat2)
            End If

            ' The bill reference number goes in an outlined box over the right 35%. With WX = 280
            ' the box starts at 280 - 98 = 182.
            Dim StrBillNo As String = Trim(Dv_Head(0)("Bill_Ref_No").ToString())
            StrHd = StrBillNo.Trim

            drawFont = New Font(Font_Name, 8, FontStyle.Regular)
            rect_Header_1 = New Rectangle(WX - (WX * 0.35), TX, WX * 0.35, Ht)
            e.Graphics.DrawRectangle(CurrColorPen, rect_Header_1)
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)

            StrHd = "Bill No"
            ' The "Bill No" caption sits in the 30% just left of the number box and is right
            ' aligned against it; with WX = 280 that is x 98, width 84.
            rect_Header_1 = New Rectangle(rect_Header_1.Left - (WX * 0.3), TX, WX * 0.3, Ht)
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)

            ' Leaves a 5 px gap below the bill number box before the date row.
            TX = rect_Header_1.Top + rect_Header_1.Height + 5
            StrHd = "Date"
            ' The date and cashier rows share four cells of 21%, 30%, 23% and 26% of WX, each
            ' placed at the right edge of the one before. With WX = 280 the rounded widths are 59,
            ' 84, 64 and 73, ending exactly at 280.
            rect_Header_1 = New Rectangle(STX, TX, WX * 0.21, Ht)
            CurrColorPen.Color = Color.LightGray
            CurrColorPen.Color = Color.Black
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

            ' The date prints as day/month/four-digit year, e.g. 05/03/2024.
            StrHd = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            rect_Header_1 = New Rectangle(rect_Header_1.Left + rect_Header_1.Width, TX, WX * 0.3, Ht)
            CurrColorPen.Color = Color.Black
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

            StrHd = "Time"
            rect_Header_1 = New Rectangle(rect_Header_1.Left + rect_Header_1.Width, TX, WX * 0.23, Ht)
            CurrColorPen.Color = Color.LightGray
            CurrColorPen.Color = Color.Black
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)

            ' The time uses a 12-hour clock with an AM/PM marker, e.g. 03:45:10 PM.
            StrHd = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            rect_Header_1 = New Rectangle(rect_Header_1.Left + rect_Header_1.Width, TX, WX * 0.26, Ht)
            CurrColorPen.Color = Color.Black
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)

            TX = rect_Header_1.Top + rect_Header_1.Height

            StrHd = "Cashier"
            rect_Header_1 = New Rectangle(STX, TX, WX * 0.21, Ht)
            CurrColorPen.Color = Color.LightGray
            CurrColorPen.Color = Color.Black
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

            ' The cashier shown is the current Login_Id, not a value stored on the bill, so a
            ' reprint shows whoever is logged in at reprint time.
            StrHd = Login_Id
            rect_Header_1 = New Rectangle(rect_Header_1.Left + rect_Header_1.Width, TX, WX * 0.3, Ht)
            CurrColorPen.Color = Color.Black
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

            StrHd = "Counter"
            rect_Header_1 = New Rectangle(rect_Header_1.Left + rect_Header_1.Width, TX, WX * 0.23, Ht)
            CurrColorPen.Color = Color.LightGray
            CurrColorPen.Color = Color.Black
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)

            StrHd = Trim(Dv_Head(0)("Ctr_Code").ToString())
            rect_Header_1 = New Rectangle(rect_Header_1.Left + rect_Header_1.Width, TX, WX * 0.26, Ht)
            CurrColorPen.Color = Color.Black
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)


            ' The column header row starts directly below the cashier row.
            TX = rect_Header_1.Top + rect_Header_1.Height

            rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
            CurrColorPen.Color = Color.LightGray
            CurrColorPen.Color = Color.Black
            drawFont = New Font(Font_Name, 9, FontStyle.Bold)

            StrHd = "Description"

            ' Two config switches pick one of four column sets. MRP and Rate on: MRP 14%,
            ' Description 43% less a 5 px gap, Rate 14%, Qty 12%, Amt 17%. With WX = 280 that
            ' gives MRP 0-39, Description 44-159, Rate 159-198, Qty 198-232 and Amt 232-280.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                rect_Header_5 = New Rectangle(STX, TX, WX * 0.14, Ht)
                rect_Header_2 = New Rectangle(rect_Header_5.Left + rect_Header_5.Width + 5, rect_Header_5.Top, WX * 0.43 - 5, Ht)
                rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.14, Ht)
                rect_Header_4 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, rect_Header_3.Top, WX * 0.12, Ht)
                rect_Header_6 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX * 0.17, Ht)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' With both switches off, only Description 60%, Qty 20% and Amt 20% are set; the
                ' Rate and MRP rectangles keep their empty initial values and are never drawn
                ' into.
                rect_Header_2 = New Rectangle(STX, TX, WX * 0.6, Ht)
                rect_Header_4 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.2, Ht)
                rect_Header_6 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX * 0.2, Ht)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                rect_Header_5 = New Rectangle(STX, TX, WX * 0.17, Ht)
                rect_Header_2 = New Rectangle(rect_Header_5.Left + rect_Header_5.Width + 5, rect_Header_5.Top, WX * 0.5 - 5, Ht)
                rect_Header_4 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.13, Ht)
                rect_Header_6 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX * 0.2, Ht)
            Else
                ' Rate only, and also any switch value other than 0 or 1: Description 50%, Rate
                ' 17%, Qty 13%, Amt 20%, which is 140, 48, 36 and 56 px at WX = 280.
                rect_Header_2 = New Rectangle(STX, TX, WX * 0.5, Ht)
                rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.17, Ht)
                rect_Header_4 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, rect_Header_3.Top, WX * 0.13, Ht)
                rect_Header_6 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX * 0.2, Ht)
            End If

            ' A column whose Print entry is 1 in its Sales_Print_Ini array replaces the computed
            ' left and width with configured values, looked up through the .Print, .Left and
            ' .Width members. The header row still uses the current TX and Ht, so only the
            ' horizontal layout changes.
            With Sales_Print_Ini
                If Val(.Print_Item_Desc(.Print)) = 1 Then rect_Header_2 = New Rectangle(Val(.Print_Item_Desc(.Left)), TX, Val(.Print_Item_Desc(.Width)), Ht)
                If Val(.Print_Item_Rate(.Print)) = 1 Then rect_Header_3 = New Rectangle(Val(.Print_Item_Rate(.Left)), TX, Val(.Print_Item_Rate(.Width)), Ht)
                If Val(.Print_Item_MRP(.Print)) = 1 Then rect_Header_5 = New Rectangle(Val(.Print_Item_MRP(.Left)), TX, Val(.Print_Item_MRP(.Width)), Ht)
                If Val(.Print_Item_Qty(.Print)) = 1 Then rect_Header_4 = New Rectangle(Val(.Print_Item_Qty(.Left)), TX, Val(.Print_Item_Qty(.Width)), Ht)
                If Val(.Print_Item_Amt(.Print)) = 1 Then rect_Header_6 = New Rectangle(Val(.Print_Item_Amt(.Left)), TX, Val(.Print_Item_Amt(.Width)), Ht)
            End With

            ' Description, Qty and Amt headings always print; Rate and Mrp print only when their
            ' switch is 1, so an override alone does not make those columns appear.
            e.Graphics.DrawString("Description", drawFont, Brushes.Black, rect_Header_2, drawFormat)
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", drawFont, Brushes.Black, rect_Header_3, drawFormat1)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("Mrp", drawFont, Brushes.Black, rect_Header_5, drawFormat1)
            e.Graphics.DrawString("Qty", drawFont, Brushes.Black, rect_Header_4, drawFormat1)
            e.Graphics.DrawString("Amt", drawFont, Brushes.Black, rect_Header_6, drawFormat1)

            CurrColorPen.Color = Color.Black
            CurrColorPen.DashStyle = Drawing2D.DashStyle.Solid
            ' Rules above and below the column header row.
            e.Graphics.DrawLine(CurrColorPen, STX, TX, WX, TX)
            e.Graphics.DrawLine(CurrColorPen, STX, TX + Ht, WX, TX + Ht)


            ' rect_Header_None marks the top of the item area with zero height; its height is
            ' stretched after the loop to reach the bottom of the last item line.
            rect_Header_None = New Rectangle(rect_Header_2.Left, rect_Header_2.Top + rect_Header_2.Height, WX, 0)
            item_sno = 0
            ' Bill totals come from the first Dv_Head row. A DBNull field turns into an empty
            ' string and Val of that is 0, so a missing figure simply suppresses its line.
            ' TotDiscAmt holds Bill_Basic_Amt, which prints as the gross "Total".
            TotDiscAmt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString() & "")
            TotNetAmt = Val(Dv_Head(0)("Bill_Net_Amt").ToString() & "")
            TotItmDisc = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString() & "")
            CashDisc1Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString() & "")
            CashDisc1Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString() & "")
            OffDiscAmt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString() & "")
            ProdDisc1Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString() & "")
            ProdDiscOffAmt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString() & "")
            ExchangeAmt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString() & "")
            VATAmt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString() & "")
            TotServiceChrg = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString() & "")
            TotTCSAmt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString() & "")
            TotPackingAmt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString() & "")
            TotTransportAmt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString() & "")
            RoundOffAmt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString() & "")
            TotVoucher = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString() & "")
            VoucherCashTendered = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString() & "")
            VoucherCashReturn = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString() & "")
            TotalQty = Val(Dv_Head(0)("Bill_Total_Qty").ToString() & "")


            drawFont = New Font(Font_Name, 8, FontStyle.Regular)
            ' Item rows use the configured LineItemHeight, while the extra free, discount,
            ' exchange and delivered rows beneath an item are a fixed 15 px.
            Ht = Sales_Print_Ini.LineItemHeight
            ' Savings start from the bill-level discounts; the loop then adds each sale line's
            ' share.
            TotCashDiscOff = CashDisc1Amt + ProdDiscOffAmt

            ' All five column fonts start as the 8 pt regular font. A column with a configured
            ' layout gets its own font built on each item row, and once assigned it stays in use
            ' for the later sections that draw with it.
            fontName = Font_Name
            fontSize = 8
            fontBold = False
            drawFontdesc = drawFont
            drawFontRate = drawFont
            drawFontMRP = drawFont
            drawFontQty = drawFont
            drawFontAmt = drawFont
            ' Detail rows are handled in view order, which is the order they appear on the bill.
            For Cnt1 As Integer = 0 To Dv_Dtl.Count - 1
                ' A row with any non-zero Bill_Void_Qty is skipped entirely: it gets no row, no
                ' serial number, no totals and no entry in any list.
                If Val(Dv_Dtl(Cnt1)("Bill_Void_Qty").ToString() & "") = 0.0 Then
                    item_code = Val(Dv_Dtl(Cnt1)("Bill_Item_Code").ToString() & "")
                    item_Name = Trim(Dv_Dtl(Cnt1)("Bill_Item_Name").ToString() & "").ToUpper
                    D_Qty = Val(Dv_Dtl(Cnt1)("Bill_Qty").ToString() & "")
                    D_Free_Qty = Val(Dv_Dtl(Cnt1)("Bill_Free_Qty").ToString() & "")
                    D_rate = Val(Dv_Dtl(Cnt1)("Bill_Selling").ToString() & "")
                    D_MRP = Val(Dv_Dtl(Cnt1)("Bill_Mrp").ToString() & "")
                    D_Disc_Perc = Val(Dv_Dtl(Cnt1)("Bill_Item_Disc_Perc").ToString() & "")
                    D_Disc_Amt = Val(Dv_Dtl(Cnt1)("Bill_Item_Disc_Amt").ToString() & "")
                    D_Disc2_Amt = Val(Dv_Dtl(Cnt1)("Bill_Item_Disc2_Amt").ToString() & "")
                    D_off = Val(Dv_Dtl(Cnt1)("Bill_Exchange_amt").ToString() & "")
                    D_Amt = Val(Dv_Dtl(Cnt1)("Bill_Basic_Amt").ToString() & "")
                    D_Net_Amt = Val(Dv_Dtl(Cnt1)("Bill_Net_Amt").ToString() & "")
                    D_Vat_Amt = Val(Dv_Dtl(Cnt1)("Bill_Vat_Amt").ToString() & "")
                    Loc_Cust_Offer = Trim(Dv_Dtl(Cnt1)("Bill_Cust_Offer").ToString() & "")

                    ' DataView.Find searches on the view's sort key and returns -1 when nothing
                    ' matches. On a miss, the item defaults stay: 0 decimals, no pass-item flags
                    ' and no regional name.
                    item_Indx = Dv_Item.Find(item_code)

                    ItemDecimal = 0
                    RefDec = 0
                    RefRemind = 0
                    TotQMrpValue = 0
                    Loc_item_Lang = String.Empty
                    If item_Indx >= 0 Then
                        ItemDecimal = Val(Dv_Item(item_Indx)("item_decimal").ToString & "")
                        RefDec = Val(Dv_Item(item_Indx)("item_is_remind").ToString & "")
                        RefRemind = Val(Dv_Item(item_Indx)("item_remind_qty").ToString & "")
                        ' The regional short name replaces the English name only when the item's
                        ' Item_ID is not "0", a regional language is set and the short name is
                        ' non-empty. Prop_Regional_Langauge is also used as the font family for
                        ' that text.
                        If Trim(Dv_Item(item_Indx)("Item_ID").ToString() & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(item_Indx)("item_lngShort_Name").ToString() & "") <> "" Then
                            Loc_item_Lang = Trim(Dv_Item(item_Indx)("item_lngShort_Name").ToString() & "")
                        End If
                    End If
                    ' MRP is raised to the selling rate when it is lower, so the (MRP - rate) x
                    ' qty saving is never negative. For example, rate 50 with MRP 45 becomes MRP
                    ' 50 and saves 0.
                    If D_MRP < D_rate Then D_MRP = D_rate

                    D_Deliv_Qty = 0
                    ' The delivered quantity is looked up by the detail row's Bill_sno. The lookup
                    ' reuses item_Indx, which is safe because the item row's values have already
                    ' been copied out.
                    If Dv_DelivDtl.Count > 0 Then
                        item_Indx = Dv_DelivDtl.Find(Val(Dv_Dtl(Cnt1)("Bill_sno").ToString() & ""))
                        If item_Indx >= 0 Then

                            D_Deliv_Qty = Dv_DelivDtl(item_Indx)("Deliv_Qty").ToString
                            ' Formatting and converting back rounds the delivered quantity to the
                            ' item's decimals: with 2 decimals, 1.456 becomes 1.46; with 0
                            ' decimals it becomes 1.
                            D_Deliv_Qty = Format(D_Deliv_Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal)))
                        End If
                    End If

                    ' Counted before the sale/return split, so return rows also add to the Items
                    ' total and to the serial shown in the customer offer list.
                    item_sno = item_sno + 1
                    ' A row with a positive quantity or a free quantity is a sale and prints in
                    ' the item table. Anything else (zero or negative quantity with no free goods)
                    ' goes to the return list for the Sales/Return block.
                    If D_Qty > 0 Or D_Free_Qty > 0 Then

                        ' The quantity gets exactly the item's decimals: item_decimal 3 prints 1.5
                        ' as 1.500, and 0 prints a whole number.
                        L_Qty = Format(D_Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal)))
                        ' Only sale rows raise Bill_Dec_Qty, so return rows never widen the total
                        ' quantity format.
                        If ItemDecimal > Bill_Dec_Qty Then Bill_Dec_Qty = ItemDecimal

                        StrHd = LSet(Mid(item_Name, 1, WX - 22), WX - 22) & RSet(Format(D_rate, Format_AmtWithPaise), 7) & RSet(L_Qty, 7) & RSet(Format(D_Amt, Format_AmtWithPaise), 8)

                        ' Each item starts below the previous row's description box, which for the
                        ' first item is the column header row. When a configured description
                        ' height differs from Ht, that height is what sets the spacing.
                        TX = rect_Header_2.Top + rect_Header_2.Height
                        If item_sno > 1 Then
                            CurrColorPen.Color = Color.Black
                            CurrColorPen.DashStyle = Drawing2D.DashStyle.Dot
                        End If

                        ' The column set is rebuilt at the new TX with the item row height, using
                        ' the same four shapes as the header row so values line up under their
                        ' headings.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            rect_Header_5 = New Rectangle(STX, TX, WX * 0.14, Ht)
                            rect_Header_2 = New Rectangle(rect_Header_5.Left + rect_Header_5.Width + 5, rect_Header_5.Top, WX * 0.43 - 5, Ht)
                            rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.14, Ht)
                            rect_Header_4 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, rect_Header_3.Top, WX * 0.12, Ht)
                            rect_Header_6 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX * 0.17, Ht)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            rect_Header_2 = New Rectangle(STX, TX, WX * 0.6, Ht)
                            rect_Header_4 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.2, Ht)
                            rect_Header_6 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX * 0.2, Ht)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            rect_Header_5 = New Rectangle(STX, TX, WX * 0.17, Ht)
                            rect_Header_2 = New Rectangle(rect_Header_5.Left + rect_Header_5.Width + 5, rect_Header_5.Top, WX * 0.5 - 5, Ht)
                            rect_Header_4 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.13, Ht)
                            rect_Header_6 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX * 0.2, Ht)
                        Else
                            rect_Header_2 = New Rectangle(STX, TX, WX * 0.5, Ht)
                            rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.17, Ht)
                            rect_Header_4 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, rect_Header_3.Top, WX * 0.13, Ht)
                            rect_Header_6 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX * 0.2, Ht)
                        End If
                        ' Each column with a configured layout also takes its own height and font.
                        ' An empty font name falls back to Times New Roman, a size of 0 or less to
                        ' 8 pt, and any non-zero FontBold value makes it bold.
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                rect_Header_2 = New Rectangle(Val(.Print_Item_Desc(.Left)), TX, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                fontName = .Print_Item_Desc(.FontName)
                                If fontName = String.Empty Then fontName = Font_Name
                                fontSize = Val(.Print_Item_Desc(.FontSize))
                                If fontSize <= 0 Then fontSize = 8

                                fontBold = (Val(.Print_Item_Desc(.FontBold)) <> 0)
                                drawFontStyle = FontStyle.Regular
                                If fontBold = True Then drawFontStyle = FontStyle.Bold

                                drawFontdesc = New Font(fontName, fontSize, drawFontStyle)
                            End If
                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                rect_Header_3 = New Rectangle(Val(.Print_Item_Rate(.Left)), TX, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                fontName = .Print_Item_Rate(.FontName)
                                If fontName = String.Empty Then fontName = Font_Name
                                fontSize = Val(.Print_Item_Rate(.FontSize))
                                If fontSize <= 0 Then fontSize = 8

                                fontBold = (Val(.Print_Item_Rate(.FontBold)) <> 0)
                                drawFontStyle = FontStyle.Regular
                                If fontBold = True Then drawFontStyle = FontStyle.Bold

                                drawFontRate = New Font(fontName, fontSize, drawFontStyle)
                            End If
                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                rect_Header_5 = New Rectangle(Val(.Print_Item_MRP(.Left)), TX, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                fontName = .Print_Item_MRP(.FontName)
                                If fontName = String.Empty Then fontName = Font_Name
                                fontSize = Val(.Print_Item_MRP(.FontSize))
                                If fontSize <= 0 Then fontSize = 8

                                fontBold = (Val(.Print_Item_MRP(.FontBold)) <> 0)
                                drawFontStyle = FontStyle.Regular
                                If fontBold = True Then drawFontStyle = FontStyle.Bold

                                drawFontMRP = New Font(fontName, fontSize, drawFontStyle)
                            End If
                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                rect_Header_4 = New Rectangle(Val(.Print_Item_Qty(.Left)), TX, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                fontName = .Print_Item_Qty(.FontName)
                                If fontName = String.Empty Then fontName = Font_Name
                                fontSize = Val(.Print_Item_Qty(.FontSize))
                                If fontSize <= 0 Then fontSize = 8

                                fontBold = (Val(.Print_Item_Qty(.FontBold)) <> 0)
                                drawFontStyle = FontStyle.Regular
                                If fontBold = True Then drawFontStyle = FontStyle.Bold

                                drawFontQty = New Font(fontName, fontSize, drawFontStyle)
                            End If
                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                rect_Header_6 = New Rectangle(Val(.Print_Item_Amt(.Left)), TX, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                fontName = .Print_Item_Amt(.FontName)
                                If fontName = String.Empty Then fontName = Font_Name
                                fontSize = Val(.Print_Item_Amt(.FontSize))
                                If fontSize <= 0 Then fontSize = 8

                                fontBold = (Val(.Print_Item_Amt(.FontBold)) <> 0)
                                drawFontStyle = FontStyle.Regular
                                If fontBold = True Then drawFontStyle = FontStyle.Bold

                                drawFontAmt = New Font(fontName, fontSize, drawFontStyle)
                            End If

                        End With

                        ' A paid line shows the name, rate, MRP, quantity and amount. The regional
                        ' name is drawn with the configured language font size and the regular
                        ' style of drawFont.
                        If D_Qty > 0 Then
                            If Loc_item_Lang <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Loc_item_Lang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, drawFont.Style), Brushes.Black, rect_Header_2, drawFormat)
                            Else
                                e.Graphics.DrawString(item_Name, drawFontdesc, Brushes.Black, rect_Header_2, drawFormat)
                            End If
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                                e.Graphics.DrawString(Format(D_rate, Format_AmtWithPaise), drawFontRate, Brushes.Black, rect_Header_3, drawFormat1)
                            End If
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                                ' MRP is always bold, in the MRP column's font family and size.
                                Draw_With_Temp_Font(e.Graphics, Format(D_MRP, Format_AmtWithPaise), New Font(drawFontMRP.Name, drawFontMRP.Size, FontStyle.Bold), Brushes.Black, rect_Header_5, drawFormat1)
                            End If
                            e.Graphics.DrawString(L_Qty, drawFontQty, Brushes.Black, rect_Header_4, drawFormat1)
                            e.Graphics.DrawString(Format(D_Amt, Format_AmtWithPaise), drawFontAmt, Brushes.Black, rect_Header_6, drawFormat1)

                            ' The MRP saving is per unit times quantity: MRP 60, rate 50 and qty 2
                            ' add 20 to the savings.
                            TotCashDiscOff = TotCashDiscOff + (D_MRP - D_rate) * D_Qty
                            TotQMrpValue = (D_MRP - D_rate) * D_Qty
                        ElseIf D_Free_Qty > 0 And D_Qty = 0 Then

                            ' A free-only line shows the free quantity in the Qty column and the
                            ' word Free, one point larger, in the Amt column. The whole line is
                            ' bold to stand out from paid lines.
                            L_Qty = Format(D_Free_Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal)))
                            If Loc_item_Lang <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Loc_item_Lang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, rect_Header_2, drawFormat)
                            Else
                                Draw_With_Temp_Font(e.Graphics, item_Name, New Font(drawFontdesc.Name, drawFontdesc.Size, FontStyle.Bold), Brushes.Black, rect_Header_2, drawFormat)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(D_rate, Format_AmtWithPaise), New Font(drawFontRate.Name, drawFontRate.Size, FontStyle.Bold), Brushes.Black, rect_Header_3, drawFormat1)
                            End If
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(D_MRP, Format_AmtWithPaise), New Font(drawFontMRP.Name, drawFontMRP.Size, FontStyle.Bold), Brushes.Black, rect_Header_5, drawFormat1)
                            End If

                            Draw_With_Temp_Font(e.Graphics, L_Qty, New Font(drawFontQty.Name, drawFontQty.Size, FontStyle.Bold), Brushes.Black, rect_Header_4, drawFormat1)
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(drawFontAmt.Name, drawFontAmt.Size + 1, FontStyle.Bold), Brushes.Black, rect_Header_6, drawFormat1)
                        End If

                        ' When a line has both paid and free quantity, a 15 px "Free Qty" row
                        ' follows it. Its caption box runs from x 0 to the Qty column's left edge
                        ' so it cannot overlap the quantity.
                        If D_Free_Qty > 0 And D_Qty > 0 Then
                            L_Qty = Format(D_Free_Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal)))
                            TX = rect_Header_2.Top + rect_Header_2.Height
                            rect_Header_2 = New Rectangle(STX, TX, rect_Header_4.Left, 15)
                            rect_Header_3 = New Rectangle(rect_Header_3.Left, rect_Header_2.Top, rect_Header_3.Width, 15)
                            rect_Header_4 = New Rectangle(rect_Header_4.Left, rect_Header_3.Top, rect_Header_4.Width, 15)
                            rect_Header_6 = New Rectangle(rect_Header_6.Left, rect_Header_4.Top, rect_Header_6.Width, 15)
                            StrHd = "Free Qty"

                            Draw_With_Temp_Font(e.Graphics, StrHd, New Font(drawFontdesc.Name, drawFontdesc.Size, FontStyle.Bold), Brushes.Black, rect_Header_2, drawFormat)
                            Draw_With_Temp_Font(e.Graphics, L_Qty, New Font(drawFontQty.Name, drawFontQty.Size, FontStyle.Bold), Brushes.Black, rect_Header_4, drawFormat1)
                        End If

                        ' The item discount is always added to the savings, but its row prints
                        ' only when Print_ItemDiscount is on. The percentage is added when
                        ' non-zero: 12.5 prints as "Discount 12.50 %".
                        If D_Disc_Amt <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                TX = rect_Header_2.Top + rect_Header_2.Height
                                ' Discount rows widen the caption box up to the Amt column,
                                ' because they show only a caption and an amount.
                                rect_Header_2 = New Rectangle(STX, TX, rect_Header_6.Left, 15)
                                rect_Header_3 = New Rectangle(rect_Header_3.Left, rect_Header_2.Top, rect_Header_3.Width, 15)
                                rect_Header_4 = New Rectangle(rect_Header_4.Left, rect_Header_3.Top, rect_Header_4.Width, 15)
                                rect_Header_6 = New Rectangle(rect_Header_6.Left, rect_Header_4.Top, rect_Header_6.Width, 15)
                                StrHd = "Discount"
                                If D_Disc_Perc <> 0 Then
                                    StrHd = StrHd & " " & Format(D_Disc_Perc, "#0.00") & " %"
                                End If
                                e.Graphics.DrawString(StrHd, drawFontdesc, Brushes.Black, rect_Header_2, drawFormat)

                                e.Graphics.DrawString(Format(D_Disc_Amt, Format_AmtWithPaise), drawFontAmt, Brushes.Black, rect_Header_6, drawFormat1)
                            End If
                            TotCashDiscOff = TotCashDiscOff + D_Disc_Amt
                            TotQMrpValue = TotQMrpValue + D_Disc_Amt

                        End If

                        ' The offer discount follows the same rules as the item discount: it
                        ' always adds to the savings and prints only when Print_ItemDiscount is
                        ' on.
                        If D_Disc2_Amt <> 0 Then

                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                TX = rect_Header_2.Top + rect_Header_2.Height
                                rect_Header_2 = New Rectangle(STX, TX, rect_Header_6.Left, 15)
                                rect_Header_3 = New Rectangle(rect_Header_3.Left, rect_Header_2.Top, rect_Header_3.Width, 15)
                                rect_Header_4 = New Rectangle(rect_Header_4.Left, rect_Header_3.Top, rect_Header_4.Width, 15)
                                rect_Header_6 = New Rectangle(rect_Header_6.Left, rect_Header_4.Top, rect_Header_6.Width, 15)
                                StrHd = "Offer Dis"

                                e.Graphics.DrawString(StrHd, drawFontdesc, Brushes.Black, rect_Header_2, drawFormat)
                                e.Graphics.DrawString(Format(D_Disc2_Amt, Format_AmtWithPaise), drawFontAmt, Brushes.Black, rect_Header_6, drawFormat1)
                            End If
                            TotCashDiscOff = TotCashDiscOff + D_Disc2_Amt
                            TotQMrpValue = TotQMrpValue + D_Disc2_Amt

                        End If

                        ' The exchange deduction row prints whenever the line has one, whatever
                        ' the item discount setting. It is not added to the savings.
                        If D_off <> 0 Then
                            TX = rect_Header_2.Top + rect_Header_2.Height
                            rect_Header_2 = New Rectangle(STX, TX, rect_Header_6.Left, 15)
                            rect_Header_3 = New Rectangle(rect_Header_3.Left, rect_Header_2.Top, rect_Header_3.Width, 15)
                            rect_Header_4 = New Rectangle(rect_Header_4.Left, rect_Header_3.Top, rect_Header_4.Width, 15)
                            rect_Header_6 = New Rectangle(rect_Header_6.Left, rect_Header_4.Top, rect_Header_6.Width, 15)
                            StrHd = "Exchange Dis"

                            e.Graphics.DrawString(StrHd, drawFontdesc, Brushes.Black, rect_Header_2, drawFormat)
                            e.Graphics.DrawString(Format(D_off, Format_AmtWithPaise), drawFontAmt, Brushes.Black, rect_Header_6, drawFormat1)
                        End If


                        ' With a delivery prefix set, delivered goods show as a bold "Delivered"
                        ' row under the item, with the prefix before the quantity.
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(D_Deliv_Qty) > 0 Then
                            L_Qty = Format(D_Deliv_Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal)))
                            L_Qty = Sales_Print_Ini.Print_Delivery_Prefix & " " & L_Qty
                            TX = rect_Header_2.Top + rect_Header_2.Height
                            rect_Header_2 = New Rectangle(STX, TX, rect_Header_4.Left, 15)
                            rect_Header_3 = New Rectangle(rect_Header_3.Left, rect_Header_2.Top, rect_Header_3.Width, 15)
                            rect_Header_4 = New Rectangle(rect_Header_4.Left, rect_Header_3.Top, rect_Header_4.Width, 15)
                            rect_Header_6 = New Rectangle(rect_Header_6.Left, rect_Header_4.Top, rect_Header_6.Width, 15)
                            StrHd = "Delivered"

                            Draw_With_Temp_Font(e.Graphics, StrHd, New Font(drawFontdesc.Name, drawFontdesc.Size + 1, FontStyle.Bold), Brushes.Black, rect_Header_2, drawFormat)
                            Draw_With_Temp_Font(e.Graphics, L_Qty, New Font(drawFontQty.Name, drawFontQty.Size + 1, FontStyle.Bold), Brushes.Black, rect_Header_4, drawFormat1)
                            ' Zeroing the delivered quantity here stops the next block from adding
                            ' the same item to the Home Delivery list, so that list fills only
                            ' when no delivery prefix is configured.
                            D_Deliv_Qty = 0
                        End If

                        If Val(D_Deliv_Qty) > 0 Then
                            L_Qty = Format(Val(D_Deliv_Qty), IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal)))

                            If Delivstr <> String.Empty Then
                                Delivstr = Delivstr & vbCrLf
                            End If
                            ' Each delivered entry is name (18 chars), rate and quantity joined by
                            ' "-+-" and separated from the next by CRLF; the Home Delivery section
                            ' splits it on the same markers, so the field order must stay the
                            ' same.
                            Delivstr = Delivstr & LSet(Mid(item_Name, 1, 18), 18) & "-+-" & Format(D_rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(L_Qty, 7)
                        End If

                        ' Only lines with a customer offer text are listed: serial, the first 20
                        ' characters of the offer and the billed quantity.
                        If Loc_Cust_Offer <> String.Empty Then
                            If StrCustofferlist <> String.Empty Then
                                StrCustofferlist = StrCustofferlist & vbCrLf
                            End If
                            StrCustofferlist = StrCustofferlist & LSet(item_sno, 5) & "-+-" & Mid(Loc_Cust_Offer, 1, 20) & "-+-" & RSet(Format(D_Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal))), 7)
                        End If
                        ' Example: an item with RefDec 1 and RefRemind 2 sold in quantity 3 is
                        ' listed; with quantity 2 it is not.
                        If Val(RefDec) > 0 And Val(RefRemind) < Val(D_Qty) Then
                            L_Qty = Format(Val(D_Qty), IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal)))
                            If PassItemStr <> String.Empty Then
                                PassItemStr = PassItemStr & vbCrLf
                            End If
                            PassItemStr = PassItemStr & LSet(Mid(item_Name, 1, 18), 18) & "-+-" & RSet(L_Qty, 7) & "-+-" & Format(D_Net_Amt, Format_AmtWithPaise).PadLeft(7)
                            ' TotsalePassitem keeps paise, so a first net amount of 12.50 adds
                            ' 12.50.
                            TotsalePassitem = Val(TotsalePassitem) + Val(D_Net_Amt)
                        End If

                    Else
                        ' A return entry stores name, rate, quantity and amount as four "-+-"
                        ' fields. Its discount rows follow as two-field entries (caption and
                        ' amount), which the printing loop tells apart by their field count.
                        L_Qty = Format(D_Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal)))

                        If OffStr <> String.Empty Then
                            OffStr = OffStr & vbCrLf
                        End If
                        OffStr = OffStr & LSet(Mid(item_Name, 1, 18), 18) & "-+-" & Format(D_rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(L_Qty, 7) & "-+-" & Format(D_Amt, Format_AmtWithPaise).PadLeft(8)

                        If D_Disc_Amt <> 0 Then
                            OffStr = OffStr & vbCrLf & "Discount-+-" & Format(D_Disc_Amt, Format_AmtWithPaise).PadLeft(8)
                        End If
                        If D_Disc2_Amt <> 0 Then
                            OffStr = OffStr & vbCrLf & "Off Disc-+-" & Format(D_Disc2_Amt, Format_AmtWithPaise).PadLeft(8)
                        End If
                        ' NetOff adds the row's basic amount exactly as stored, so its sign
                        ' follows the data.
                        NetOff = NetOff + D_Amt

                    End If
                    ' These two running sums include sale and return rows alike.
                    TotMrpValue = TotMrpValue + D_Amt
                    TotDiscount = TotDiscount + D_Disc_Amt + D_Disc2_Amt

                End If
            Next
            ' Stretches rect_Header_None from the header's bottom to the bottom of the last amount
            ' cell. With no printed items, both edges meet and the height stays 0.
            rect_Header_None = New Rectangle(rect_Header_None.Left, rect_Header_None.Top, rect_Header_None.Width, rect_Header_6.Top + rect_Header_6.Height - rect_Header_None.Top)
            TX = rect_Header_None.Top + rect_Header_None.Height + 3

            ' With returns, a Sales line shows the basic amount less NetOff. For example, a basic
            ' amount of 500 with NetOff of -100 prints Sales 600, and Return -100 prints below the
            ' listed lines.
            If NetOff <> 0 Then
                TX = rect_Header_None.Top + rect_Header_None.Height + 2
                rect_Header_2 = New Rectangle(STX, TX, WX * 0.67, Ht)
                rect_Header_6 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.33, Ht)
                StrHd = "Sales : "
                e.Graphics.DrawString(StrHd, drawFontdesc, Brushes.Black, rect_Header_2, drawFormat1)
                StrHd = Format(TotDiscAmt - NetOff, Format_AmtWithPaise)
                e.Graphics.DrawString(StrHd, drawFontAmt, Brushes.Black, rect_Header_6, drawFormat1)

                ' TX advances here and again at the top of each pass, which leaves one blank row
                ' between the Sales line and the first returned item.
                TX = TX + Ht
                Dim SalStr As Array = Split(OffStr, vbCrLf)
                For Indx = 0 To UBound(SalStr)
                    TX = TX + Ht
                    Dim prt As Array = Split(SalStr(Indx), "-+-")
                    item_Name = Trim(prt(0))
                    ' Four or more fields mean an item entry. Shorter entries are discount rows,
                    ' and only their last field, the amount, is read; rate and quantity keep the
                    ' previous entry's values and are not drawn.
                    If UBound(prt) >= 3 Then
                        D_rate = Trim(prt(1))
                        L_Qty = Trim(prt(2))
                        D_Amt = Trim(prt(3))
                    Else
                        D_Amt = Trim(prt(UBound(prt)))
                    End If

                    rect_Header_2 = New Rectangle(STX, TX, WX * 0.5, Ht)
                    rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.17, Ht)
                    rect_Header_4 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, rect_Header_3.Top, WX * 0.13, Ht)
                    rect_Header_6 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX * 0.2, Ht)

                    ' Item entries print in the fixed 50/17/13/20 column set regardless of the MRP
                    ' and Rate switches; discount entries print only a caption and an amount.
                    If UBound(prt) >= 3 And Trim(item_Name).ToUpper <> Trim("Discount").ToUpper Then
                        e.Graphics.DrawString(item_Name, drawFontdesc, Brushes.Black, rect_Header_2, drawFormat)

                        e.Graphics.DrawString(Format(Val(D_rate), Format_AmtWithPaise), drawFontRate, Brushes.Black, rect_Header_3, drawFormat1)
                        e.Graphics.DrawString(L_Qty, drawFontQty, Brushes.Black, rect_Header_4, drawFormat1)
                        e.Graphics.DrawString(Format(Val(D_Amt), Format_AmtWithPaise), drawFontAmt, Brushes.Black, rect_Header_6, drawFormat1)

                    Else
                        StrHd = item_Name
                        e.Graphics.DrawString(StrHd, drawFontdesc, Brushes.Black, rect_Header_2, drawFormat)
                        e.Graphics.DrawString(Format(Val(D_Amt), Format_AmtWithPaise), drawFontAmt, Brushes.Black, rect_Header_6, drawFormat1)

                    End If
                Next

                TX = TX + Ht
                ' The Return total prints only when the list has two or more lines, so a single
                ' return line with no discount rows gets no Return line.
                If UBound(SalStr) > 0 Then
                    rect_Header_2 = New Rectangle(STX, TX, WX * 0.67, Ht)
                    rect_Header_6 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.33, Ht)
                    StrHd = "Return : "
                    e.Graphics.DrawString(StrHd, drawFontdesc, Brushes.Black, rect_Header_2, drawFormat1)
                    StrHd = Format(NetOff, Format_AmtWithPaise)
                    e.Graphics.DrawString(StrHd, drawFontAmt, Brushes.Black, rect_Header_6, drawFormat1)
                    TX = TX + Ht
                End If
            End If

            CurrColorPen.DashStyle = Drawing2D.DashStyle.Solid
            e.Graphics.DrawLine(CurrColorPen, STX, TX, WX, TX)

            Ht = 15
            rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
            ' The footer caption notes that amounts include GST only when VAT details are printed;
            ' the gross total prints at the right of the same row.
            StrHd = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then StrHd = "E & O.E."

            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

            ' The total's box starts 5 px left of the last amount column and is 5 px wider, so
            ' long totals have room.
            rect_Header_6 = New Rectangle(rect_Header_6.Left - 5, TX, rect_Header_6.Width + 5, Ht)
            StrHd = RSet(Format(TotDiscAmt, Format_AmtWithPaise), 12)
            drawFont = New Font(Font_Name, 8, FontStyle.Bold)

            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

            ' Captions of the totals block sit in a 100 px box ending where the amount box starts.
            rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
            drawFont = New Font(Font_Name, 8, FontStyle.Regular)
            StrHd = "Total : "
            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)

            ' Charges and deductions print only when non-zero: service charge, TCS, packing and
            ' freight first, marked (+), then item, offer, cash, bill-offer, exchange and loyalty
            ' deductions, marked (-), and finally round-off with its own sign.
            If Val(TotServiceChrg) <> 0.0 Then
                TX = TX + Ht
                rect_Header_6 = New Rectangle(rect_Header_6.Left, TX, rect_Header_6.Width, Ht)
                ' The "#####.00" pattern keeps two decimals and drops a leading zero, so 12.5
                ' prints as 12.50 and 0.5 as .50.
                StrHd = RSet(Format(TotServiceChrg, "#####.00"), 10)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
                StrHd = "(+) SrvChrg  :"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            End If

            If Val(TotTCSAmt) <> 0.0 Then
                TX = TX + Ht
                rect_Header_6 = New Rectangle(rect_Header_6.Left, TX, rect_Header_6.Width, Ht)
                StrHd = RSet(Format(TotTCSAmt, "#####.00"), 10)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
                StrHd = "(+) TCS      :"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            End If

            If Val(TotPackingAmt) <> 0.0 Then
                TX = TX + Ht
                rect_Header_6 = New Rectangle(rect_Header_6.Left, TX, rect_Header_6.Width, Ht)
                StrHd = RSet(Format(TotPackingAmt, "#####.00"), 10)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
                StrHd = "(+) Packing  :"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            End If

            If Val(TotTransportAmt) <> 0.0 Then
                TX = TX + Ht
                rect_Header_6 = New Rectangle(rect_Header_6.Left, TX, rect_Header_6.Width, Ht)
                StrHd = RSet(Format(TotTransportAmt, "#####.00"), 10)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
                StrHd = "(+) Freight  :"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            End If

            If Val(TotItmDisc) <> 0.0 Then
                TX = TX + Ht
                rect_Header_6 = New Rectangle(rect_Header_6.Left, TX, rect_Header_6.Width, Ht)
                StrHd = RSet(Format(TotItmDisc, "#####.00"), 10)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
                StrHd = "(-) Item Dis :"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            End If
            If Val(OffDiscAmt) <> 0.0 Then
                TX = TX + Ht
                rect_Header_6 = New Rectangle(rect_Header_6.Left, TX, rect_Header_6.Width, Ht)
                StrHd = RSet(Format(OffDiscAmt, "#####.00"), 10)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
                StrHd = "(-) I.Off Dis:"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            End If

            If Val(CashDisc1Amt) <> 0.0 Then
                TX = TX + Ht
                rect_Header_6 = New Rectangle(rect_Header_6.Left, TX, rect_Header_6.Width, Ht)
                StrHd = RSet(Format(CashDisc1Amt, "#####.00"), 10)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
                StrHd = "(-) Cash Dis :"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            End If
            If Val(ProdDiscOffAmt) <> 0.0 Then
                TX = TX + Ht
                rect_Header_6 = New Rectangle(rect_Header_6.Left, TX, rect_Header_6.Width, Ht)
                StrHd = RSet(Format(ProdDiscOffAmt, "#####.00"), 10)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
                StrHd = "(-) Offr Dis :"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            End If
            If Val(ExchangeAmt) <> 0.0 Then
                TX = TX + Ht
                rect_Header_6 = New Rectangle(rect_Header_6.Left, TX, rect_Header_6.Width, Ht)
                StrHd = RSet(Format(ExchangeAmt, "#####.00"), 10)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
                StrHd = "(-) Exchange :"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            End If
            If Val(TotVoucher) <> 0.0 Then
                TX = TX + Ht
                rect_Header_6 = New Rectangle(rect_Header_6.Left, TX, rect_Header_6.Width, Ht)
                StrHd = RSet(Format(TotVoucher, "#####.00"), 10)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
                StrHd = "(-) Loya Dis :"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            End If
            ' Round-off prints as stored, so a negative adjustment shows its minus sign, e.g.
            ' -0.25 as -.25.
            If Val(RoundOffAmt) <> 0.0 Then
                TX = TX + Ht
                rect_Header_6 = New Rectangle(rect_Header_6.Left, TX, rect_Header_6.Width, Ht)
                StrHd = RSet(Format(RoundOffAmt, "#####.00"), 10)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                rect_Header_1 = New Rectangle(rect_Header_6.Left - 100, TX, 100, Ht)
                StrHd = "Round Off:"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)

            End If

            ' The quantity block takes the left 40% beside the net total. When the bill's total
            ' quantity is 0, the block is left out and only one row is skipped.
            If TotalQty <> 0 Then

                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX * 0.4, Ht * 2)
                CurrColorPen.Color = Color.Black
                CurrColorPen.DashStyle = Drawing2D.DashStyle.Solid

                ' The total quantity uses the largest item_decimal found on sale rows: 4.5 with
                ' Bill_Dec_Qty 3 prints as 4.500.
                L_Qty = Format(TotalQty, IIf(Bill_Dec_Qty = 0, "#0", "#0." & New String("0"c, Bill_Dec_Qty)))

                StrHd = "Qty : "
                rect_Header_2 = New Rectangle(STX, TX, WX * 0.4 * 0.6, Ht)
                ' The quantity caption and value print only when Print_Tot_Qty is on, while the
                ' Items count below always prints.
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)

                StrHd = L_Qty
                rect_Header_2 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, TX, WX * 0.4 * 0.4, Ht)
                drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)

                StrHd = "Items : "
                rect_Header_2 = New Rectangle(STX, rect_Header_2.Top + rect_Header_2.Height, WX * 0.4 * 0.6, Ht)
                drawFont = New Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)

                ' item_sno counts every non-void row, returns included.
                StrHd = item_sno
                rect_Header_2 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.4 * 0.4, Ht)
                drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)
            Else
                TX = TX + Ht
            End If

            ' The net total takes the right 60% less 5 pixels and is two rows high. It sits beside
            ' the quantity block in the left 40%, or one row below the last total line when that
            ' block is left out.
            rect_Header_1 = New Rectangle(WX - (WX * 0.6) + 5, TX, WX * 0.6 - 5, Ht * 2)
            CurrColorPen.Color = Color.Black
            CurrColorPen.DashStyle = Drawing2D.DashStyle.Solid

            drawFont = New Font(Font_Name, 12, FontStyle.Bold)
            ' The net total font defaults to 12 pt bold. A configured layout can replace the
            ' family, the size (0 or less becomes 12) and the weight.
            With Sales_Print_Ini
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    fontName = .Print_Bill_Net_Amt(.FontName)
                    If fontName = String.Empty Then fontName = Font_Name
                    fontSize = Val(.Print_Bill_Net_Amt(.FontSize))
                    If fontSize <= 0 Then fontSize = 12

                    fontBold = (Val(.Print_Bill_Net_Amt(.FontBold)) <> 0)
                    drawFontStyle = FontStyle.Regular
                    If fontBold = True Then drawFontStyle = FontStyle.Bold

                    drawFont = New Font(fontName, fontSize, drawFontStyle)
                End If
            End With

            ' The net total is right aligned in its two-row box.
            StrHd = "Total : " & RSet(Format(TotNetAmt, Format_AmtWithPaise), 12)

            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat1)
            ' A double rule (2 px apart) above the net total and a single rule below it run across
            ' the full width, so they also frame the quantity block.
            e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top, WX, rect_Header_1.Top)
            e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top - 2, WX, rect_Header_1.Top - 2)
            e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top + rect_Header_1.Height, WX, rect_Header_1.Top + rect_Header_1.Height)

            TX = rect_Header_1.Top + rect_Header_1.Height + 10

            ' Each payment row shows the tender's description, cut or padded to 13 characters with
            ' a colon, then its amount. A tender code not found in Dv_Tender makes Find return -1,
            ' and indexing with it raises an exception that ends the page through the Catch.
            If Sales_Print_Ini.Print_Tender_Dtl Then

                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                CurrColorPen.Color = Color.LightGray
                CurrColorPen.Color = Color.Black
                drawFont = New Font(Font_Name, 10, FontStyle.Bold)

                For i As Integer = 0 To Dv_Paym.Count - 1
                    item_Indx = Dv_Tender.Find(Dv_Paym(i)("Bill_Paym_TenderCode").ToString())
                    rect_Header_2 = New Rectangle(STX, TX, WX * 0.3, Ht)
                    StrHd = LSet(Mid(Dv_Tender(item_Indx)("Description").ToString(), 1, 13), 13) & ":"
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)

                    rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.3, Ht)
                    StrHd = RSet(Format(Val(Dv_Paym(i)("Bill_Paym_Amount").ToString()), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat)

                    TX = rect_Header_2.Top + rect_Header_2.Height
                Next
                ' rect_Header_None is reused here to track the tender block's extent.
                rect_Header_None = New Rectangle(rect_Header_1.Left, rect_Header_1.Top + rect_Header_1.Height, WX, rect_Header_2.Top - rect_Header_1.Top)
                ' Tendered cash and balance print only when there is change to return.
                If Val(VoucherCashReturn) <> 0.0 Then
                    rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                    rect_Header_2 = New Rectangle(WX - (WX * 0.3), TX, WX * 0.3, Ht)
                    StrHd = RSet(Format(VoucherCashTendered, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat1)

                    rect_Header_3 = New Rectangle(rect_Header_2.Left - 100, rect_Header_2.Top, 100, Ht)
                    StrHd = "Tender :"
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat1)

                    TX = TX + Ht
                    rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                    rect_Header_2 = New Rectangle(WX - (WX * 0.3), TX, WX * 0.3, Ht)
                    StrHd = RSet(Format(VoucherCashReturn, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat1)

                    rect_Header_3 = New Rectangle(rect_Header_2.Left - 100, rect_Header_2.Top, 100, Ht)
                    StrHd = "Balance :"
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat1)

                    TX = rect_Header_2.Top + rect_Header_2.Height
                End If
                rect_Header_None = New Rectangle(rect_Header_None.Left, rect_Header_None.Top + rect_Header_None.Height, WX, TX - (rect_Header_None.Top + rect_Header_None.Height))
            End If

            ' The tax table has Tax% 15%, taxable Amt 27%, and Gst, SGst and CGst at 17% each.
            ' With WX = 280 that is 42, 76, 48, 48 and 48 px, leaving 18 px unused at the right.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    TX = TX + Ht
                    rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                    rect_Header_2 = New Rectangle(0, TX, WX * 0.15, Ht)
                    rect_Header_4 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, TX, WX * 0.27, Ht)
                    rect_Header_3 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, TX, WX * 0.17, Ht)
                    rect_Header_5 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, TX, WX * 0.17, Ht)
                    rect_Header_6 = New Rectangle(rect_Header_5.Left + rect_Header_5.Width, TX, WX * 0.17, Ht)
                    drawFont = New Font(Font_Name, 8, FontStyle.Bold)

                    e.Graphics.DrawString("Tax%", drawFont, Brushes.Black, rect_Header_2, drawFormat1)
                    e.Graphics.DrawString("Amt", drawFont, Brushes.Black, rect_Header_4, drawFormat1)
                    e.Graphics.DrawString("Gst", drawFont, Brushes.Black, rect_Header_3, drawFormat1)
                    e.Graphics.DrawString("SGst", drawFont, Brushes.Black, rect_Header_5, drawFormat1)
                    e.Graphics.DrawString("CGst", drawFont, Brushes.Black, rect_Header_6, drawFormat1)
                    e.Graphics.DrawRectangle(Pens.Gray, rect_Header_1)
                    drawFont = New Font(Font_Name, 8, FontStyle.Regular)

                    TX = TX + Ht
                    For i As Integer = 0 To Dv_TaxSum.Count - 1
                        rect_Header_2 = New Rectangle(0, TX, WX * 0.15, Ht)
                        rect_Header_4 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, TX, rect_Header_1.Width * 0.27, Ht)
                        rect_Header_3 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, TX, rect_Header_1.Width * 0.17, Ht)
                        rect_Header_5 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, TX, WX * 0.17, Ht)
                        rect_Header_6 = New Rectangle(rect_Header_5.Left + rect_Header_5.Width, TX, WX * 0.17, Ht)

                        StrHd = Format(Val(Dv_TaxSum(i)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat1)
                        ' The taxable amount is the rate group's net amount minus TCS, packing,
                        ' freight, tax and all three cess amounts. For example, net 1180 with tax
                        ' 180 and nothing else gives 1000.
                        StrHd = Format(Val(Dv_TaxSum(i)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(i)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(i)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(i)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_4, drawFormat1)
                        StrHd = Format(Val(Dv_TaxSum(i)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat1)
                        StrHd = Format(Val(Dv_TaxSum(i)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_5, drawFormat1)
                        StrHd = Format(Val(Dv_TaxSum(i)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)
                        TX = TX + Ht

                        ' A cess line follows its rate group only when that group has a non-zero
                        ' cess. The cess amount sits in the Gst column, and an additional cess, if
                        ' any, shares that row under SGst/CGst; an additional cess alone is not
                        ' shown.
                        If Val(Dv_TaxSum(i)("Bill_Cess_Amt") & "") <> 0.0 Then
                            rect_Header_2 = New Rectangle(0, TX, WX * 0.15, Ht)
                            rect_Header_4 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, TX, rect_Header_1.Width * 0.27, Ht)
                            rect_Header_3 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, TX, rect_Header_1.Width * 0.17, Ht)
                            rect_Header_5 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, TX, WX * 0.17, Ht)
                            rect_Header_6 = New Rectangle(rect_Header_5.Left + rect_Header_5.Width, TX, WX * 0.17, Ht)

                            StrHd = "+ Cess "
                            StrHd = StrHd & Format(Val(Dv_TaxSum(i)("Bill_Cess_Perc") & ""), "#0.00")

                            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat1)
                            StrHd = Format(Val(Dv_TaxSum(i)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat1)
                            If Val(Dv_TaxSum(i)("Bill_AddlCess_Amt") & "") <> 0.0 Then
                                StrHd = "Addl Cess"
                                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_5, drawFormat1)
                                StrHd = Format(Val(Dv_TaxSum(i)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)
                            End If
                            TX = TX + Ht
                        End If
                    Next
                End If
            End If

            ' When the saved-amount config switch is 0, the savings are zeroed so the line is
            ' skipped; otherwise it prints only when positive.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then TotCashDiscOff = 0

            If Val(TotCashDiscOff) > 0 Then

                TX = TX + Ht
                ' Fixed caption for the savings line, drawn in the page's default family.
                StrHd = "இன்றைய சேமிப்பு ரூ"
                rect_Header_1 = New Rectangle(STX, TX, WX * 0.65, Ht)
                drawFont = New Font(Font_Name, 10, FontStyle.Regular)

                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

                StrHd = Format(TotCashDiscOff, Format_AmtWithPaise)
                ' The amount fills the rest of the width after the 65% caption: 98 px at WX = 280.
                rect_Header_1 = New Rectangle(rect_Header_1.Left + rect_Header_1.Width, TX, WX - rect_Header_1.Width, Ht)
                drawFont = New Font(Font_Name, 12, FontStyle.Bold)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

                TX = TX + Ht
            End If

            drawFont = New Font(Font_Name, 8, FontStyle.Regular)
            ' Customer details come from the first Dv_Cust row. The ID row is reserved even when
            ' the ID is empty, while each later line is printed and counted only when it has text.
            If Dv_Cust.Count > 0 Then
                TX = TX + Ht
                StrHd = String.Empty
                If Dv_Cust(0)("Cust_Id").ToString() <> String.Empty Then StrHd = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString(), 1, WX)
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                drawFont = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

                TX = TX + Ht
                If Dv_Cust(0)("Cust_Name").ToString() <> String.Empty Then
                    StrHd = Mid(Dv_Cust(0)("Cust_Name").ToString(), 1, WX)
                    rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)
                    TX = TX + Ht
                End If

                drawFont = New Font(Font_Name, 8, FontStyle.Regular)
                ' Each address part prints only when its Sales_Print_Ini switch is on and the
                ' field is not empty, so absent parts leave no gap.
                If Sales_Print_Ini.Print_Cust_Address1 Then
                    If Dv_Cust(0)("Cust_Address_1").ToString() <> String.Empty Then
                        StrHd = Mid(Dv_Cust(0)("Cust_Address_1").ToString(), 1, WX)
                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)
                        TX = TX + Ht
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Address2 Then
                    If Dv_Cust(0)("Cust_Address_2").ToString() <> String.Empty Then
                        StrHd = Mid(Dv_Cust(0)("Cust_Address_2").ToString(), 1, WX)
                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)
                        TX = TX + Ht
                    End If
                End If

                ' One switch controls both the third address line and the place.
                If Sales_Print_Ini.Print_Cust_PlaceCity Then
                    If Dv_Cust(0)("Cust_Address_3").ToString() <> String.Empty Then
                        StrHd = Mid(Dv_Cust(0)("Cust_Address_3").ToString(), 1, WX)
                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)
                        TX = TX + Ht
                    End If
                    If Dv_Cust(0)("Cust_Place").ToString() <> String.Empty Then
                        StrHd = Mid(Dv_Cust(0)("Cust_Place").ToString(), 1, WX)
                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)
                        TX = TX + Ht
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Phone Then
                    If Dv_Cust(0)("Cust_Mobile").ToString() <> String.Empty Then
                        StrHd = Mid(Dv_Cust(0)("Cust_Mobile").ToString(), 1, WX)
                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)
                        TX = TX + Ht
                    End If
                End If
                ' Outstanding and pending due amounts print in 10 pt bold, each only when its
                ' property is on, its view has a row and the amount is non-zero.
                If Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                    If Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") <> 0 Then
                        StrHd = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)

                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        e.Graphics.DrawString(StrHd, New Font(Font_Name, 10, FontStyle.Bold), Brushes.Black, rect_Header_1, drawFormat)
                        TX = TX + Ht
                    End If
                End If
                If Prop_Pending_Due = True And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") <> 0 Then
                        StrHd = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Format_AmtWithPaise)

                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        e.Graphics.DrawString(StrHd, New Font(Font_Name, 10, FontStyle.Bold), Brushes.Black, rect_Header_1, drawFormat)
                        TX = TX + Ht
                    End If
                End If

                ' Loyalty prints when enabled and either loyalty view has rows. With the opening
                ' switch, the block shows Opening, Earned and Closing across 40/30/30%; otherwise
                ' only Total Points in the left 40%.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    TX = TX + Ht
                    rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                    rect_Header_1 = New Rectangle(STX, TX, WX, Ht * 2)
                    rect_Header_2 = New Rectangle(STX, TX, WX * 0.4, Ht)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        StrHd = "Points Opening"
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)
                        rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.3, Ht)
                        StrHd = "Earned"
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat)
                        rect_Header_4 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, rect_Header_3.Top, WX * 0.3, Ht)
                        StrHd = "Closing"
                    Else
                        rect_Header_4 = New Rectangle(STX, TX, WX * 0.4, Ht)
                        StrHd = "Total Points"
                    End If
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_4, drawFormat)

                    TX = rect_Header_2.Top + rect_Header_2.Height
                    rect_Header_2 = New Rectangle(STX, TX, WX * 0.4, Ht)
                    drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        StrHd = String.Empty
                        ' The opening balance is the closing points less the points earned on this
                        ' bill: closing 150 with 30 earned prints 120. Any zero value prints
                        ' blank.
                        If Dv_Loyprg_Head.Count > 0 Then StrHd = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        If Dv_Loyprg_Dtl.Count > 0 And Val(StrHd) <> 0 Then StrHd = Val(StrHd) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(StrHd) = 0 Then StrHd = String.Empty

                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)
                        rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.3, Ht)
                        StrHd = String.Empty
                        If Dv_Loyprg_Dtl.Count > 0 Then StrHd = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(StrHd) = 0 Then StrHd = String.Empty

                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat)

                        rect_Header_4 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, rect_Header_3.Top, WX * 0.3, Ht)
                    Else
                        rect_Header_4 = New Rectangle(STX, TX, WX * 0.4, Ht)
                    End If
                    ' The closing, or total, points come from the first Dv_Loyprg_Head row.
                    StrHd = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then StrHd = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    If Val(StrHd) = 0 Then StrHd = String.Empty

                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_4, drawFormat)
                    drawFont = New Font(Font_Name, 8, FontStyle.Regular)

                    TX = rect_Header_2.Top + rect_Header_2.Height
                End If

            End If

            ' The offer list is boxed: an outlined title row, a light grey filled header row, then
            ' one row per offer, with a final outline drawn around the header and all rows.
            If StrCustofferlist <> String.Empty Then
                TX = TX + 10
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                CurrColorPen.Color = Color.Gray
                e.Graphics.DrawRectangle(CurrColorPen, rect_Header_1)

                drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                StrHd = "Customer Offers"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

                TX = rect_Header_1.Top + rect_Header_1.Height
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                CurrColorPen.Color = Color.LightGray
                e.Graphics.FillRectangle(CurrColorPen.Brush, rect_Header_1)

                CurrColorPen.Color = Color.Gray
                e.Graphics.DrawRectangle(CurrColorPen, rect_Header_1)

                rect_Header_2 = New Rectangle(STX, TX, 40, Ht)
                ' The columns are serial 40 px, offer 70% of the rest and quantity in what
                ' remains: at WX = 280 that is 40, 168 and 72 px.
                rect_Header_4 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, (WX - 40) * 0.7, Ht)
                rect_Header_3 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX - rect_Header_2.Width - rect_Header_4.Width, Ht)
                StrHd = "Sno."
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)
                StrHd = "Customer Offer List"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_4, drawFormat)
                StrHd = "BillQty"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat)

                drawFont = New Font(Font_Name, 8, FontStyle.Regular)
                Dim PageCustofferStr As Array, I As Integer, Prt As Array
                PageCustofferStr = Split(StrCustofferlist, vbCrLf)
                For I = 0 To UBound(PageCustofferStr)
                    TX = TX + Ht
                    Prt = Split(PageCustofferStr(I), "-+-")
                    ' The three fields are serial, offer text and quantity, read back into reused
                    ' variables in the order they were packed.
                    item_Name = Trim(Prt(0)) : L_Qty = Trim(Prt(1)) : StrHd = Trim(Prt(2))

                    rect_Header_2 = New Rectangle(STX, TX, 40, Ht)
                    rect_Header_4 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, (WX - 40) * 0.7, Ht)
                    rect_Header_3 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX - rect_Header_2.Width - rect_Header_4.Width, Ht)

                    e.Graphics.DrawString(item_Name, drawFont, Brushes.Black, rect_Header_2, drawFormat)
                    e.Graphics.DrawString(L_Qty, drawFont, Brushes.Black, rect_Header_4, drawFormat)
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat)
                Next
                ' The outline height is measured from the header row's top to the last row's
                ' bottom.
                rect_Header_1 = New Rectangle(STX, rect_Header_1.Top, WX, rect_Header_4.Top + rect_Header_4.Height - rect_Header_1.Top)
                e.Graphics.DrawRectangle(CurrColorPen, rect_Header_1)
                TX = rect_Header_1.Top + rect_Header_1.Height
            End If

            ' The delivery section appears when there are crates, delivered items, a delivery
            ' person or remarks. Its sub-blocks stack by reading TX from the rect_Header_1 left by
            ' the block before.
            If Dv_Deliv.Count > 0 Then
                If Dv_Crate.Count > 0 Or Delivstr <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString()) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString() <> String.Empty Then
                    TX = TX + Ht
                    rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                    CurrColorPen.Color = Color.Gray

                    drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                    StrHd = "Home Delivery Bill"
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

                    TX = rect_Header_1.Top + rect_Header_1.Height
                    drawFont = New Font(Font_Name, 8, FontStyle.Regular)

                    ' The delivered list exists only when no delivery prefix is configured,
                    ' because delivered items are otherwise shown beneath their item rows.
                    If Delivstr <> String.Empty Then
                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        CurrColorPen.Color = Color.Gray
                        drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                        StrHd = "Delivered Product List"
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)
                        TX = rect_Header_1.Top + rect_Header_1.Height

                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        CurrColorPen.Color = Color.Black
                        e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top, WX, rect_Header_1.Top)

                        CurrColorPen.DashStyle = Drawing2D.DashStyle.Solid
                        e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top + rect_Header_1.Height, WX, rect_Header_1.Top + rect_Header_1.Height)

                        rect_Header_2 = New Rectangle(STX, TX, WX * 0.5, Ht)
                        rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.17, Ht)
                        rect_Header_4 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, rect_Header_3.Top, WX * 0.13, Ht)
                        StrHd = "Product"
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)
                        StrHd = "Rate"
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat1)
                        StrHd = "Qty"
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_4, drawFormat1)

                        drawFont = New Font(Font_Name, 8, FontStyle.Regular)
                        Dim DelivstrStr As Array, I As Integer, Prt As Array
                        DelivstrStr = Split(Delivstr, vbCrLf)
                        For I = 0 To UBound(DelivstrStr)
                            TX = TX + Ht
                            Prt = Split(DelivstrStr(I), "-+-")
                            ' Fields come back as name, rate and quantity in the order they were
                            ' packed.
                            item_Name = Trim(Prt(0)) : D_rate = Trim(Prt(1)) : L_Qty = Trim(Prt(2))
                            rect_Header_2 = New Rectangle(STX, TX, WX * 0.5, Ht)
                            rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.17, Ht)
                            rect_Header_4 = New Rectangle(rect_Header_3.Left + rect_Header_3.Width, rect_Header_3.Top, WX * 0.13, Ht)

                            e.Graphics.DrawString(item_Name, drawFont, Brushes.Black, rect_Header_2, drawFormat)
                            e.Graphics.DrawString(Format(Val(D_rate), Format_AmtWithPaise), drawFont, Brushes.Black, rect_Header_3, drawFormat1)
                            e.Graphics.DrawString(L_Qty, drawFont, Brushes.Black, rect_Header_4, drawFormat1)
                        Next
                        rect_Header_1 = New Rectangle(STX, rect_Header_1.Top, WX, rect_Header_4.Top + rect_Header_4.Height - rect_Header_1.Top)
                        e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top + rect_Header_1.Height, WX, rect_Header_1.Top + rect_Header_1.Height)
                    End If

                    ' The delivery person's name comes from Dv_DelivBoy by the Deliv_By code and
                    ' is cut or padded to 20 characters.
                    If Val(Dv_Deliv(0)("Deliv_By").ToString()) > 0 Then
                        TX = rect_Header_1.Top + rect_Header_1.Height
                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        CurrColorPen.Color = Color.Black
                        e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top + rect_Header_1.Height, WX, rect_Header_1.Top + rect_Header_1.Height)

                        rect_Header_2 = New Rectangle(STX, TX, 78, Ht)
                        rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX - rect_Header_2.Width, Ht)
                        item_Indx = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString()))
                        StrHd = "Deliv Boy"
                        drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                        CurrColorPen.Color = Color.Gray
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)
                        StrHd = LSet(Dv_DelivBoy(item_Indx)("DelBoy_Name").ToString() & "", 20)
                        drawFont = New Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat)
                        drawFont = New Font(Font_Name, 8, FontStyle.Regular)
                    End If
                    ' Remarks print in 12 pt bold, cut to their first 20 characters.
                    If Dv_Deliv(0)("deliv_remarks").ToString() <> String.Empty Then
                        TX = rect_Header_1.Top + rect_Header_1.Height
                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        CurrColorPen.Color = Color.Gray
                        e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top + rect_Header_1.Height, WX, rect_Header_1.Top + rect_Header_1.Height)

                        rect_Header_2 = New Rectangle(STX, TX, 78, Ht)
                        rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX - rect_Header_2.Width, Ht)
                        StrHd = "Deliv Rem"
                        drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                        CurrColorPen.Color = Color.Gray
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)
                        StrHd = LSet(Dv_Deliv(0)("deliv_remarks").ToString(), 20)
                        drawFont = New Font(Font_Name, 12, FontStyle.Bold)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat)
                        drawFont = New Font(Font_Name, 8, FontStyle.Regular)
                    End If

                    ' Crate IDs are joined with commas into one 10 pt bold line beside a boxed
                    ' caption.
                    If Dv_Crate.Count > 0 Then
                        TX = rect_Header_1.Top + rect_Header_1.Height
                        rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                        CurrColorPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(CurrColorPen, rect_Header_1)

                        rect_Header_2 = New Rectangle(STX, TX, 60, Ht)
                        rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX - rect_Header_2.Width, Ht)
                        StrHd = "Crate"
                        drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                        CurrColorPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(CurrColorPen, rect_Header_2)
                        e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)
                        StrHd = ""
                        For Indx = 0 To Dv_Crate.Count - 1
                            If StrHd <> "" Then StrHd = StrHd & ","
                            StrHd = StrHd & Dv_Crate(Indx)("Crate_Id")
                        Next
                        drawFont = New Font(Font_Name, 8, FontStyle.Bold)


                        e.Graphics.DrawString(StrHd, New Font(drawFont.Name, 10, FontStyle.Bold), Brushes.Black, rect_Header_3, drawFormat)

                        drawFont = New Font(Font_Name, 8, FontStyle.Regular)
                    End If
                    ' Moves TX below the last delivery sub-block printed.
                    TX = rect_Header_1.Top + rect_Header_1.Height
                End If
            End If

            ' The note takes a two-row box and shows the first 20 characters of the first
            ' Bill_Note in 16 pt bold.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0)("Bill_Note").ToString() <> String.Empty Then
                    TX = TX + 10
                    rect_Header_1 = New Rectangle(STX, TX, WX, Ht * 2)
                    CurrColorPen.Color = Color.Gray
                    rect_Header_2 = New Rectangle(STX, TX, 78, Ht * 2)
                    rect_Header_3 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX - rect_Header_2.Width, Ht * 2)
                    StrHd = "Note"
                    drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                    CurrColorPen.Color = Color.Gray
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)

                    StrHd = LSet(Dv_Note(0)("Bill_Note").ToString(), 20)
                    drawFont = New Font(Font_Name, 16, FontStyle.Bold)
                    e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_3, drawFormat)
                    drawFont = New Font(Font_Name, 8, FontStyle.Regular)
                    TX = rect_Header_1.Top + rect_Header_1.Height
                End If
            End If

            ' Pass items print with Product 50%, Qty 13% and Amt 20% columns, followed by a bold
            ' total of TotsalePassitem in a box that starts at the 50% mark.
            If PassItemStr <> String.Empty Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                CurrColorPen.Color = Color.Gray
                drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                StrHd = "Pass Item List"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat)

                TX = rect_Header_1.Top + rect_Header_1.Height
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                CurrColorPen.Color = Color.LightGray
                CurrColorPen.Color = Color.Black
                e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top, WX, rect_Header_1.Top)

                CurrColorPen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top + rect_Header_1.Height, WX, rect_Header_1.Top + rect_Header_1.Height)

                rect_Header_2 = New Rectangle(STX, TX, WX * 0.5, Ht)
                rect_Header_4 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.13, Ht)
                rect_Header_6 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX * 0.2, Ht)
                StrHd = "Product"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_2, drawFormat)
                StrHd = "Qty"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_4, drawFormat1)
                StrHd = "Amt"
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)

                drawFont = New Font(Font_Name, 8, FontStyle.Regular)

                Dim PageItemStr As Array, I As Integer, Prt As Array

                PageItemStr = Split(PassItemStr, vbCrLf)
                For I = 0 To UBound(PageItemStr)
                    TX = TX + Ht
                    Prt = Split(PageItemStr(I), "-+-")
                    ' The third field is the line's net amount; it prints in the Amt column. The
                    ' total under the list is TotsalePassitem.
                    item_Name = Trim(Prt(0)) : L_Qty = Trim(Prt(1)) : D_rate = Trim(Prt(2))

                    rect_Header_2 = New Rectangle(STX, TX, WX * 0.5, Ht)
                    rect_Header_4 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.13, Ht)
                    rect_Header_6 = New Rectangle(rect_Header_4.Left + rect_Header_4.Width, rect_Header_4.Top, WX * 0.2, Ht)
                    e.Graphics.DrawString(item_Name, drawFont, Brushes.Black, rect_Header_2, drawFormat)
                    e.Graphics.DrawString(Format(Val(D_rate), Format_AmtWithPaise), drawFont, Brushes.Black, rect_Header_6, drawFormat1)
                    e.Graphics.DrawString(L_Qty, drawFont, Brushes.Black, rect_Header_4, drawFormat1)
                Next
                rect_Header_1 = New Rectangle(STX, rect_Header_1.Top, WX, rect_Header_4.Top + rect_Header_4.Height - rect_Header_1.Top)
                e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top + rect_Header_1.Height, WX, rect_Header_1.Top + rect_Header_1.Height)
                TX = rect_Header_1.Top + rect_Header_1.Height

                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                CurrColorPen.Color = Color.Gray
                e.Graphics.DrawLine(CurrColorPen, STX, rect_Header_1.Top + rect_Header_1.Height, WX, rect_Header_1.Top + rect_Header_1.Height)

                rect_Header_2 = New Rectangle(STX, TX, WX * 0.5, Ht)
                rect_Header_6 = New Rectangle(rect_Header_2.Left + rect_Header_2.Width, rect_Header_2.Top, WX * 0.33, Ht)
                StrHd = RSet(Format(TotsalePassitem, Format_AmtWithPaise), 10)
                drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_6, drawFormat1)
                drawFont = New Font(Font_Name, 8, FontStyle.Regular)

            End If

            ' Messages 1 to 20 each print centred in 8 pt bold on their own 15 px row. Empty
            ' messages are skipped without leaving a gap.
            drawFont = New Font(Font_Name, 8, FontStyle.Bold)
            Ht = 15

            If Sales_Print_Ini.Message_1 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If

            If Sales_Print_Ini.Message_2 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_3 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_4 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_5 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_6 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_7 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_8 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_9 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_10 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_11 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_12 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_13 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_14 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_15 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_16 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_17 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_18 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_19 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If
            If Sales_Print_Ini.Message_20 <> "" Then
                TX = TX + Ht
                rect_Header_1 = New Rectangle(STX, TX, WX, Ht)
                StrHd = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If

            ' The barcode prints when a height is configured, placed one blank row below the
            ' messages and centred across the middle 50% of the width.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                TX = TX + Ht * 2
                ' Heights under 10 are raised to 10, and the raised value is written back into the
                ' property, so later bills also use it.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                rect_Header_1 = New Rectangle(STX + (WX * 0.25), TX, (WX * 0.5), Prop_Print_Barcode_Height)
                Dim bar As C1.Win.C1BarCode.C1BarCode
                bar = New C1.Win.C1BarCode.C1BarCode
                bar.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Code39
                bar.SizeMode = PictureBoxSizeMode.AutoSize
                bar.Text = Trim(Dv_Head(0)("Bill_No").ToString())
                If Prop_Print_Barcode_DeliveryBills = True Then
                    ' For delivery bills the code gets a "99" prefix, e.g. bill 1234 encodes as
                    ' 991234, and the caption under the bars shows the same text.
                    bar.Text = "99" & bar.Text
                End If
                ' Using disposes the bar image once it is drawn.
                Using objBarImage As Image = bar.Image
                    e.Graphics.DrawImage(objBarImage, rect_Header_1)
                End Using

                ' The readable caption goes 5 px under the bars. TX stays at the barcode's top, so
                ' the footer image offset and the bottom skip are measured from there.
                rect_Header_1 = New Rectangle(rect_Header_1.Left, rect_Header_1.Top + rect_Header_1.Height + 5, rect_Header_1.Width, Ht)
                StrHd = "* " & bar.Text & " *"
                bar.Dispose()
                drawFont = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(StrHd, drawFont, Brushes.Black, rect_Header_1, drawFormat2)
            End If

            ' The footer image is placed FooterImage_Top below the current TX. Its width and
            ' height default as the header logo does, and TX does not advance past it.
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                TX = TX + Sales_Print_Ini.FooterImage_Top
                Dim img1 As Image = Image.FromFile(Sales_Print_Ini.FooterImage)
                rect_Header_1 = New Rectangle(Sales_Print_Ini.FooterImage_Left, TX, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, WX - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(img1, rect_Header_1)
                img1.Dispose()
            End If

            ' The loop runs Bottom_Skip + 1 times, so a Bottom_Skip of 2 adds 45 px of blank paper
            ' at Ht 15, and -1 adds nothing.
            For i As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                TX = TX + Ht
            Next

            e.Graphics.DrawString("", drawFont, Brushes.Black, STX, TX)
            ' PC_Height, the roll paper's length, is the final y plus one more row.
            PC_Height = TX + Ht
        Catch ex As Exception
            ' The error is reported and the handler returns early, leaving PC_Height with its
            ' earlier value.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_03", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally

        End Try
    End Sub

End Class
