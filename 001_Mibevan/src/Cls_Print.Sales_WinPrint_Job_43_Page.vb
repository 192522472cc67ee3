' Draws one sales bill onto a print page in a single PrintPage pass, building it from top to
' bottom by moving the running y position North down the page, while South holds the margin width
' that every column width is a fraction of. Bill data is read from the shared Dv_ views (head,
' detail, item, batch, variant, tender, tax summary, customer, loyalty, delivery, note). Switches
' and positions come from Sales_Print_Ini, the Config_Var_ values and the Prop_ values, and a few
' Sales_Print_Ini widths are written back into it. As the item loop draws sold lines it also
' builds four text lists with "-+-" between fields and vbCrLf between records, holding return
' lines, offers, delivered products and pass items. Sections after the totals split those lists
' and print them, and at the end the used height is stored in PC_Height.
Partial Public Class Cls_Print


    ''' <summary>
    ''' Handler for a PrintPage event that renders the whole bill at once. It never sets
    ''' e.HasMorePages, so however many lines the bill has, they are laid out as one continuous
    ''' strip. The final y position is reported through PC_Height instead.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_43(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' The margin width drives the whole layout: each column is South times a fraction. For
        ' example, with South = 280 a 0.35 share becomes a 98-unit box. West stays 0 throughout,
        ' and North only ever grows as sections are appended.
        Dim South As Integer = e.MarginBounds.Width
        Dim West As Integer = 0
        Dim North As Integer = 0
        ' Row height changes as the method runs. It is 15 for the company header, 20 for the
        ' bill-type band and meta rows, Sales_Print_Ini.LineItemHeight for the items, returns and
        ' discount total, and 15 again from the grand totals to the end. Each section spaces its
        ' rows with whatever value Height holds at that point.
        Dim Height As Integer = 15
        Dim Msg As String
        Dim StrFormat As New StringFormat()
        Dim StrFormatRight As New StringFormat()
        Dim StrFormatCenter As New StringFormat()


        Dim rect As New Rectangle
        Dim p As New Pen(Color.Black, 1)
        Dim Header_Rect As New Rectangle
        Dim Column_Head_Rect_Desc As New Rectangle
        Dim Column_Head_Rect_Rate As New Rectangle
        Dim Column_Head_Rect_MRP As New Rectangle
        Dim Column_Head_Rect_Qty As New Rectangle
        Dim Column_Head_Rect_Disc As New Rectangle
        Dim Column_Head_Rect_Amt As New Rectangle

        Dim Prn_strFormat As String
        Dim Prn_intFontSize As Int32
        Dim Prn_blnFontBold As Boolean
        Dim Prn_StrFontStyles As FontStyle
        Dim Prn_Newfont_Desc As Font
        Dim Prn_Newfont_MRP As Font
        Dim Prn_Newfont_Rate As Font
        Dim Prn_Newfont_Qty As Font
        Dim Prn_Newfont_Amt As Font
        ' Fallback font name, used for fixed sections and for any per-column override whose
        ' FontName setting is empty.
        Dim Prn_StrFont As String = "Arial"

        ' The three formats differ only in horizontal alignment (left, right, centre). All of them
        ' centre text vertically, so a row's text sits in the middle of whatever height its
        ' rectangle was given.
        StrFormat.Alignment = StringAlignment.Near
        StrFormat.LineAlignment = StringAlignment.Center
        StrFormatRight.Alignment = StringAlignment.Far
        StrFormatRight.LineAlignment = StringAlignment.Center
        StrFormatCenter.Alignment = StringAlignment.Center
        StrFormatCenter.LineAlignment = StringAlignment.Center


        Dim NewFont As Font
        Dim StrLine As String
        Dim Prn_Count As Integer

        Dim Snew As String
        ' Kot gathers the lines that are not printed as sales (neither billed nor free quantity
        ' above zero). Each record has five "-+-" fields, and the returns section reads them back.
        Dim Kot As String
        Dim Desc As String = String.Empty
        Dim Desc_Rec As String = String.Empty

        Dim Itm_Code As Long
        Dim Varnt_ID As String

        Dim buffstring As String = String.Empty

        Dim Itm_Cod As String = ""

        Dim Qty As Double
        Dim Qty_Free As Double
        Dim MRP As Double
        Dim Rate As Double

        Dim Var_S_disc_pers As Double
        Dim Var_S_DiscAmt As Double
        Dim Var_S_Disc2Amt As Double
        Dim Var_S_Exchange_Amt As Double
        Dim Var_S_Gamt As Double
        Dim Var_S_Namt As Double
        Dim Var_S_Vatamt As Double


        Dim Variant_Loop As Integer
        Dim Item_Loop As Integer


        Dim Item_Decimal As Integer
        Dim OfferVar As String


        Dim Prop_S_TotBillQty As Double
        Dim Prop_S_TotBillWeight As Double
        Dim i As Integer
        Dim Prn_Count_Inter As Integer

        Dim Item_isRemind As Integer
        Dim Item_RemindAllow As Integer
        Dim ItemShrtCode As String


        Dim Prop_S_TotBillAmt As Double
        Dim Prop_S_SalesAmt As Double
        Dim Prop_S_AvgRateAmt As Double

        Dim Qty_Delv As Double

        Dim BillReturnAmt As Double

        Dim dblBill_Cash_Disc1_Perc As Double
        Dim dblBill_Cash_Disc1_Amt As Double
        Dim dblBill_Cash_Disc2_Perc As Double
        Dim dblBill_Cash_Disc2_Amt As Double
        Dim dblBill_Exchange_Amt As Double
        Dim dblVat As Double
        Dim dblBill_PakSrvChrgAmt As Double
        Dim dblBill_TCSAmt As Double
        Dim dblBill_PackAmt As Double
        Dim dblBill_FreightAmt As Double
        Dim dblBill_roundAmt As Double
        Dim dblBill_Loya_Dis_Amt As Double
        Dim dblBill_TenderAmt As Double
        Dim dblBill_BalanceAmt As Double
        Dim dblTotal_Disc_Amt As Double
        Dim StrBuff_Offer_Eng_Print As String = String.Empty

        Dim dblTotal_itm_Disc_Amt As Double
        Dim dblBill_Tot_StdDeductAmt As Double


        Dim varItem_Decimal As Integer
        ' A Double despite its name. It starts at the two bill cash discount amounts and gains
        ' (MRP − Rate) × Qty for each sold line, and it is printed near the end only when
        ' positive.
        Dim StrYouHaveSaved As Double

        Dim varRemindList As String = String.Empty
        Dim Prn_Count_total As Double

        Dim StrText_Loc() As String
        Dim StrText_Loc_Split() As String
        Dim intIndex As Integer

        Try
            ' Called before anything is drawn, so every later drawing call paints on top of
            ' whatever it produces.
            Fill_Printpage_White(sender, e)

            ' An optional header image. Its position and size come from the print settings, and an
            ' empty path skips it entirely.
            If ModPrintVariables.Sales_Print_Ini.Image <> String.Empty Then
                Dim ImagFile As Image
                ImagFile = Image.FromFile(ModPrintVariables.Sales_Print_Ini.Image)
                ' A zero configured width falls back to South − Image_Left, and a zero height
                ' falls back to 50. For example, South 280 with left 20 and both sizes 0 gives a
                ' 260 × 50 box at (20, Image_Top).
                rect = New Rectangle(ModPrintVariables.Sales_Print_Ini.Image_Left, ModPrintVariables.Sales_Print_Ini.Image_Top, IIf(ModPrintVariables.Sales_Print_Ini.Image_Width <> 0, ModPrintVariables.Sales_Print_Ini.Image_Width, South - ModPrintVariables.Sales_Print_Ini.Image_Left), IIf(ModPrintVariables.Sales_Print_Ini.Image_Height <> 0, ModPrintVariables.Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(ImagFile, rect)
                ' Image.FromFile keeps the file open until the image is disposed, so the image is
                ' released straight after drawing. A bad path throws into the Catch, which
                ' abandons the rest of the page.
                ImagFile.Dispose()
            End If

            Msg = ""

            ' The company title is drawn underlined and centred on the very first row (North 0)
            ' only when it is not blank. It uses the fixed 8-point Arial font rather than a
            ' configured one.
            If Trim(Prop_CompTitle) <> String.Empty Then
                Msg = Prop_CompTitle
                NewFont = New Font(Prn_StrFont, 8, Drawing.FontStyle.Underline)
                rect = New Rectangle(West, North, South, Height)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If

            Msg = ""
            Msg = Prop_CompName
            ' A top of −999 acts as a hide switch. The name is blanked, but DrawString still runs,
            ' with an empty string, at that position.
            If ModPrintVariables.Sales_Print_Ini.CompName_Top = -999 Then Msg = ""
            NewFont = New Font(ModPrintVariables.Sales_Print_Ini.CompName_Font_Name, ModPrintVariables.Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            ' Bold is the default, and a CompName_Font_Bold value of exactly 0 swaps in the
            ' regular style.
            If ModPrintVariables.Sales_Print_Ini.CompName_Font_Bold = 0 Then NewFont = New Font(ModPrintVariables.Sales_Print_Ini.CompName_Font_Name, ModPrintVariables.Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced by South − CompName_Left and stored back into
            ' Sales_Print_Ini, so later calls see the computed value instead of zero. For example,
            ' 280 − 10 = 270.
            If ModPrintVariables.Sales_Print_Ini.CompName_Width = 0 Then ModPrintVariables.Sales_Print_Ini.CompName_Width = South - ModPrintVariables.Sales_Print_Ini.CompName_Left
            rect = New Rectangle(ModPrintVariables.Sales_Print_Ini.CompName_Left, ModPrintVariables.Sales_Print_Ini.CompName_Top, ModPrintVariables.Sales_Print_Ini.CompName_Width, ModPrintVariables.Sales_Print_Ini.CompName_Height)
            ' Alignment is chosen by the first letter of the setting, ignoring case: "L" means
            ' left and "R" means right. Anything else, including an empty setting where Mid
            ' returns "", centres the text.
            If Mid(ModPrintVariables.Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
            ElseIf Mid(ModPrintVariables.Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            Else
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If

            ' The tag line is skipped completely when blank. It uses the same −999 hide rule, bold
            ' default, width fallback and alignment letter as the company name.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                Msg = Prop_CompTagLine

                If ModPrintVariables.Sales_Print_Ini.CompTagLine_Top = -999 Then Msg = ""
                NewFont = New Font(ModPrintVariables.Sales_Print_Ini.CompTagLine_Font_Name, ModPrintVariables.Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If ModPrintVariables.Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then NewFont = New Font(ModPrintVariables.Sales_Print_Ini.CompTagLine_Font_Name, ModPrintVariables.Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                If ModPrintVariables.Sales_Print_Ini.CompTagLine_Width = 0 Then ModPrintVariables.Sales_Print_Ini.CompTagLine_Width = South - ModPrintVariables.Sales_Print_Ini.CompTagLine_Left
                rect = New Rectangle(ModPrintVariables.Sales_Print_Ini.CompTagLine_Left, ModPrintVariables.Sales_Print_Ini.CompTagLine_Top, ModPrintVariables.Sales_Print_Ini.CompTagLine_Width, ModPrintVariables.Sales_Print_Ini.CompTagLine_Height)
                If Mid(ModPrintVariables.Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
                ElseIf Mid(ModPrintVariables.Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
                Else
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
                End If
            End If

            NewFont = New Font(ModPrintVariables.Sales_Print_Ini.CompAddr1_Font_Name, ModPrintVariables.Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If ModPrintVariables.Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then NewFont = New Font(ModPrintVariables.Sales_Print_Ini.CompAddr1_Font_Name, ModPrintVariables.Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            Msg = Prop_CompAddr
            If ModPrintVariables.Sales_Print_Ini.CompAddr1_Width = 0 Then ModPrintVariables.Sales_Print_Ini.CompAddr1_Width = South - ModPrintVariables.Sales_Print_Ini.CompAddr1_Left
            rect = New Rectangle(ModPrintVariables.Sales_Print_Ini.CompAddr1_Left, ModPrintVariables.Sales_Print_Ini.CompAddr1_Top, ModPrintVariables.Sales_Print_Ini.CompAddr1_Width, ModPrintVariables.Sales_Print_Ini.CompAddr1_Height)
            If Mid(ModPrintVariables.Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
            ElseIf Mid(ModPrintVariables.Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            Else
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If

            NewFont = New Font(ModPrintVariables.Sales_Print_Ini.CompAddr2_Font_Name, ModPrintVariables.Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If ModPrintVariables.Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then NewFont = New Font(ModPrintVariables.Sales_Print_Ini.CompAddr2_Font_Name, ModPrintVariables.Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' The second address line joins place, city and PIN with single spaces after trimming
            ' each part. Empty parts still leave their separating spaces.
            Msg = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If ModPrintVariables.Sales_Print_Ini.CompAddr2_Width = 0 Then ModPrintVariables.Sales_Print_Ini.CompAddr2_Width = South - ModPrintVariables.Sales_Print_Ini.CompAddr2_Left
            rect = New Rectangle(ModPrintVariables.Sales_Print_Ini.CompAddr2_Left, ModPrintVariables.Sales_Print_Ini.CompAddr2_Top, ModPrintVariables.Sales_Print_Ini.CompAddr2_Width, ModPrintVariables.Sales_Print_Ini.CompAddr2_Height)
            If Mid(ModPrintVariables.Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
            ElseIf Mid(ModPrintVariables.Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            Else
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If


            ' The GST/phone row is placed relative to the top of the address-2 rectangle, not its
            ' bottom. Adding Height therefore puts it 15 units below that top, whatever
            ' CompAddr2_Height is configured.
            West = 0
            North = rect.Y
            NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)

            Msg = "GSTin : " & Prop_CompTin.Trim
            ' The GST text is blanked when there is no TIN or when VAT details are switched off.
            ' The empty string is still drawn, so the row keeps its space.
            If Prop_CompTin.Trim = "" Then Msg = ""
            If Prop_Print_Vat_Details = False Then Msg = ""
            North = North + Height
            rect = New Rectangle(West, North, South, Height)
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)

            Msg = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Msg = ""
            ' The phone number shares the GST row's rectangle and is right-aligned, so both items
            ' sit on one line at opposite edges.
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)

            North = North + Height
            ' A full-width rule one row below the GST/phone row separates the company block from
            ' the bill details.
            e.Graphics.DrawLine(Pens.Black, West, North, South, North)

            ' The DUPLICATE marker takes its own centred row only when Prop_Duplicate is set.
            ' Otherwise the next band starts directly after the rule.
            If Prop_Duplicate = True Then
                Msg = "DUPLICATE"
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If


            ' From here the header bands are 20 units high until the items begin.
            Height = 20
            NewFont = New Font(Prn_StrFont, 8, FontStyle.Bold)
            ' The payment-type code in the bill head picks the band caption. "SP", "CA", "CC" and
            ' "WL" map to split, cash, card and wallet. Any other value, including empty, prints
            ' CREDIT BILL.
            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                Msg = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                Msg = "CASH BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                Msg = "CARD BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                Msg = "WALLET BILL"
            Else
                Msg = "CREDIT BILL"
            End If

            ' When tender details are not printed, the caption is reduced to a neutral "BILL"
            ' whatever the payment type is.
            If ModPrintVariables.Sales_Print_Ini.Print_Tender_Dtl = False Then
                Msg = "BILL"
            End If


            North = North + Height
            ' A black filled box over the left 35% of the width holds the caption in white text.
            ' For example, South 280 gives a 98-unit box.
            rect = New Rectangle(West, North, South * 0.35, Height)
            p.DashStyle = Drawing2D.DashStyle.Solid
            p.Color = Color.Black
            e.Graphics.FillRectangle(p.Brush, rect)
            e.Graphics.DrawString(Msg, NewFont, Brushes.White, rect, StrFormatCenter)


            StrLine = Trim(Dv_Head(0)("Bill_Ref_No").ToString)

            Msg = StrLine.Trim
            NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)
            ' The bill reference number sits in an outlined box over the right 35%. The "Bill No"
            ' label is right-aligned in the 30% just to its left. With South 280, the box spans
            ' 182–280 and the label 98–182.
            rect = New Rectangle(South - South * 0.35, North, South * 0.35, Height)
            e.Graphics.DrawRectangle(p, rect)
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)

            Msg = "Bill No"
            rect = New Rectangle(rect.Left - South * 0.3, North, South * 0.3, Height)
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)


            ' Five extra units of gap separate the band from the date/time row.
            North = rect.Top + rect.Height + 5
            Msg = "Date"
            ' The date and time row splits the width 21/30/23/26 percent into label, date, label
            ' and time, which adds up to exactly the full width.
            rect = New Rectangle(West, North, South * 0.21, Height)
            p.Color = Color.LightGray
            p.Color = Color.Black
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
            ' The date is printed day first with a four-digit year.
            Msg = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            rect = New Rectangle(rect.Left + rect.Width, North, South * 0.3, Height)
            p.Color = Color.Black
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)

            Msg = "Time"
            rect = New Rectangle(rect.Left + rect.Width, North, South * 0.23, Height)
            p.Color = Color.LightGray
            p.Color = Color.Black
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            ' The time uses a 12-hour clock with an AM/PM designator.
            Msg = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            rect = New Rectangle(rect.Left + rect.Width, North, South * 0.26, Height)
            p.Color = Color.Black
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)


            ' The cashier/counter row reuses the same 21/30/23/26 split directly below. It prints
            ' the login ID and the head's counter code.
            North = rect.Top + rect.Height
            Msg = "Cashier"
            rect = New Rectangle(West, North, South * 0.21, Height)
            p.Color = Color.LightGray
            p.Color = Color.Black
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
            Msg = Login_Id
            rect = New Rectangle(rect.Left + rect.Width, North, South * 0.3, Height)
            p.Color = Color.Black
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)

            Msg = "Counter"
            rect = New Rectangle(rect.Left + rect.Width, North, South * 0.23, Height)
            p.Color = Color.LightGray
            p.Color = Color.Black
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            Msg = Trim(Dv_Head(0)("Ctr_Code").ToString)
            rect = New Rectangle(rect.Left + rect.Width, North, South * 0.26, Height)
            p.Color = Color.Black
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)


            North = rect.Top + rect.Height
            rect = New Rectangle(West, North, South, Height)
            p.Color = Color.LightGray
            p.Color = Color.Black

            NewFont = New Font(Prn_StrFont, 9, FontStyle.Bold)

            Msg = "Description"

            ' Four column layouts are chosen from the MRP and Rate print settings. The same four
            ' are rebuilt for every item row, so headings and values line up.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.27, Height)
                ' With both MRP and Rate on, the MRP column starts 60% of the way into the
                ' Description column rather than after it. With South 280 the spans are: Desc
                ' 0–76, MRP 46–88, Qty 88–127, Rate 127–172, Disc 172–214, Amt 214–278. The Double
                ' results are rounded when converted to Integer.
                Column_Head_Rect_MRP = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width * 0.6, Column_Head_Rect_Desc.Top, South * 0.15, Height)
                Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_MRP.Left + Column_Head_Rect_MRP.Width, Column_Head_Rect_MRP.Top, South * 0.14, Height)
                Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South * 0.16, Height)
                Column_Head_Rect_Disc = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, Column_Head_Rect_Rate.Top, South * 0.15, Height)
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Disc.Left + Column_Head_Rect_Disc.Width, Column_Head_Rect_Disc.Top, South * 0.23, Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' With neither MRP nor Rate, only three columns remain. For South 280 they are
                ' Desc 0–84, Qty 84–182 and Amt 182–280.
                Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.3, Height)
                Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.35, Height)
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South * 0.35, Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' MRP without Rate gives four columns. For South 280 they are Desc 0–76, MRP
                ' 76–140, Qty 140–196 and Amt 196–280. No Disc column is built.
                Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.27, Height)
                Column_Head_Rect_MRP = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.23, Height)
                Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_MRP.Left + Column_Head_Rect_MRP.Width, Column_Head_Rect_MRP.Top, South * 0.2, Height)
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South * 0.3, Height)
            Else
                ' This branch handles Rate without MRP, and any setting values other than 0 and 1.
                ' For South 280 the spans are Desc 0–76, Qty 76–121, Rate 121–169, Disc 169–214
                ' and Amt 214–278.
                Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.27, Height)
                Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.16, Height)
                Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South * 0.17, Height)
                Column_Head_Rect_Disc = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, Column_Head_Rect_Rate.Top, South * 0.16, Height)
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Disc.Left + Column_Head_Rect_Disc.Width, Column_Head_Rect_Disc.Top, South * 0.23, Height)
            End If


            ' Per-column settings can override the computed layout. When a column's Print flag is
            ' 1, its left and width come from the settings while the top stays on the header row.
            ' These overrides apply after the percentage layout, so they win.
            With Sales_Print_Ini
                'Print_Item_MRP/ Print_Item_Rate / Print_Item_Desc / Print_Item_Qty / print_item_amt / 
                If Val(.Print_Item_Desc(.Print)) = 1 Then
                    Column_Head_Rect_Desc = New Rectangle(Val(.Print_Item_Desc(.Left)), North, Val(.Print_Item_Desc(.Width)), Height)
                End If
                If Val(.Print_Item_Rate(.Print)) = 1 Then Column_Head_Rect_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), North, Val(.Print_Item_Rate(.Width)), Height)
                If Val(.Print_Item_MRP(.Print)) = 1 Then Column_Head_Rect_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), North, Val(.Print_Item_MRP(.Width)), Height)
                If Val(.Print_Item_Qty(.Print)) = 1 Then Column_Head_Rect_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), North, Val(.Print_Item_Qty(.Width)), Height)
                If Val(.Print_Item_Amt(.Print)) = 1 Then Column_Head_Rect_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), North, Val(.Print_Item_Amt(.Width)), Height)
            End With


            ' Description, Qty and Amt headings are always drawn, Disc unless the Rate flag is
            ' 0; Rate and Mrp only when their print flag is 1.
            e.Graphics.DrawString("Description", NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormatRight)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("Mrp", NewFont, Brushes.Black, Column_Head_Rect_MRP, StrFormatRight)
            e.Graphics.DrawString("Qty", NewFont, Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)
            If Val(Config_Var_Print_Rate_Bill_Value) <> 0 Then e.Graphics.DrawString("Disc", NewFont, Brushes.Black, Column_Head_Rect_Disc, StrFormatRight)
            e.Graphics.DrawString("Amt", NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)

            p.Color = Color.Black
            p.DashStyle = Drawing2D.DashStyle.Solid

            ' Solid rules above and below the heading row frame it.
            e.Graphics.DrawLine(p, West, North, South, North)
            e.Graphics.DrawLine(p, West, North + Height, South, North + Height)

            ' Header_Rect marks the top of the item area. Its height is filled in after the loop
            ' so it reaches the bottom of the last drawn row.
            Header_Rect = New Rectangle(Column_Head_Rect_Desc.Left, Column_Head_Rect_Desc.Top + Column_Head_Rect_Desc.Height, South, 0)

            'Print Item
            Prn_Count = 0
            ' Bill-level amounts are read once from the first head row. Val turns empty or
            ' non-numeric text into 0, so a missing amount simply suppresses its row further down.
            Prop_S_SalesAmt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString)
            Prop_S_TotBillAmt = Val(Dv_Head(0)("Bill_Net_Amt").ToString)
            dblTotal_itm_Disc_Amt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString)
            dblBill_Cash_Disc1_Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString)
            dblBill_Cash_Disc1_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString)
            dblTotal_Disc_Amt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString)
            dblBill_Cash_Disc2_Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString)
            dblBill_Cash_Disc2_Amt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString)
            dblBill_Exchange_Amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString)
            dblVat = Val(Dv_Head(0)("Bill_Vat_Amt").ToString)
            dblBill_PakSrvChrgAmt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString)
            dblBill_TCSAmt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString)
            dblBill_PackAmt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString)
            dblBill_FreightAmt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString)
            dblBill_roundAmt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString)
            dblBill_Loya_Dis_Amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString)
            dblBill_TenderAmt = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString)
            dblBill_BalanceAmt = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString)
            Prop_S_TotBillQty = Val(Dv_Head(0)("Bill_Total_Qty").ToString)
            ' Every item column starts with Verdana 8-point bold. A column's font changes only if
            ' its per-column setting is enabled inside the loop, and once changed it stays changed
            ' for later lines and later sections.
            NewFont = New Font("Verdana", 8, FontStyle.Bold)
            ' Item rows use the configured line height. It stays in effect through the returns
            ' section and the discount total.
            Height = ModPrintVariables.Sales_Print_Ini.LineItemHeight
            ' The savings figure begins with the two bill cash discounts. Each sold line then adds
            ' its own MRP-over-rate difference.
            StrYouHaveSaved = dblBill_Cash_Disc1_Amt + dblBill_Cash_Disc2_Amt
            Prop_S_TotBillWeight = 0
            Prn_strFormat = Prn_StrFont
            Prn_intFontSize = 8
            Prn_blnFontBold = False

            Prn_Newfont_Desc = NewFont
            Prn_Newfont_Rate = NewFont
            Prn_Newfont_MRP = NewFont
            Prn_Newfont_Qty = NewFont
            Prn_Newfont_Amt = NewFont

            For I = 0 To Dv_Dtl.Count - 1

                ' Lines with any void quantity are skipped outright. They are not drawn, not
                ' counted in Prn_Count and not added to any total or list.
                If Val(Dv_Dtl(I)("Bill_Void_Qty").ToString & "") = 0 Then
                    Itm_Code = Val(Dv_Dtl(I)("Bill_Item_Code").ToString & "")
                    Desc = Trim(Dv_Dtl(I)("Bill_Item_Name").ToString & "").ToUpper
                    Qty = Val(Dv_Dtl(I)("Bill_Qty").ToString & "")
                    Qty_Free = Val(Dv_Dtl(I)("Bill_Free_Qty").ToString & "")
                    Rate = Val(Dv_Dtl(I)("Bill_Selling").ToString & "")
                    MRP = Val(Dv_Dtl(I)("Bill_Mrp").ToString & "")
                    Var_S_disc_pers = Val(Dv_Dtl(I)("Bill_Item_Disc_Perc").ToString & "")
                    Var_S_DiscAmt = Val(Dv_Dtl(I)("Bill_Item_Disc_Amt").ToString & "")
                    Var_S_Disc2Amt = Val(Dv_Dtl(I)("Bill_Item_Disc2_Amt").ToString & "")
                    Var_S_Exchange_Amt = Val(Dv_Dtl(I)("Bill_Exchange_amt").ToString & "")
                    Var_S_Gamt = Val(Dv_Dtl(I)("Bill_Basic_Amt").ToString & "")
                    Var_S_Namt = Val(Dv_Dtl(I)("Bill_Net_Amt").ToString & "")
                    Var_S_Vatamt = Val(Dv_Dtl(I)("Bill_Vat_Amt").ToString & "")
                    OfferVar = Trim(Dv_Dtl(I)("Bill_Cust_Offer").ToString & "")
                    ' The variant ID is found in two hops: the detail's batch code locates a batch
                    ' row, and that row's variant code locates a variant row. A negative Find
                    ' result at either hop leaves Varnt_ID empty.
                    Variant_Loop = Dv_Batch.Find(Val(Dv_Dtl(I)("Bill_Batch_Code").ToString & ""))
                    If Variant_Loop >= 0 Then
                        Variant_Loop = Dv_Variant.Find(Val(Dv_Batch(Variant_Loop)("Batch_Variant_Code").ToString & ""))
                    End If
                    Varnt_ID = If(Variant_Loop >= 0, Dv_Variant(Variant_Loop)("Var_ID") & "", "")

                    Item_Loop = Dv_Item.Find(Itm_Code)
                    ' Item-derived values are reset for every line, so a line whose item is not
                    ' found in Dv_Item prints with 0 decimals, no reminder and no code row text.
                    Item_Decimal = 0
                    Item_isRemind = 0
                    Item_RemindAllow = 0
                    ItemShrtCode = String.Empty
                    Itm_Cod = ""
                    If Item_Loop >= 0 Then
                        Item_Decimal = Val(Dv_Item(Item_Loop)("item_decimal").ToString & "")
                        Item_isRemind = Val(Dv_Item(Item_Loop)("item_is_remind").ToString & "")
                        Item_RemindAllow = Val(Dv_Item(Item_Loop)("item_remind_qty").ToString & "")
                        ' Itm_Cod is declared outside the loop and is cleared for each line.
                        ' It is set only when the item's Item_ID is not "0" or when a variant
                        ' ID was found. Otherwise the code row stays empty.
                        If Trim(Dv_Item(Item_Loop)("Item_ID").ToString & "") <> "0" Then Itm_Cod = Trim(Dv_Item(Item_Loop)("Item_ID").ToString & "")
                        If Varnt_ID <> "" Then Itm_Cod = Varnt_ID
                        ' When the item master has a real ID, its name replaces the name stored on
                        ' the bill line. Both are upper-cased.
                        If Trim(Dv_Item(Item_Loop)("Item_ID").ToString & "") <> "0" Then Desc = Trim(Dv_Item(Item_Loop)("item_name").ToString & "").ToUpper
                        ' A regional short name is used only when a regional language font is
                        ' configured and the item has one. It then replaces the upper-cased name
                        ' on the first row of the line.
                        If Trim(Dv_Item(Item_Loop)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(Item_Loop)("item_lngShort_Name").ToString & "") <> "" Then ItemShrtCode = Trim(Dv_Item(Item_Loop)("item_lngShort_Name").ToString & "")
                    End If

                    ' MRP is raised to the selling rate when lower, so a line never contributes a
                    ' negative saving. For example, MRP 90 at rate 100 becomes 100 and saves 0.
                    If MRP < Rate Then MRP = Rate

                    Qty_Delv = 0
                    ' The delivered quantity is looked up by the line's serial number in the
                    ' delivery detail view. It is rounded to the item's decimal places, e.g. 2
                    ' decimals uses "#0.00".
                    If Dv_DelivDtl.Count > 0 Then
                        Item_Loop = Dv_DelivDtl.Find(Val(Dv_Dtl(I)("Bill_sno").ToString & ""))
                        If Item_Loop >= 0 Then
                            Qty_Delv = Dv_DelivDtl(Item_Loop)("Deliv_Qty").ToString
                            Qty_Delv = Format(Qty_Delv, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        End If
                    End If

                    ' Weight only totals positive quantities of items that allow decimals. For
                    ' example, 1.250 and 0.500 on decimal items give 1.75, while whole-number
                    ' items add nothing.
                    If Item_Decimal > 0 Then
                        If Qty > 0 Then Prop_S_TotBillWeight = Prop_S_TotBillWeight + Qty
                    End If

                    ' The count rises for every non-void line, including return lines that go to
                    ' Kot. It is later printed as the "Items" count and used as the offer serial.
                    Prn_Count = Prn_Count + 1

                    ' A line is drawn as a sale when its billed or free quantity is positive.
                    ' Anything else, such as a negative quantity, goes to the return list in the
                    ' Else branch.
                    If Qty > 0 Or Qty_Free > 0 Then
                        ' The quantity text uses the item's decimal count, for example 3 decimals
                        ' formats 2.5 as "2.500". varItem_Decimal keeps the largest count seen
                        ' among drawn lines, for the total quantity.
                        Snew = Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        If Item_Decimal > varItem_Decimal Then varItem_Decimal = Item_Decimal
                        Msg = LSet(Mid(Desc, 1, South - 22), South - 22) & RSet(Format(Rate, ModCommon_Variables.Format_AmtWithPaise), 7) & RSet(Snew, 7) & RSet(Format(Var_S_Gamt, ModCommon_Variables.Format_AmtWithPaise), 8)

                        ' Each line starts where the previous line's last row ended, because the
                        ' Description rectangle carries over between iterations. The first line
                        ' starts just below the heading row.
                        North = Column_Head_Rect_Desc.Top + Column_Head_Rect_Desc.Height
                        If Prn_Count > 1 Then
                            p.Color = Color.Black
                            p.DashStyle = Drawing2D.DashStyle.Dot
                        End If
                        Column_Head_Rect_Desc = New Rectangle(West, North, South, Height)

                        ' The first row of a line spans the full width and shows only the name:
                        ' either the regional short name in the regional font, or the upper-cased
                        ' name in the Description font.
                        If ItemShrtCode <> "" Then
                            Draw_With_Temp_Font(e.Graphics, ItemShrtCode, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, NewFont.Style), Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                        Else
                            e.Graphics.DrawString(Desc, Prn_Newfont_Desc, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                        End If
                        ItemShrtCode = ""
                        ' From here on Desc holds two spaces plus the item code, not the name.
                        ' The second row prints that code. The delivered-product list and
                        ' pass-item list built further down record the name kept in Desc_Rec.
                        Desc_Rec = Desc
                        Desc = "  " & Itm_Cod
                        ' The second row, one line height lower, carries the code and the numeric
                        ' columns.
                        North = North + Height

                        ' The column rectangles are rebuilt at the new row position using the same
                        ' four layouts as the headings, so every value falls under its heading.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.27, Height)
                            Column_Head_Rect_MRP = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width * 0.6, Column_Head_Rect_Desc.Top, South * 0.15, Height)
                            Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_MRP.Left + Column_Head_Rect_MRP.Width, Column_Head_Rect_MRP.Top, South * 0.14, Height)
                            Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South * 0.16, Height)
                            Column_Head_Rect_Disc = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, Column_Head_Rect_Rate.Top, South * 0.15, Height)
                            Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Disc.Left + Column_Head_Rect_Disc.Width, Column_Head_Rect_Disc.Top, South * 0.23, Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.3, Height)
                            Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.35, Height)
                            Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South * 0.35, Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.27, Height)
                            Column_Head_Rect_MRP = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.23, Height)
                            Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_MRP.Left + Column_Head_Rect_MRP.Width, Column_Head_Rect_MRP.Top, South * 0.2, Height)
                            Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South * 0.3, Height)
                        Else
                            Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.27, Height)
                            Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.16, Height)
                            Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South * 0.17, Height)
                            Column_Head_Rect_Disc = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, Column_Head_Rect_Rate.Top, South * 0.16, Height)
                            Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Disc.Left + Column_Head_Rect_Disc.Width, Column_Head_Rect_Disc.Top, South * 0.23, Height)
                        End If

                        With Sales_Print_Ini
                            'Print_Item_MRP/ Print_Item_Rate / Print_Item_Desc / Print_Item_Qty / print_item_amt / 
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                ' When enabled, a column's settings replace its position, width
                                ' and height, and also its font. An empty font name falls back to
                                ' Arial, a size of 0 or less falls back to 8, and a nonzero bold
                                ' setting makes it bold.
                                Column_Head_Rect_Desc = New Rectangle(Val(.Print_Item_Desc(.Left)), North, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                Prn_strFormat = .Print_Item_Desc(.FontName)
                                If Prn_strFormat = String.Empty Then Prn_strFormat = Prn_StrFont
                                Prn_intFontSize = Val(.Print_Item_Desc(.FontSize))
                                If Prn_intFontSize <= 0 Then Prn_intFontSize = 8
                                Prn_blnFontBold = IIf(Val(.Print_Item_Desc(.FontBold)) <> 0, True, False)
                                Prn_StrFontStyles = FontStyle.Regular
                                If Prn_blnFontBold = True Then Prn_StrFontStyles = FontStyle.Bold
                                Prn_Newfont_Desc = New Font(Prn_strFormat, Prn_intFontSize, Prn_StrFontStyles)
                            End If
                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                Column_Head_Rect_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), North, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                Prn_strFormat = .Print_Item_Rate(.FontName)
                                If Prn_strFormat = String.Empty Then Prn_strFormat = Prn_StrFont
                                Prn_intFontSize = Val(.Print_Item_Rate(.FontSize))
                                If Prn_intFontSize <= 0 Then Prn_intFontSize = 8
                                Prn_blnFontBold = IIf(Val(.Print_Item_Rate(.FontBold)) <> 0, True, False)
                                Prn_StrFontStyles = FontStyle.Regular
                                If Prn_blnFontBold = True Then Prn_StrFontStyles = FontStyle.Bold
                                Prn_Newfont_Rate = New Font(Prn_strFormat, Prn_intFontSize, Prn_StrFontStyles)
                            End If
                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                Column_Head_Rect_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), North, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                Prn_strFormat = .Print_Item_MRP(.FontName)
                                If Prn_strFormat = String.Empty Then Prn_strFormat = Prn_StrFont
                                Prn_intFontSize = Val(.Print_Item_MRP(.FontSize))
                                If Prn_intFontSize <= 0 Then Prn_intFontSize = 8
                                Prn_blnFontBold = IIf(Val(.Print_Item_MRP(.FontBold)) <> 0, True, False)
                                Prn_StrFontStyles = FontStyle.Regular
                                If Prn_blnFontBold = True Then Prn_StrFontStyles = FontStyle.Bold
                                Prn_Newfont_MRP = New Font(Prn_strFormat, Prn_intFontSize, Prn_StrFontStyles)
                            End If
                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                Column_Head_Rect_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), North, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                Prn_strFormat = .Print_Item_Qty(.FontName)
                                If Prn_strFormat = String.Empty Then Prn_strFormat = Prn_StrFont
                                Prn_intFontSize = Val(.Print_Item_Qty(.FontSize))
                                If Prn_intFontSize <= 0 Then Prn_intFontSize = 8
                                Prn_blnFontBold = IIf(Val(.Print_Item_Qty(.FontBold)) <> 0, True, False)
                                Prn_StrFontStyles = FontStyle.Regular
                                If Prn_blnFontBold = True Then Prn_StrFontStyles = FontStyle.Bold
                                Prn_Newfont_Qty = New Font(Prn_strFormat, Prn_intFontSize, Prn_StrFontStyles)
                            End If
                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                Column_Head_Rect_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), North, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                Prn_strFormat = .Print_Item_Amt(.FontName)
                                If Prn_strFormat = String.Empty Then Prn_strFormat = Prn_StrFont
                                Prn_intFontSize = Val(.Print_Item_Amt(.FontSize))
                                If Prn_intFontSize <= 0 Then Prn_intFontSize = 8
                                Prn_blnFontBold = IIf(Val(.Print_Item_Amt(.FontBold)) <> 0, True, False)
                                Prn_StrFontStyles = FontStyle.Regular
                                If Prn_blnFontBold = True Then Prn_StrFontStyles = FontStyle.Bold
                                Prn_Newfont_Amt = New Font(Prn_strFormat, Prn_intFontSize, Prn_StrFontStyles)
                            End If
                        End With

                        ' A billed line prints the code and then the rate, MRP, quantity, amount
                        ' and discount, subject to the same MRP/Rate switches as the headings. The
                        ' amount is gross minus both discounts: gross 300 with discounts 20 and 10
                        ' shows 270, with 30 in Disc.
                        If Qty > 0 Then

                            If ItemShrtCode <> "" Then
                                Draw_With_Temp_Font(e.Graphics, ItemShrtCode, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, NewFont.Style), Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                            Else
                                e.Graphics.DrawString(Desc, Prn_Newfont_Desc, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                            End If
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Rate, ModCommon_Variables.Format_AmtWithPaise), Prn_Newfont_Rate, Brushes.Black, Column_Head_Rect_Rate, StrFormatRight)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(MRP, ModCommon_Variables.Format_AmtWithPaise), Prn_Newfont_MRP, Brushes.Black, Column_Head_Rect_MRP, StrFormatRight)
                            e.Graphics.DrawString(Snew, Prn_Newfont_Qty, Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)
                            e.Graphics.DrawString(Format(Var_S_Gamt - (Var_S_DiscAmt + Var_S_Disc2Amt), ModCommon_Variables.Format_AmtWithPaise), Prn_Newfont_Amt, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                            If Val(Config_Var_Print_Rate_Bill_Value) <> 0 Then e.Graphics.DrawString(Format(Var_S_DiscAmt + Var_S_Disc2Amt, ModCommon_Variables.Format_AmtWithPaise), Prn_Newfont_Amt, Brushes.Black, Column_Head_Rect_Disc, StrFormatRight)

                            StrYouHaveSaved = StrYouHaveSaved + ((MRP - Rate) * Qty)
                        ElseIf Qty_Free > 0 And Qty = 0 Then
                            Snew = Format(Qty_Free, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                            If ItemShrtCode <> "" Then
                                Draw_With_Temp_Font(e.Graphics, ItemShrtCode, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                            Else
                                Draw_With_Temp_Font(e.Graphics, Desc, New Font(Prn_Newfont_Desc.Name, Prn_Newfont_Desc.Size, FontStyle.Bold), Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                            End If
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Rate, ModCommon_Variables.Format_AmtWithPaise), New Font(Prn_Newfont_Rate.Name, Prn_Newfont_Rate.Size, FontStyle.Bold), Brushes.Black, Column_Head_Rect_Rate, StrFormatRight)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(MRP, ModCommon_Variables.Format_AmtWithPaise), New Font(Prn_Newfont_MRP.Name, Prn_Newfont_MRP.Size, FontStyle.Bold), Brushes.Black, Column_Head_Rect_MRP, StrFormatRight)
                            Draw_With_Temp_Font(e.Graphics, Snew, New Font(Prn_Newfont_Qty.Name, Prn_Newfont_Qty.Size, FontStyle.Bold), Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(Prn_Newfont_Amt.Name, Prn_Newfont_Amt.Size + 1, FontStyle.Bold), Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)

                        End If

                        ' A line with both billed and free quantity gets an extra 15-unit row
                        ' labelled "Free Qty". The label is clipped to end where the Qty column
                        ' starts, and the free quantity appears under Qty.
                        If Qty_Free > 0 And Qty > 0 Then
                            Snew = Format(Qty_Free, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))

                            North = Column_Head_Rect_Desc.Top + Column_Head_Rect_Desc.Height
                            Column_Head_Rect_Desc = New Rectangle(West, North, Column_Head_Rect_Qty.Left, 15)
                            Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Qty.Left, Column_Head_Rect_Desc.Top, Column_Head_Rect_Qty.Width, 15)
                            Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Rate.Left, Column_Head_Rect_Qty.Top, Column_Head_Rect_Rate.Width, 15)
                            Column_Head_Rect_Disc = New Rectangle(Column_Head_Rect_Disc.Left, Column_Head_Rect_Rate.Top, Column_Head_Rect_Disc.Width, 15)
                            Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, Column_Head_Rect_Qty.Top, Column_Head_Rect_Amt.Width, 15)

                            Msg = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, Msg, New Font(Prn_Newfont_Desc.Name, Prn_Newfont_Desc.Size, FontStyle.Bold), Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                            Draw_With_Temp_Font(e.Graphics, Snew, New Font(Prn_Newfont_Qty.Name, Prn_Newfont_Qty.Size, FontStyle.Bold), Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)
                        End If

                        ' A nonzero per-line exchange amount adds a 15-unit "Exchange Dis" row
                        ' with the amount in the Amt column. The label may extend up to the Amt
                        ' column's left edge.
                        If Not Var_S_Exchange_Amt = 0 Then
                            North = Column_Head_Rect_Desc.Top + Column_Head_Rect_Desc.Height
                            Column_Head_Rect_Desc = New Rectangle(West, North, Column_Head_Rect_Amt.Left, 15)
                            Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Rate.Left, Column_Head_Rect_Desc.Top, Column_Head_Rect_Rate.Width, 15)
                            Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Qty.Left, Column_Head_Rect_Rate.Top, Column_Head_Rect_Qty.Width, 15)
                            Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, Column_Head_Rect_Qty.Top, Column_Head_Rect_Amt.Width, 15)

                            Msg = "Exchange Dis"
                            e.Graphics.DrawString(Msg, Prn_Newfont_Desc, Brushes.Black, Column_Head_Rect_Desc, StrFormat)

                            e.Graphics.DrawString(Format(Var_S_Exchange_Amt, ModCommon_Variables.Format_AmtWithPaise), Prn_Newfont_Amt, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                        End If
                        ' When a delivery prefix is configured, the delivered quantity is printed
                        ' inline under the line as prefix plus quantity. It is then zeroed, so the
                        ' line does not also go into the delivered product list.
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Qty_Delv) > 0 Then
                            Snew = Format(Qty_Delv, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                            Snew = Sales_Print_Ini.Print_Delivery_Prefix & " " & Snew

                            North = Column_Head_Rect_Desc.Top + Column_Head_Rect_Desc.Height
                            Column_Head_Rect_Desc = New Rectangle(West, North, Column_Head_Rect_Qty.Left, 15)
                            Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Rate.Left, Column_Head_Rect_Desc.Top, Column_Head_Rect_Rate.Width, 15)
                            Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Qty.Left, Column_Head_Rect_Rate.Top, Column_Head_Rect_Qty.Width, 15)
                            Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, Column_Head_Rect_Qty.Top, Column_Head_Rect_Amt.Width, 15)

                            Msg = "Delivered"
                            Draw_With_Temp_Font(e.Graphics, Msg, New Font(Prn_Newfont_Desc.Name, Prn_Newfont_Desc.Size + 1, FontStyle.Bold), Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                            Draw_With_Temp_Font(e.Graphics, Snew, New Font(Prn_Newfont_Qty.Name, Prn_Newfont_Qty.Size + 1, FontStyle.Bold), Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)
                            Qty_Delv = 0
                        End If
                        ' Only lines whose delivered quantity was not printed inline reach this
                        ' step, which means only those with no delivery prefix configured. Those
                        ' lines feed the Delivered Product List in the home-delivery section.
                        If Val(Qty_Delv) > 0 Then
                            Snew = Format(Val(Qty_Delv), IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                            If buffstring <> String.Empty Then buffstring = buffstring & vbCrLf
                            ' Delivered-list record with three "-+-" fields: description,
                            ' rate, quantity. Text containing "-+-" would shift the fields
                            ' when the record is split.
                            buffstring = buffstring & LSet(Mid(Desc_Rec, 1, 18), 18) & "-+-" & Format(Rate, ModCommon_Variables.Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Snew, 7)
                        End If
                        ' Offer records are added only for lines with a non-empty offer text,
                        ' which is cut to 20 characters. The serial is padded to 5 characters.
                        If OfferVar <> String.Empty Then
                            If StrBuff_Offer_Eng_Print <> String.Empty Then StrBuff_Offer_Eng_Print = StrBuff_Offer_Eng_Print & vbCrLf
                            ' The offer list's BillQty column shows the billed quantity. The
                            ' serial is Prn_Count, so it counts every non-void line, not only
                            ' lines with offers.
                            StrBuff_Offer_Eng_Print = StrBuff_Offer_Eng_Print & LSet(CStr(Prn_Count), 5) & "-+-" & Mid(OfferVar, 1, 20) & "-+-" & RSet(Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal))), 7)
                        End If
                        ' A line goes to the pass list when the item is flagged as a reminder
                        ' and the billed quantity exceeds the allowed quantity. Record fields
                        ' are item name, quantity and net amount.
                        If Val(Item_isRemind) > 0 And Val(Item_RemindAllow) < Val(Qty) Then
                            Snew = Format(Val(Qty), IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                            If varRemindList <> String.Empty Then varRemindList = varRemindList & vbCrLf
                            varRemindList = varRemindList & LSet(Mid(Desc_Rec, 1, 18), 18) & "-+-" & RSet(Snew, 7) & "-+-" & Format(Var_S_Namt, ModCommon_Variables.Format_AmtWithPaise).PadLeft(7)
                            ' Prn_Count_total keeps the running sum of the listed net amounts.
                            Prn_Count_total = Val(Prn_Count_total) + Val(Var_S_Namt)
                        End If

                    Else
                        ' A return-line record keeps the name (at most 18 characters, padded),
                        ' rate, quantity, combined discount and amount, in that order. Desc still
                        ' holds the name here, because the swap to the code happens only in the
                        ' drawn branch.
                        Snew = Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        If Kot <> String.Empty Then Kot = Kot & vbCrLf

                        Kot = Kot & LSet(Mid(Desc, 1, 18), 18) & "-+-" & Format(Rate, ModCommon_Variables.Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Snew, 7) & _
                        "-+-" & Format((Var_S_DiscAmt + Var_S_Disc2Amt), ModCommon_Variables.Format_AmtWithPaise).PadLeft(7) & "-+-" & _
                        Format(Var_S_Gamt - (Var_S_DiscAmt + Var_S_Disc2Amt), ModCommon_Variables.Format_AmtWithPaise).PadLeft(8)
                        ' The return total sums each such line's gross minus its discounts. For
                        ' example, a line with gross −200 and no discount adds −200.
                        BillReturnAmt = BillReturnAmt + Var_S_Gamt - (Var_S_DiscAmt + Var_S_Disc2Amt)
                    End If


                    Prop_S_AvgRateAmt = Prop_S_AvgRateAmt + Var_S_Gamt
                    ' The line-discount sum covers every non-void line, drawn or returned. It is
                    ' subtracted in the Sales figure of the returns section.
                    dblBill_Tot_StdDeductAmt = dblBill_Tot_StdDeductAmt + (Var_S_DiscAmt + Var_S_Disc2Amt)
                End If
            Next

            ' The item area is stretched to the bottom of the last Amt rectangle drawn, which
            ' includes any Free Qty, exchange or delivered rows. With no drawn lines, that
            ' rectangle is still the heading's, so the height comes out 0.
            Header_Rect = New Rectangle(Header_Rect.Left, Header_Rect.Top, Header_Rect.Width, Column_Head_Rect_Amt.Top + Column_Head_Rect_Amt.Height - Header_Rect.Top)

            ' The next section starts three units below the item area, or two units when the
            ' returns section follows.
            North = Header_Rect.Top + Header_Rect.Height + 3

            ' The returns section appears only when the return total is nonzero. Return lines that
            ' net to exactly 0 are therefore never listed.
            If BillReturnAmt <> 0 Then
                North = Header_Rect.Top + Header_Rect.Height + 2
                Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.67, Height)
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.33, Height)
                Msg = "Sales : "
                e.Graphics.DrawString(Msg, Prn_Newfont_Desc, Brushes.Black, Column_Head_Rect_Desc, StrFormatRight)
                ' The Sales figure is the head's basic amount minus all line discounts minus the
                ' return total. For example, 1000 − 50 − (−200) gives 1150.
                Msg = Format(Prop_S_SalesAmt - dblBill_Tot_StdDeductAmt - BillReturnAmt, ModCommon_Variables.Format_AmtWithPaise)
                e.Graphics.DrawString(Msg, Prn_Newfont_Amt, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)

                North = North + Height
                ' Kot holds one record per return line, in bill order, and each record is drawn on
                ' its own row using a fixed five-column layout whatever the MRP/Rate settings are.
                StrText_Loc = Split(Kot, vbCrLf)
                For intIndex = 0 To UBound(StrText_Loc)
                    North = North + Height
                    StrText_Loc_Split = Split(StrText_Loc(intIndex), "-+-")
                    Desc = Trim(StrText_Loc_Split(0))
                    ' The split text fields are converted back to numbers through implicit
                    ' conversion and Val before being formatted again for printing.
                    Rate = Trim(StrText_Loc_Split(1))
                    Snew = Trim(StrText_Loc_Split(2))
                    Var_S_DiscAmt = Trim(StrText_Loc_Split(3))
                    Var_S_Gamt = Trim(StrText_Loc_Split(4))

                    Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.27, Height)
                    Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.16, Height)
                    Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South * 0.17, Height)
                    Column_Head_Rect_Disc = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, Column_Head_Rect_Rate.Top, South * 0.16, Height)
                    Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Disc.Left + Column_Head_Rect_Disc.Width, Column_Head_Rect_Disc.Top, South * 0.23, Height)
                    ' A record whose name is "Discount" (ignoring case) shows only its label and
                    ' the amount field. Every other record fills all five columns, with quantity
                    ' drawn in the MRP column font.
                    If Not Trim(Desc).ToUpper = Trim("Discount").ToUpper Then
                        e.Graphics.DrawString(Desc, Prn_Newfont_Desc, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                        e.Graphics.DrawString(Format(Val(Rate), ModCommon_Variables.Format_AmtWithPaise), Prn_Newfont_Rate, Brushes.Black, Column_Head_Rect_Rate, StrFormatRight)
                        e.Graphics.DrawString(Snew, Prn_Newfont_MRP, Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)
                        e.Graphics.DrawString(Format(Val(Var_S_DiscAmt), ModCommon_Variables.Format_AmtWithPaise), Prn_Newfont_Amt, Brushes.Black, Column_Head_Rect_Disc, StrFormatRight)
                        e.Graphics.DrawString(Format(Val(Var_S_Gamt), ModCommon_Variables.Format_AmtWithPaise), Prn_Newfont_Amt, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                    Else
                        Msg = "Discount"
                        e.Graphics.DrawString(Msg, Prn_Newfont_Desc, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                        e.Graphics.DrawString(Format(Val(Var_S_Gamt), ModCommon_Variables.Format_AmtWithPaise), Prn_Newfont_Amt, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                    End If
                Next

                North = North + Height
                ' The "Return :" total row is printed only when Kot has at least two records. A
                ' single return line is listed without a separate total.
                If UBound(StrText_Loc) > 0 Then
                    Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.67, Height)
                    Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.33, Height)
                    Msg = "Return : "
                    e.Graphics.DrawString(Msg, Prn_Newfont_Desc, Brushes.Black, Column_Head_Rect_Desc, StrFormatRight)
                    Msg = Format(BillReturnAmt, ModCommon_Variables.Format_AmtWithPaise)
                    e.Graphics.DrawString(Msg, Prn_Newfont_Amt, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                    North = North + Height
                End If

            End If


            ' The total item discount sits in whatever Disc column the rectangle chain last
            ' set. After a Return section that is the fixed five-column layout; otherwise it
            ' is the last sold line's layout, or its Amt column when that layout has no Disc.
            If Not Val(dblTotal_itm_Disc_Amt) = 0 Then
                North = North + Height
                If Val(Config_Var_Print_Rate_Bill_Value) = 0 And BillReturnAmt = 0 Then Column_Head_Rect_Disc = Column_Head_Rect_Amt
                ' The discount total moves down to the current row and keeps the chosen column's
                ' left edge, width and height.
                Column_Head_Rect_Disc = New Rectangle(Column_Head_Rect_Disc.Left, North, Column_Head_Rect_Disc.Width, Column_Head_Rect_Disc.Height)
                e.Graphics.DrawString(Format(dblTotal_itm_Disc_Amt, ModCommon_Variables.Format_AmtWithPaise), Prn_Newfont_Amt, Brushes.Black, Column_Head_Rect_Disc, StrFormatRight)

                ' The label sits in a 100-unit box that ends where the amount starts. The same
                ' label-beside-amount pattern repeats for every adjustment row below.
                rect = New Rectangle(Column_Head_Rect_Disc.Left - 100, North, 100, Height)
                Msg = "Total Dis :"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
                North = North + Height

            End If


            p.DashStyle = Drawing2D.DashStyle.Solid
            ' The solid rule closes the item, return and discount area across the full width.
            e.Graphics.DrawLine(p, West, North, South, North)

            Height = 15
            rect = New Rectangle(West, North, South, Height)
            ' The footer note shares its row with the first Total. It carries the GST suffix only
            ' when VAT details are printed.
            Msg = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then Msg = "E & O.E."
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)


            ' The Amt column last set above is widened by 5 units to the left. All adjustment rows
            ' below reuse this left edge and width.
            Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left - 5, North, Column_Head_Rect_Amt.Width + 5, Height)
            ' The first Total is the head's basic amount less the item discount and the second
            ' item discount from the head. For example, 1000 − 40 − 10 gives 950.
            Msg = RSet(Format(Prop_S_SalesAmt - dblTotal_itm_Disc_Amt - dblTotal_Disc_Amt, ModCommon_Variables.Format_AmtWithPaise), 12)
            NewFont = New Font(Prn_StrFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)

            rect = New Rectangle(Column_Head_Rect_Amt.Left - 100, North, 100, Height)
            NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)
            Msg = "Total : "
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)


            ' Each adjustment row appears only when its head amount is nonzero and moves down one
            ' 15-unit row. The "#####.00" format drops a leading zero, so 0.5 prints as ".50" and
            ' 12.5 as "12.50", padded to 10 characters.
            If Not Val(dblBill_PakSrvChrgAmt) = 0 Then
                North = North + Height
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, North, Column_Head_Rect_Amt.Width, Height)
                Msg = RSet(Format(dblBill_PakSrvChrgAmt, "#####.00"), 10)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                rect = New Rectangle(Column_Head_Rect_Amt.Left - 100, North, 100, Height)
                Msg = "(+) SrvChrg  :"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            End If

            If Not Val(dblBill_TCSAmt) = 0 Then
                North = North + Height
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, North, Column_Head_Rect_Amt.Width, Height)
                Msg = RSet(Format(dblBill_TCSAmt, "#####.00"), 10)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                rect = New Rectangle(Column_Head_Rect_Amt.Left - 100, North, 100, Height)
                Msg = "(+) TCS      :"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            End If
            If Not Val(dblBill_PackAmt) = 0 Then
                North = North + Height
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, North, Column_Head_Rect_Amt.Width, Height)
                Msg = RSet(Format(dblBill_PackAmt, "#####.00"), 10)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                rect = New Rectangle(Column_Head_Rect_Amt.Left - 100, North, 100, Height)
                Msg = "(+) Packing  :"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            End If
            If Not Val(dblBill_FreightAmt) = 0 Then
                North = North + Height
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, North, Column_Head_Rect_Amt.Width, Height)
                Msg = RSet(Format(dblBill_FreightAmt, "#####.00"), 10)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                rect = New Rectangle(Column_Head_Rect_Amt.Left - 100, North, 100, Height)
                Msg = "(+) Freight  :"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            End If

            ' The cash discount and offer discount rows show the same two head amounts that were
            ' used to seed the savings figure.
            If Not Val(dblBill_Cash_Disc1_Amt) = 0 Then
                North = North + Height
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, North, Column_Head_Rect_Amt.Width, Height)
                Msg = RSet(Format(dblBill_Cash_Disc1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                rect = New Rectangle(Column_Head_Rect_Amt.Left - 100, North, 100, Height)
                Msg = "(-) Cash Dis :"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            End If
            If Not Val(dblBill_Cash_Disc2_Amt) = 0 Then
                North = North + Height
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, North, Column_Head_Rect_Amt.Width, Height)
                Msg = RSet(Format(dblBill_Cash_Disc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                rect = New Rectangle(Column_Head_Rect_Amt.Left - 100, North, 100, Height)
                Msg = "(-) Offr Dis :"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            End If

            If Not Val(dblBill_Exchange_Amt) = 0 Then
                North = North + Height
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, North, Column_Head_Rect_Amt.Width, Height)
                Msg = RSet(Format(dblBill_Exchange_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                rect = New Rectangle(Column_Head_Rect_Amt.Left - 100, North, 100, Height)
                Msg = "(-) Exchange :"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            End If

            If Not Val(dblBill_Loya_Dis_Amt) = 0 Then
                North = North + Height
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, North, Column_Head_Rect_Amt.Width, Height)
                Msg = RSet(Format(dblBill_Loya_Dis_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                rect = New Rectangle(Column_Head_Rect_Amt.Left - 100, North, 100, Height)
                Msg = "(-) Loya Dis :"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            End If
            ' Round-off keeps its sign. With the same format, −0.25 prints as "-.25".
            If Not Val(dblBill_roundAmt) = 0 Then
                North = North + Height
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Amt.Left, North, Column_Head_Rect_Amt.Width, Height)
                Msg = RSet(Format(dblBill_roundAmt, "#####.00"), 10)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                rect = New Rectangle(Column_Head_Rect_Amt.Left - 100, North, 100, Height)
                Msg = "Round Off:"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            End If

            ' The quantity block takes the left 40% of the width: 60% of that for the label and
            ' 40% for the value. With South 280 that is 67 and 45 units. Its own print flags
            ' decide whether the labels and values appear.
            If Not Prop_S_TotBillQty = 0 Then
                North = North + Height
                rect = New Rectangle(West, North, South * 0.4, Height * 2)
                p.Color = Color.Black
                p.DashStyle = Drawing2D.DashStyle.Solid
                ' The total quantity uses the largest decimal count of the drawn lines. For
                ' example, if any line had 3 decimals, 12.5 shows as "12.500".
                Snew = Format(Prop_S_TotBillQty, IIf(varItem_Decimal = 0, "#0", "#0." & New String("0", varItem_Decimal)))
                Msg = "Qty : "
                Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.4 * 0.6, Height)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                Msg = Snew
                Column_Head_Rect_Desc = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, North, South * 0.4 * 0.4, Height)
                NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                If Sales_Print_Ini.Print_Tot_Weight = True Then
                    ' Weight is always shown with three decimals, in its own row under the
                    ' quantity, when that option is on.
                    Snew = Format(Prop_S_TotBillWeight, "#0.000")
                    Msg = "Weight: "
                    Column_Head_Rect_Desc = New Rectangle(West, Column_Head_Rect_Desc.Top + Column_Head_Rect_Desc.Height, South * 0.4 * 0.6, Height)
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                    Msg = Snew
                    Column_Head_Rect_Desc = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.4 * 0.4, Height)
                    NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                End If
                Msg = "Items : "
                Column_Head_Rect_Desc = New Rectangle(West, Column_Head_Rect_Desc.Top + Column_Head_Rect_Desc.Height, South * 0.4 * 0.6, Height)
                NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                ' The Items count is Prn_Count, so return lines are included while void lines are
                ' not.
                Msg = Prn_Count
                Column_Head_Rect_Desc = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.4 * 0.4, Height)
                NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
            End If


            ' When there is no quantity block, the total box needs its own row. Otherwise it
            ' starts on the quantity row and sits to the right of the block.
            If Prop_S_TotBillQty = 0 Then North = North + Height
            If Sales_Print_Ini.Print_Tot_Weight = True And Not Prop_S_TotBillWeight = 0 Then
                ' The total box covers the right 60% minus 5 units. With South 280 it starts at
                ' 117 and is 163 wide. It is three rows tall when weight is printed and nonzero,
                ' otherwise two.
                rect = New Rectangle(South - (South * 0.6) + 5, North, (South * 0.6) - 5, Height * 3)
            Else
                rect = New Rectangle(South - (South * 0.6) + 5, North, (South * 0.6) - 5, Height * 2)
            End If

            p.Color = Color.Black
            p.DashStyle = Drawing2D.DashStyle.Solid

            NewFont = New Font(Prn_StrFont, 12, FontStyle.Bold)

            ' The net total's font can be overridden from the settings. An empty name falls back
            ' to Arial and a size of 0 or less falls back to 12.
            With Sales_Print_Ini
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    Prn_strFormat = .Print_Bill_Net_Amt(.FontName)
                    If Prn_strFormat = String.Empty Then Prn_strFormat = Prn_StrFont
                    Prn_intFontSize = Val(.Print_Bill_Net_Amt(.FontSize))
                    If Prn_intFontSize <= 0 Then Prn_intFontSize = 12
                    Prn_blnFontBold = IIf(Val(.Print_Bill_Net_Amt(.FontBold)) <> 0, True, False)
                    Prn_StrFontStyles = FontStyle.Regular
                    If Prn_blnFontBold = True Then Prn_StrFontStyles = FontStyle.Bold
                    NewFont = New Font(Prn_strFormat, Prn_intFontSize, Prn_StrFontStyles)
                End If
            End With
            ' The net amount from the head is right-aligned and vertically centred in the box. A
            ' double rule is drawn two units apart above it and a single rule at its bottom, all
            ' full width.
            Msg = "Total : " & RSet(Format(Prop_S_TotBillAmt, ModCommon_Variables.Format_AmtWithPaise), 12)
            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatRight)
            e.Graphics.DrawLine(p, West, rect.Top, South, rect.Top)
            e.Graphics.DrawLine(p, West, rect.Top - 2, South, rect.Top - 2)
            e.Graphics.DrawLine(p, West, rect.Top + rect.Height, South, rect.Top + rect.Height)


            ' Ten units of gap follow the total box.
            North = rect.Top + rect.Height + 10

            ' When tender details are on, each payment row is printed. Its tender code is looked
            ' up in Dv_Tender, and the description is cut or padded to 13 characters followed by
            ' ":".
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                rect = New Rectangle(West, North, South, Height)
                p.Color = Color.LightGray
                p.Color = Color.Black
                NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                For i = 0 To Dv_Paym.Count - 1
                    Prn_Count_Inter = Dv_Tender.Find(Dv_Paym(i)("Bill_Paym_TenderCode").ToString)
                    Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.3, Height)
                    Msg = LSet(Mid(Dv_Tender(Prn_Count_Inter)("Description").ToString, 1, 13), 13) & ":"
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)

                    Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.3, Height)

                    ' The payment amount is padded to 10 characters and placed in the 30% column
                    ' that follows the description.
                    Msg = RSet(Format(Val(Dv_Paym(i)("Bill_Paym_Amount").ToString), ModCommon_Variables.Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormat)
                    North = Column_Head_Rect_Desc.Top + Column_Head_Rect_Desc.Height
                Next

                Header_Rect = New Rectangle(rect.Left, rect.Top + rect.Height, South, Column_Head_Rect_Desc.Top - rect.Top)
                ' Tender and Balance rows appear only when the head's cash return amount is
                ' nonzero. Both are right-aligned in the last 30% of the width, with labels 100
                ' units to their left.
                If Not Val(dblBill_BalanceAmt) = 0 Then
                    rect = New Rectangle(West, North, South, Height)
                    Column_Head_Rect_Desc = New Rectangle(South - (South * 0.3), North, South * 0.3, Height)
                    Msg = RSet(Format(dblBill_TenderAmt, ModCommon_Variables.Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormatRight)
                    Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Desc.Left - 100, Column_Head_Rect_Desc.Top, 100, Height)
                    Msg = "Tender :"
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormatRight)

                    North = North + Height
                    rect = New Rectangle(West, North, South, Height)
                    Column_Head_Rect_Desc = New Rectangle(South - (South * 0.3), North, South * 0.3, Height)
                    Msg = RSet(Format(dblBill_BalanceAmt, ModCommon_Variables.Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormatRight)
                    Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Desc.Left - 100, Column_Head_Rect_Desc.Top, 100, Height)
                    Msg = "Balance :"
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormatRight)
                    North = Column_Head_Rect_Desc.Top + Column_Head_Rect_Desc.Height
                End If

                Header_Rect = New Rectangle(Header_Rect.Left, Header_Rect.Top + Header_Rect.Height, South, North - (Header_Rect.Top + Header_Rect.Height))

            End If
            ' The tax summary prints only when the setting is exactly 1 and there are summary
            ' rows. Its five columns take 15/27/17/17/17 percent of the width, 93% in all.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    North = North + Height
                    rect = New Rectangle(West, North, South, Height)
                    Column_Head_Rect_Desc = New Rectangle(0, North, South * 0.15, Height)
                    Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, North, South * 0.27, Height)
                    Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, North, South * 0.17, Height)
                    Column_Head_Rect_MRP = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, North, South * 0.17, Height)
                    Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_MRP.Left + Column_Head_Rect_MRP.Width, North, South * 0.17, Height)

                    NewFont = New Font(Prn_StrFont, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormatRight)
                    e.Graphics.DrawString("Amt", NewFont, Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)
                    e.Graphics.DrawString("Gst", NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormatRight)
                    e.Graphics.DrawString("SGst", NewFont, Brushes.Black, Column_Head_Rect_MRP, StrFormatRight)
                    e.Graphics.DrawString("CGst", NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                    e.Graphics.DrawRectangle(Pens.Gray, rect)

                    NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)
                    North = North + Height

                    For I = 0 To Dv_TaxSum.Count - 1
                        Column_Head_Rect_Desc = New Rectangle(0, North, South * 0.15, Height)
                        Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, North, rect.Width * 0.27, Height)
                        Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, North, rect.Width * 0.17, Height)
                        Column_Head_Rect_MRP = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, North, South * 0.17, Height)
                        Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_MRP.Left + Column_Head_Rect_MRP.Width, North, South * 0.17, Height)

                        ' Each summary row shows the tax rate with two decimals in the first
                        ' column.
                        Msg = Format(Val(Dv_TaxSum(I)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormatRight)

                        ' The Amt column is the row's net amount minus TCS, packing, freight, tax
                        ' and all three cess amounts. For example, net 1180 with tax 180 and
                        ' nothing else gives 1000.
                        Msg = Format(Val(Dv_TaxSum(I)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(I)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(I)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(I)("Bill_OthCess_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)


                        Msg = Format(Val(Dv_TaxSum(I)("Bill_Vat_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormatRight)

                        Msg = Format(Val(Dv_TaxSum(I)("bill_sgst_amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_MRP, StrFormatRight)

                        Msg = Format(Val(Dv_TaxSum(I)("bill_cgst_amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                        North = North + Height

                        ' A nonzero cess adds a second row. It shows "+ Cess" with the rate, the
                        ' cess amount under Gst and, only if nonzero, the additional cess label
                        ' and amount under SGst and CGst.
                        If Not Val(Dv_TaxSum(I)("Bill_Cess_Amt") & "") = 0 Then

                            Column_Head_Rect_Desc = New Rectangle(0, North, South * 0.15, Height)
                            Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, North, rect.Width * 0.27, Height)
                            Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, North, rect.Width * 0.17, Height)
                            Column_Head_Rect_MRP = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, North, South * 0.17, Height)
                            Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_MRP.Left + Column_Head_Rect_MRP.Width, North, South * 0.17, Height)


                            Msg = "+ Cess "
                            Msg = Msg & Format(Val(Dv_TaxSum(I)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormatRight)

                            Msg = Format(Val(Dv_TaxSum(I)("Bill_Cess_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                            e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormatRight)

                            If Not Val(Dv_TaxSum(I)("Bill_AddlCess_Amt") & "") = 0 Then
                                Msg = "Addl Cess"
                                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_MRP, StrFormatRight)

                                Msg = Format(Val(Dv_TaxSum(I)("Bill_AddlCess_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                            End If

                            North = North + Height
                        End If

                    Next
                End If
            End If
            ' The savings line is suppressed by zeroing the figure when its print setting is 0.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then StrYouHaveSaved = 0

            ' Only a positive saving is shown: a grey-outlined 40% label box followed by the
            ' amount, in 12-point bold, across the rest of the width.
            If Val(StrYouHaveSaved) > 0 Then
                North = North + Height
                Msg = "You have Saved "
                rect = New Rectangle(West, North, South * 0.4, Height)
                NewFont = New Font(Prn_StrFont, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, rect)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)

                Msg = Format(StrYouHaveSaved, ModCommon_Variables.Format_AmtWithPaise)
                rect = New Rectangle(rect.Left + rect.Width, North, South - rect.Width, Height)
                NewFont = New Font(Prn_StrFont, 12, FontStyle.Bold)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
                e.Graphics.DrawRectangle(Pens.Gray, rect)
                North = North + Height
            End If


            'Customer 
            NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)
            ' Customer details print only when a customer row exists. The ID row and the name row
            ' always advance North, even when their text is empty.
            If Dv_Cust.Count > 0 Then
                North = North + Height
                Msg = String.Empty
                ' Each customer field is cut to South characters before drawing. Long text is also
                ' clipped by its one-row rectangle.
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then Msg = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, South)
                rect = New Rectangle(West, North, South, Height)
                NewFont = New Font(Prn_StrFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)

                North = North + Height
                If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                    Msg = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, South)
                    rect = New Rectangle(West, North, South, Height)
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
                    North = North + Height
                End If

                NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)
                ' Address lines, place/city and mobile each print on their own row only when both
                ' their print option is on and the field is non-empty. Rows with nothing to show
                ' take no space.
                If Sales_Print_Ini.Print_Cust_Address1 = True Then
                    If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                        Msg = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, South)
                        rect = New Rectangle(West, North, South, Height)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
                        North = North + Height
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Address2 = True Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                        Msg = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, South)
                        rect = New Rectangle(West, North, South, Height)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
                        North = North + Height
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                        Msg = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, South)
                        rect = New Rectangle(West, North, South, Height)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
                        North = North + Height
                    End If
                    If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                        Msg = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, South)
                        rect = New Rectangle(West, North, South, Height)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
                        North = North + Height
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Phone = True Then
                    If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                        Msg = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, South)
                        rect = New Rectangle(West, North, South, Height)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
                        North = North + Height
                    End If
                End If
                ' Outstanding and due amounts print in 10-point bold. Each needs its option on, a
                ' row in its view, and a nonzero amount.
                If Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                    If Not Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") = 0 Then
                        Msg = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), ModCommon_Variables.Format_AmtWithPaise)
                        rect = New Rectangle(West, North, South, Height)
                        e.Graphics.DrawString(Msg, New Font(Prn_StrFont, 10, FontStyle.Bold), Brushes.Black, rect, StrFormat)
                        North = North + Height
                    End If
                End If
                If Prop_Pending_Due = True And Dv_CustDue_Pend.Count > 0 Then
                    If Not Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") = 0 Then
                        Msg = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), ModCommon_Variables.Format_AmtWithPaise)
                        rect = New Rectangle(West, North, South, Height)
                        e.Graphics.DrawString(Msg, New Font(Prn_StrFont, 10, FontStyle.Bold), Brushes.Black, rect, StrFormat)
                        North = North + Height
                    End If
                End If

                ' The loyalty block needs its setting at 1 and at least one loyalty row. It has
                ' either three columns (opening, earned, closing) or a single "Total Points"
                ' column, depending on the opening-points setting.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    North = North + Height
                    rect = New Rectangle(West, North, South, Height)
                    rect = New Rectangle(West, North, South, Height * 2)
                    Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.4, Height)

                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Msg = "Points Opening"
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)

                        Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.3, Height)
                        Msg = "Earned"
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormat)

                        Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, Column_Head_Rect_Rate.Top, South * 0.3, Height)
                        Msg = "Closing"
                    Else
                        Column_Head_Rect_Qty = New Rectangle(West, North, South * 0.4, Height)
                        Msg = "Total Points"
                    End If
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Qty, StrFormat)

                    North = Column_Head_Rect_Desc.Top + Column_Head_Rect_Desc.Height
                    Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.4, Height)

                    NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Msg = String.Empty
                        ' Opening points are the head's points minus the points earned on this
                        ' bill. For example, 150 and 20 give an opening of 130, earned 20 and
                        ' closing 150. Any zero value prints blank.
                        If Dv_Loyprg_Head.Count > 0 Then Msg = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        If Dv_Loyprg_Dtl.Count > 0 And Not Val(Msg) = 0 Then Msg = Val(Msg) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(Msg) = 0 Then Msg = String.Empty
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)

                        Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.3, Height)
                        Msg = String.Empty
                        If Dv_Loyprg_Dtl.Count > 0 Then Msg = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(Msg) = 0 Then Msg = String.Empty
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormat)

                        Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, Column_Head_Rect_Rate.Top, South * 0.3, Height)
                    Else
                        Column_Head_Rect_Qty = New Rectangle(West, North, South * 0.4, Height)
                    End If

                    Msg = String.Empty
                    ' The closing or total figure is the head's point count, left blank when 0.
                    If Dv_Loyprg_Head.Count > 0 Then Msg = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    If Val(Msg) = 0 Then Msg = String.Empty
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Qty, StrFormat)
                    NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)

                    North = Column_Head_Rect_Desc.Top + Column_Head_Rect_Desc.Height

                End If

            End If

            ' Customer Offers prints only when at least one line carried an offer. It has a title
            ' row and a grey-filled heading row, and the columns are a 40-unit serial, 70% of the
            ' remaining width for the offer text, and the rest for BillQty.
            If Not StrBuff_Offer_Eng_Print = String.Empty Then
                North = North + 10
                rect = New Rectangle(West, North, South, Height)
                p.Color = Color.Gray
                e.Graphics.DrawRectangle(p, rect)
                NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                Msg = "Customer Offers"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)

                North = rect.Top + rect.Height
                rect = New Rectangle(West, North, South, Height)
                p.Color = Color.LightGray
                e.Graphics.FillRectangle(p.Brush, rect)
                p.Color = Color.Gray

                e.Graphics.DrawRectangle(p, rect)
                Column_Head_Rect_Desc = New Rectangle(West, North, 40, Height)
                ' With South 280 the offer columns are 40, 168 and 72 units wide.
                Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, (South - 40) * 0.7, Height)
                Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South - Column_Head_Rect_Desc.Width - Column_Head_Rect_Qty.Width, Height)

                Msg = "Sno."
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                Msg = "Customer Offer List"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Qty, StrFormat)
                Msg = "BillQty"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormat)

                NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)

                ' Each offer record is split on "-+-" into serial, offer text and quantity, and
                ' the three fields are printed one row per record.
                StrText_Loc = Split(StrBuff_Offer_Eng_Print, vbCrLf)
                For intIndex = 0 To UBound(StrText_Loc)
                    North = North + Height
                    StrText_Loc_Split = Split(StrText_Loc(intIndex), "-+-")
                    Desc = Trim(StrText_Loc_Split(0))
                    Snew = Trim(StrText_Loc_Split(1))
                    Msg = Trim(StrText_Loc_Split(2))

                    Column_Head_Rect_Desc = New Rectangle(West, North, 40, Height)
                    Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, (South - 40) * 0.7, Height)
                    Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South - Column_Head_Rect_Desc.Width - Column_Head_Rect_Qty.Width, Height)

                    e.Graphics.DrawString(Desc, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                    e.Graphics.DrawString(Snew, NewFont, Brushes.Black, Column_Head_Rect_Qty, StrFormat)
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormat)
                Next
                ' A grey outline runs from the heading row down to the last offer row, enclosing
                ' the whole list.
                rect = New Rectangle(West, rect.Top, South, Column_Head_Rect_Qty.Top + Column_Head_Rect_Qty.Height - rect.Top)
                e.Graphics.DrawRectangle(p, rect)

                North = rect.Top + rect.Height

            End If

            ' The home-delivery block needs a delivery row plus at least one of: crates, delivered
            ' products, a delivery person code above 0, or remarks.
            If Not Dv_Deliv.Count = 0 Then
                If Dv_Crate.Count > 0 Or buffstring <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Not Dv_Deliv(0)("deliv_remarks").ToString = String.Empty Then
                    North = North + Height
                    rect = New Rectangle(West, North, South, Height)
                    p.Color = Color.Gray
                    NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                    Msg = "Home Delivery Bill"
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
                    North = rect.Top + rect.Height
                    NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)

                    ' The delivered list uses 50/17/13 percent columns for product, rate and
                    ' quantity. The records come only from lines that were not printed inline with
                    ' a delivery prefix.
                    If buffstring <> String.Empty Then
                        rect = New Rectangle(West, North, South, Height)
                        p.Color = Color.Gray
                        NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                        Msg = "Delivered Product List"
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
                        North = rect.Top + rect.Height
                        rect = New Rectangle(West, North, South, Height)
                        p.Color = Color.Black
                        e.Graphics.DrawLine(p, West, rect.Top, South, rect.Top)
                        p.DashStyle = Drawing2D.DashStyle.Solid
                        e.Graphics.DrawLine(p, West, rect.Top + rect.Height, South, rect.Top + rect.Height)
                        Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.5, Height)
                        Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.17, Height)
                        Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, Column_Head_Rect_Rate.Top, South * 0.13, Height)
                        Msg = "Product"
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                        Msg = "Rate"
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormatRight)
                        Msg = "Qty"
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)
                        NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)

                        ' Each delivered record is split into name (up to 18 characters), rate and
                        ' quantity, and drawn one row each.
                        StrText_Loc = Split(buffstring, vbCrLf)
                        For intIndex = 0 To UBound(StrText_Loc)
                            North = North + Height
                            StrText_Loc_Split = Split(StrText_Loc(intIndex), "-+-")
                            Desc = Trim(StrText_Loc_Split(0))
                            Rate = Trim(StrText_Loc_Split(1))
                            Snew = Trim(StrText_Loc_Split(2))

                            Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.5, Height)
                            Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.17, Height)
                            Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Rate.Left + Column_Head_Rect_Rate.Width, Column_Head_Rect_Rate.Top, South * 0.13, Height)

                            e.Graphics.DrawString(Desc, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                            e.Graphics.DrawString(Format(Val(Rate), ModCommon_Variables.Format_AmtWithPaise), NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormatRight)
                            e.Graphics.DrawString(Snew, NewFont, Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)

                        Next
                        rect = New Rectangle(West, rect.Top, South, Column_Head_Rect_Qty.Top + Column_Head_Rect_Qty.Height - rect.Top)
                        e.Graphics.DrawLine(p, West, rect.Top + rect.Height, South, rect.Top + rect.Height)
                    End If

                    ' The delivery person's name is looked up by code in Dv_DelivBoy and shown to
                    ' the right of a 78-unit label. LSet pads it, or cuts it, to exactly 20
                    ' characters.
                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then
                        North = rect.Top + rect.Height
                        rect = New Rectangle(West, North, South, Height)
                        p.Color = Color.Black
                        e.Graphics.DrawLine(p, West, rect.Top + rect.Height, South, rect.Top + rect.Height)
                        Column_Head_Rect_Desc = New Rectangle(West, North, 78, Height)
                        Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South - Column_Head_Rect_Desc.Width, Height)

                        Item_Loop = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString))
                        Msg = "Deliv Boy"
                        NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                        p.Color = Color.Gray
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                        Msg = LSet(CStr(Dv_DelivBoy(Item_Loop)("DelBoy_Name").ToString & ""), 20)
                        NewFont = New Font(Prn_StrFont, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormat)
                        NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)
                    End If


                    ' Remarks are cut or padded to 20 characters and printed in 12-point bold
                    ' beside a 78-unit label, with a grey rule under the row.
                    If Not Dv_Deliv(0)("deliv_remarks").ToString = String.Empty Then
                        North = rect.Top + rect.Height
                        rect = New Rectangle(West, North, South, Height)
                        p.Color = Color.Gray

                        e.Graphics.DrawLine(p, West, rect.Top + rect.Height, South, rect.Top + rect.Height)

                        Column_Head_Rect_Desc = New Rectangle(West, North, 78, Height)
                        Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South - Column_Head_Rect_Desc.Width, Height)

                        Msg = "Deliv Rem"
                        NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                        p.Color = Color.Gray
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                        Msg = LSet(CStr(Dv_Deliv(0)("deliv_remarks").ToString), 20)
                        NewFont = New Font(Prn_StrFont, 12, FontStyle.Bold)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormat)
                        NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)
                    End If

                    ' Crate IDs are joined with commas in view order, so two crates 5 and 7 print
                    ' as "5,7". They appear in 10-point bold beside a 60-unit outlined "Crate"
                    ' label.
                    If Dv_Crate.Count > 0 Then

                        North = rect.Top + rect.Height
                        rect = New Rectangle(West, North, South, Height)
                        p.Color = Color.Gray

                        e.Graphics.DrawRectangle(p, rect)

                        Column_Head_Rect_Desc = New Rectangle(West, North, 60, Height)
                        Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South - Column_Head_Rect_Desc.Width, Height)

                        Msg = "Crate"
                        NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                        p.Color = Color.Gray
                        e.Graphics.DrawRectangle(p, Column_Head_Rect_Desc)
                        e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)

                        Msg = ""
                        For i = 0 To Dv_Crate.Count - 1
                            If Msg <> "" Then Msg = Msg & ","
                            Msg = Msg & Dv_Crate(i)("Crate_Id")
                        Next
                        NewFont = New Font(Prn_StrFont, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Msg, New Font(NewFont.Name, 10, FontStyle.Bold), Brushes.Black, Column_Head_Rect_Rate, StrFormat)
                        NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)
                    End If

                    ' The next section starts right under the last delivery row drawn.
                    North = rect.Top + rect.Height
                End If
            End If

            ' A non-empty bill note gets a two-row area: a 78-unit "Note" label, then the note cut
            ' to 20 characters in 16-point bold.
            If Dv_Note.Count > 0 Then
                If Not Dv_Note(0)("Bill_Note").ToString = String.Empty Then
                    North = North + 10
                    rect = New Rectangle(West, North, South, Height * 2)
                    p.Color = Color.Gray

                    Column_Head_Rect_Desc = New Rectangle(West, North, 78, Height * 2)
                    Column_Head_Rect_Rate = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South - Column_Head_Rect_Desc.Width, Height * 2)

                    Msg = "Note"
                    NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                    p.Color = Color.Gray
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                    Msg = LSet(CStr(Dv_Note(0)("Bill_Note").ToString), 20)
                    NewFont = New Font(Prn_StrFont, 16, FontStyle.Bold)
                    e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Rate, StrFormat)
                    NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)
                    North = rect.Top + rect.Height
                End If
            End If


            ' The pass list uses 50/13/20 percent columns for product, quantity and amount. Each
            ' record is split on "-+-", and its third field, read into Rate, is the line's net
            ' amount.
            If varRemindList <> String.Empty Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                p.Color = Color.Gray
                NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                Msg = "Pass Item List"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormat)
                North = rect.Top + rect.Height
                rect = New Rectangle(West, North, South, Height)
                p.Color = Color.LightGray
                p.Color = Color.Black
                e.Graphics.DrawLine(p, West, rect.Top, South, rect.Top)
                p.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawLine(p, West, rect.Top + rect.Height, South, rect.Top + rect.Height)
                Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.5, Height)
                Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.13, Height)
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South * 0.2, Height)
                Msg = "Product"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                Msg = "Qty"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)
                Msg = "Amt"
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)

                StrText_Loc = Split(varRemindList, vbCrLf)
                For intIndex = 0 To UBound(StrText_Loc)
                    North = North + Height
                    StrText_Loc_Split = Split(StrText_Loc(intIndex), "-+-")
                    Desc = Trim(StrText_Loc_Split(0))
                    Snew = Trim(StrText_Loc_Split(1))
                    Rate = Trim(StrText_Loc_Split(2))
                    Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.5, Height)
                    Column_Head_Rect_Qty = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.13, Height)
                    Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Qty.Left + Column_Head_Rect_Qty.Width, Column_Head_Rect_Qty.Top, South * 0.2, Height)
                    e.Graphics.DrawString(Desc, NewFont, Brushes.Black, Column_Head_Rect_Desc, StrFormat)
                    e.Graphics.DrawString(Format(Val(Rate), ModCommon_Variables.Format_AmtWithPaise), NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                    e.Graphics.DrawString(Snew, NewFont, Brushes.Black, Column_Head_Rect_Qty, StrFormatRight)
                Next
                rect = New Rectangle(West, rect.Top, South, Column_Head_Rect_Qty.Top + Column_Head_Rect_Qty.Height - rect.Top)
                e.Graphics.DrawLine(p, West, rect.Top + rect.Height, South, rect.Top + rect.Height)
                North = rect.Top + rect.Height
                rect = New Rectangle(West, North, South, Height)
                p.Color = Color.Gray

                e.Graphics.DrawLine(p, West, rect.Top + rect.Height, South, rect.Top + rect.Height)

                ' The total row places the summed amount in a 33% column that starts at the
                ' halfway mark.
                Column_Head_Rect_Desc = New Rectangle(West, North, South * 0.5, Height)
                Column_Head_Rect_Amt = New Rectangle(Column_Head_Rect_Desc.Left + Column_Head_Rect_Desc.Width, Column_Head_Rect_Desc.Top, South * 0.33, Height)
                ' The pass-list total is Prn_Count_total, the running sum of the net amounts.
                Msg = RSet(Format(Prn_Count_total, ModCommon_Variables.Format_AmtWithPaise), 10)
                NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, Column_Head_Rect_Amt, StrFormatRight)
                NewFont = New Font(Prn_StrFont, 8, FontStyle.Regular)
            End If

            NewFont = New Font(Prn_StrFont, 8, FontStyle.Bold)

            ' The footer messages use the 15-unit row height.
            Height = 15

            ' Each of the twenty footer messages gets a centred 8-point bold row only when it is
            ' non-empty. Blank messages take no space, so the printed messages close up.
            If Sales_Print_Ini.Message_1 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_2 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_3 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_4 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_5 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_6 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_7 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_8 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_9 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_10 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If

            If Sales_Print_Ini.Message_11 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_12 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_13 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_14 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_15 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_16 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_17 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_18 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_19 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If
            If Sales_Print_Ini.Message_20 <> "" Then
                North = North + Height
                rect = New Rectangle(West, North, South, Height)
                Msg = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
            End If


            If Val(Prop_Print_Barcode_Height) > 0 Then
                North = North + Height * 2
                ' A barcode height from 1 to 9 is raised to 10 and stored back into
                ' Prop_Print_Barcode_Height. A height of 0 or less skips the barcode entirely.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10

                ' The barcode image is stretched into the middle half of the width. With South 280
                ' it starts at 70 and is 140 wide.
                rect = New Rectangle(West + South * 0.25, North, South * 0.5, Prop_Print_Barcode_Height)
                Dim BarCode As New C1.Win.C1BarCode.C1BarCode

                BarCode.CodeType = CType(2, C1.Win.C1BarCode.CodeTypeEnum)
                BarCode.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
                ' The barcode encodes the trimmed bill number. For delivery bills "99" is put in
                ' front, so bill 1234 becomes 991234.
                BarCode.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills Then BarCode.Text = "99" & BarCode.Text
                ' The Using block disposes the generated image once it has been drawn.
                Using objBarImage As Image = BarCode.Image
                    e.Graphics.DrawImage(objBarImage, rect)
                End Using

                ' The encoded text is repeated under the barcode between asterisks, e.g. "* 991234
                ' *", five units below the image.
                rect = New Rectangle(rect.Left, rect.Top + rect.Height + 5, rect.Width, Height)
                Msg = "* " & BarCode.Text & " *"
                NewFont = New Font(Prn_StrFont, 10, FontStyle.Bold)
                e.Graphics.DrawString(Msg, NewFont, Brushes.Black, rect, StrFormatCenter)
                North = rect.Top + rect.Height

            End If


            ' The footer image starts FooterImage_Top units below the current position. It uses
            ' the same fallbacks as the header image: width South − left and height 50 when those
            ' settings are zero.
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                North = North + ModPrintVariables.Sales_Print_Ini.FooterImage_Top
                Dim ImagFile As Image
                ImagFile = Image.FromFile(ModPrintVariables.Sales_Print_Ini.FooterImage)
                rect = New Rectangle(ModPrintVariables.Sales_Print_Ini.FooterImage_Left, North, IIf(ModPrintVariables.Sales_Print_Ini.FooterImage_Width <> 0, ModPrintVariables.Sales_Print_Ini.FooterImage_Width, South - ModPrintVariables.Sales_Print_Ini.FooterImage_Left), IIf(ModPrintVariables.Sales_Print_Ini.FooterImage_Height <> 0, ModPrintVariables.Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(ImagFile, rect)
                ImagFile.Dispose()
            End If
            ' The loop runs Bottom_Skip + 1 times because the range includes both ends. A value of
            ' 2 adds three 15-unit rows (45 units) of blank feed, and a negative value adds none.
            For intIndex = 0 To Sales_Print_Ini.Bottom_Skip
                North = North + Height
            Next

            ' A line break is drawn at the final position, at the bottom of the blank feed.
            e.Graphics.DrawString(vbCrLf, NewFont, Brushes.Black, West, North)
            ' PC_Height, the roll paper's length, is the final y plus one more row.
            PC_Height = North + Height

        Catch ex As Exception
            ' Any exception in any section reports the error under this method's name and leaves
            ' the handler. Whatever was already drawn stays on the page, and PC_Height keeps its
            ' earlier value.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_43", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
        End Try

    End Sub




End Class
