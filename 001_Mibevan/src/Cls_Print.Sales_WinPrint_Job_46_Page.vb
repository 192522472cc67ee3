' Draws one complete sales bill onto a print page in a single pass. The bill header comes from row
' 0 of Dv_Head, the lines from Dv_Dtl, and lookups from Dv_Item, Dv_Serial, Dv_DelivDtl, the
' salesman views, Dv_Tender and other views the class holds. One vertical cursor, PCX_Top, moves
' down through the blocks in order: company heading, bill box, item table, returns, totals,
' payments, tax summary, customer, salesman, offers, delivery, note, pass items, messages, barcode
' and footer images. Text lists built in the item loop are split and drawn by the later blocks,
' and the final height is left in PC_Height.
Partial Public Class Cls_Print

    ''' <summary>
    ''' PrintPage handler that draws a whole bill. It never sets e.HasMorePages, so everything goes
    ''' on one page; the printer driver decides what happens to content below the page edge. Layout
    ''' values come from Sales_Print_Ini and ModConfigVariable. When one of these is zero or empty,
    ''' a fixed fallback is used. The method reads the class's data views but writes only the
    ''' barcode height, the UPI image settings and PC_Height back to shared state.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_46(sender As Object, e As Printing.PrintPageEventArgs)
        Dim C As String
        Dim ua As String
        Dim F As String
        ' The three lists are filled in the item loop and drawn after it. Each holds lines joined
        ' by vbCrLf, with fields inside a line joined by "-+-". The later blocks split on the same
        ' two separators, so a description that itself contains "-+-" would shift the fields. The
        ' lists start as Nothing, which VB's comparison with String.Empty treats as empty, so the
        ' first append needs no special case.
        Dim Cust_Offer_List, Return_List, PassItem_List As String

        Dim Rem_Qty1, Bal_Qty1, PassItem_Amt As Integer
        ' Salesman IDs for the bill. They are comma separated, gathered without duplicates during
        ' the item loop, and may hold line breaks. A non-empty value turns on the salesman block
        ' near the end.
        Dim SmPrt As String = String.Empty
        Dim i1 As Integer
        Dim aBillNo As String

        ' dri_Item1 counts every non-void row and is printed as the Items total. Max_Dec1 keeps
        ' the largest number of decimals any sold row used, so that the total quantity is printed
        ' with the same precision. Dec1 holds the current item's decimals and is reset to 0 for
        ' each row before the item lookup.
        Dim dri_Item1, Dec1, Max_Dec1 As Integer
        Dim ItemCO As String
        ' Home delivery lines. Each holds a name, a rate and a quantity joined by "-+-". A row is
        ' added only when it still holds a delivered quantity after the Delivered line step inside
        ' the loop.
        Dim Deliv_List As String = String.Empty
        Dim Item1 As Long
        Dim dri_Item_var, ItemDesc1, Item_lngShort_Name As String

        Dim ItemRate1, ItemMRP1, ItemDisc1, ItemQty1, FreeQty1, Delivery_Qty, ItemBasic_Amt1, ItemDisc11, ItemVat_Perc1, ItemVat_Amt1, ItemNet_Amt1, ItemDisc2, ItemExchange_Amt As Double
        Dim JavaCOPAmt, ItmDisc, Return_Amt, TotalDis As Double

        ' Last tax rate seen by the tax-grouping test. It starts at a negative value, so the first
        ' non-void row whose rate differs from it opens a heading. After that it is updated only
        ' from non-void rows.
        Dim d1 As Double = -99.99

        Dim Imei_No, Battery_No, Charger_No, Serial_No As String

        Dim Bill_Total_Qty, Bill_Basic_Amt, Bill_Net_Amt, Bill_Item_Disc_Amt, Bill_cash_Disc1_Per, Bill_cash_Disc_Amt As Double
        Dim Bill_Vat_Amt, Bill_OthCess_Amt, Bill_Item_Disc2_Amt, Bill_cash_Disc2_Per, Bill_cash_Disc2_Amt, Bill_Exchange_amt As Double
        Dim Bill_Deliv_Amt, Bill_TCS_Amt, Bill_Pack_Amt, Bill_Freight_Amt, Price_Diff_Amt, Bill_RndOff_Amt As Double
        Dim Bill_Redeem_Dis_Amt, Bill_cash_Tend_Amt, Bill_Cash_Ret_Amt As Double

        ' Column widths are fractions of the margin width, while x positions start at 0. With w =
        ' 280, a 35 % box is 98 px wide. A change of paper width rescales the columns but not the
        ' fixed pixel offsets, such as the 100 px label boxes, the 40 px serial-number column or
        ' the 78 px delivery labels.
        Dim w As Integer = e.MarginBounds.Width
        Dim PCX_Left As Integer = 0
        Dim PCX_Top As Integer = 0
        ' Row height in pixels, reassigned block by block. It is 15 for the heading, 20 for the
        ' bill box and the column headings, LineItemHeight for items, 15 for totals, and 20 for
        ' payments, customer, loyalty and list blocks. Messages, the barcode gap and the bottom
        ' skip go back to 15.
        Dim Buf_Height As Int32 = 15
        Dim dval2 As Array, dval3 As Array

        Dim sFormat As New StringFormat()
        Dim rFormat As New StringFormat()
        Dim lFormat As New StringFormat()
        Dim hFormat As New StringFormat()
        Dim rArea As New Rectangle
        Dim lPen As New Pen(Color.Gray, 1)
        Dim rBox As New Rectangle
        ' The five column boxes are rebuilt for the headings, for each item row and for each later
        ' table. A column that is switched off keeps whatever rectangle it last held, and nothing
        ' is drawn in it.
        Dim rBox_item_desc, rBox_item_qty, rBox_item_rate, rBox_item_mrp, rBox_item_amt As New Rectangle
        Dim rGst, rPhone As New Rectangle

        Dim FontName As String = "Times New Roman"
        Dim printFont, sFont As Font
        Dim sFontName As String = FontName
        Dim sFontSize As Int32 = 8
        Dim sFontBold As Boolean = False

        ' sFormat aligns to the near (left) edge, rFormat to the far (right) edge, and lFormat
        ' centres. All three also centre text vertically in its box. The letter in the name does
        ' not match the alignment: lFormat is the centred one, used for titles and the bill box.
        sFormat.Alignment = StringAlignment.Near : sFormat.LineAlignment = StringAlignment.Center
        rFormat.Alignment = StringAlignment.Far : rFormat.LineAlignment = StringAlignment.Center
        lFormat.Alignment = StringAlignment.Center : lFormat.LineAlignment = StringAlignment.Center

        ' Built from each configured FontBold value. It is Regular unless the value is non-zero,
        ' and is then used to create the column or header font.
        Dim myFontStyle As FontStyle

        Try
            ' With Monitor_Log on, a timestamp is written at the start and end of each block. The
            ' last line written shows which block was running if the call fails.
            If Monitor_Log = True Then Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Heading Started ...")

            ' Runs before anything else, so that all later drawing lands on top of the page it
            ' prepares.
            Call Fill_Printpage_White(sender, e)

            Dim printFont_Gst, printFont_Phone, printFont_Desc, printFont_Rate, printFont_MRP, printFont_Qty, printFont_Amt As Font

            ' Optional header image loaded from a file path. A zero width falls back to the page
            ' width less the image's left offset, and a zero height falls back to 50 px. With w =
            ' 280 and left 20, the image is drawn 260 by 50. Disposing the image straight after
            ' drawing releases the file that Image.FromFile keeps open.
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim objImage As Image = Image.FromFile(Sales_Print_Ini.Image)
                rArea = New System.Drawing.Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, w - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(objImage, rArea)
                objImage.Dispose()
            End If

            '---------------Comp Title
            C = ""
            ' The company title is drawn only when it is not blank, underlined and centred in the
            ' first 15 px row. The rows below are placed by their own Top settings, not from this
            ' row.
            If Trim(Prop_CompTitle) <> String.Empty Then
                C = Prop_CompTitle
                printFont = New Font(FontName, 8, FontStyle.Underline)
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            '---------------Comp Name
            C = ""
            ' The company name is drawn even when empty, in a box taken entirely from the CompName
            ' settings. It does not move the cursor.
            C = Prop_CompName
            '26aug2011 set Compname&Address Top 999 to avoid basic header addressess
            If Sales_Print_Ini.CompName_Top = -999 Then C = ""

            ' Bold is the default. Only a CompName_Font_Bold of exactly 0 switches to regular. The
            ' tagline and both address lines use the same rule with their own settings.
            printFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                printFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If
            ' The default width is derived on each call, without changing Sales_Print_Ini. The
            ' tagline and address widths below behave the same way.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            ' A zero width falls back to the width left of the box's offset. With w = 280 and left
            ' 10, the box is 270 wide.
            If CompName_Width = 0 Then CompName_Width = w - Sales_Print_Ini.CompName_Left
            rArea = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Alignment comes from the first letter of the setting, ignoring case. "L..." gives
            ' left, "R..." gives right, and anything else, an empty value included, centres. The
            ' tagline, the address lines and every configured header field use the same test.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            Else
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            '---------------Comp TagLine
            C = ""
            ' The tagline block is skipped entirely when the text is blank. Otherwise its font,
            ' width fallback and alignment follow the same rules as the company name.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                C = Prop_CompTagLine
                '26aug2011 set Compname&Address Top 999 to avoid basic header addressess
                If Sales_Print_Ini.CompTagLine_Top = -999 Then C = ""

                printFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then
                    printFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                End If
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = w - Sales_Print_Ini.CompTagLine_Left
                rArea = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
                Else
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
                End If
            End If
            '----------------------

            '---------------Comp Addr1
            printFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then
                printFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            End If
            ' The first address line has no blank check. It is always drawn, even when empty, in
            ' the box set by the CompAddr1 settings.
            C = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = w - Sales_Print_Ini.CompAddr1_Left
            rArea = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            Else
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            '---------------Comp Addr2
            printFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then
                printFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            End If
            ' Place, city and pin are each trimmed and then joined with single spaces. A missing
            ' part leaves a doubled or trailing space; an empty city gives "Town  600001".
            C = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = w - Sales_Print_Ini.CompAddr2_Left
            rArea = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            Else
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If
            '-------------------------

            PCX_Left = 0
            ' The cursor takes the top, not the bottom, of the second address box. The FSSAI and
            ' GST rows then step down in 15 px rows from there, so their positions do not follow
            ' any height configured for that box.
            PCX_Top = rArea.Y

            '---------------FSSAI
            If Prop_CompFssai.Trim <> "" Then
                printFont = New Font(FontName, 10, FontStyle.Bold)
                C = "fssai : " & Prop_CompFssai.Trim
                PCX_Top += Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            '---------------GSTIN
            printFont = New Font(FontName, 8, FontStyle.Regular)
            C = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then C = ""
            If Prop_Print_Vat_Details = False Then C = ""
            PCX_Top = PCX_Top + Buf_Height
            rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
            ' GST and phone begin on this one shared row with the same 8 pt font: GST is
            ' left-aligned and phone right-aligned. Either can be moved to its own box, font and
            ' alignment through its settings.
            printFont_Gst = printFont
            printFont_Phone = printFont
            With Sales_Print_Ini
                rGst = rArea
                rPhone = rArea
                hFormat = sFormat
                ' When the Print entry of this setting is 1, the GST box, font and alignment come
                ' from the settings. An empty font name falls back to Times New Roman, a size of 0
                ' or less falls back to 8, and any non-zero FontBold gives bold. Every configured
                ' field later in the method follows the same pattern.
                If Val(Sales_Print_Ini(.Print)) = 1 Then
                    rGst = New Rectangle(Val(Sales_Print_Ini(.Left)), Val(Sales_Print_Ini(.Top)), Val(Sales_Print_Ini(.Width)), Val(Sales_Print_Ini(.Height)))
                    sFontName = Sales_Print_Ini(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                    sFontSize = Val(Sales_Print_Ini(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                    sFontBold = Val(Sales_Print_Ini(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                    printFont_Gst = New Font(sFontName, sFontSize, myFontStyle)
                    If Mid(Sales_Print_Ini(.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        hFormat = sFormat
                    ElseIf Mid(Sales_Print_Ini(.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        hFormat = rFormat
                    Else
                        hFormat = lFormat
                    End If
                End If
                e.Graphics.DrawString(C, printFont_Gst, System.Drawing.Brushes.Black, rGst, hFormat)
                '------------------------

                '--------------Ph no
                C = "Ph " & Prop_CompPhone.Trim
                If Prop_CompPhone.Trim = "" Then C = ""
                hFormat = rFormat
                If Val(.Print_Head_Phone(.Print)) = 1 Then
                    rPhone = New Rectangle(Val(.Print_Head_Phone(.Left)), Val(.Print_Head_Phone(.Top)), Val(.Print_Head_Phone(.Width)), Val(.Print_Head_Phone(.Height)))
                    sFontName = .Print_Head_Phone(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                    sFontSize = Val(.Print_Head_Phone(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                    sFontBold = Val(.Print_Head_Phone(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                    printFont_Phone = New Font(sFontName, sFontSize, myFontStyle)
                    If Mid(.Print_Head_Phone(.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        hFormat = sFormat
                    ElseIf Mid(.Print_Head_Phone(.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        hFormat = rFormat
                    Else
                        hFormat = lFormat
                    End If
                End If
                e.Graphics.DrawString(C, printFont_Phone, System.Drawing.Brushes.Black, rPhone, hFormat)
                '-----------------------------------

                If Val(Sales_Print_Ini(.Print)) = 1 Or Val(.Print_Head_Phone(.Print)) = 1 Then
                    PCX_Top = rGst.Top + rGst.Height
                    If PCX_Top < rPhone.Top + rPhone.Height Then PCX_Top = rPhone.Top + rPhone.Height
                Else
                    PCX_Top = PCX_Top + Buf_Height
                End If
            End With

            ' A grey rule across the page separates the company heading from the bill details.
            e.Graphics.DrawLine(Pens.Gray, PCX_Left, PCX_Top, w, PCX_Top)

            ' For a reprint, a centred DUPLICATE line is added in the current 8 pt regular font,
            ' one row below the rule.
            If Prop_Duplicate = True Then
                C = "DUPLICATE"
                PCX_Top += Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If
            ' The bill box and the detail rows below it use 20 px rows.
            Buf_Height = 20
            'Bill No box >>>>>>
            printFont = New Font(FontName, 8, FontStyle.Bold)
            If Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                C = "SPLIT BILL"
            ElseIf Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                C = "CASH BILL"
            ElseIf Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                C = "CARD BILL"
            ElseIf Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                C = "WALLET BILL"
            Else
                C = "CREDIT BILL"
            End If
            If Sales_Print_Ini.Print_Tender_Dtl = False Then C = "BILL"
            C = "TAX INVOICE"

            PCX_Top = PCX_Top + Buf_Height
            ' The black title box covers the left 35 % of the width. The bill number box covers
            ' the right 35 %, and the "Bill No" label fills the 30 % just left of it. With w = 280
            ' these span 0–98, 182–280 and 98–182, so the three boxes meet without gaps.
            rArea = New Rectangle(PCX_Left, PCX_Top, w * 0.35, Buf_Height)
            lPen.DashStyle = Drawing2D.DashStyle.Solid
            lPen.Color = Color.Black
            ' The pen's colour is set to black and its brush fills the box. The text is drawn in
            ' white so that it reads on the black fill.
            e.Graphics.FillRectangle(lPen.Brush, rArea)
            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.White, rArea, lFormat)

            ' The plain reference number is the default text, drawn in 8 pt regular unless a
            ' setting gives another font.
            aBillNo = Trim(Dv_Head.Item(0)("Bill_Ref_No").ToString)
            C = aBillNo.Trim
            printFont = New Font(FontName, 8, FontStyle.Regular)

            rArea = New Rectangle(w - (w * 0.35), PCX_Top, w * 0.35, Buf_Height)
            lPen.Color = Color.Gray
            With Sales_Print_Ini
                sFont = printFont
                ' The bill number settings change only the font. The box stays at the right 35 %.
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    sFontName = .Print_Head_BillNo(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                    sFontSize = Val(.Print_Head_BillNo(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                    sFontBold = Val(.Print_Head_BillNo(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                    sFont = New Font(sFontName, sFontSize, myFontStyle)
                End If
                ' When the counter-prefixed setting prints, the text becomes the counter code, a
                ' slash and the reference, such as "C1/1025". That setting's font replaces any
                ' bill number font chosen just above.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    C = Trim(Dv_Head.Item(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head.Item(0)("Bill_Ref_No").ToString)
                    sFontName = .Print_Head_CtrBillNo(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                    sFontSize = Val(.Print_Head_CtrBillNo(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                    sFontBold = Val(.Print_Head_CtrBillNo(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                    sFont = New Font(sFontName, sFontSize, myFontStyle)
                End If
            End With
            e.Graphics.DrawRectangle(lPen, rArea)
            e.Graphics.DrawString(C, sFont, System.Drawing.Brushes.Black, rArea, lFormat)

            C = "Bill No"
            ' The label box sits 0.3 w to the left of the number box's left edge, and the "Bill
            ' No" text is right-aligned against the number.
            rArea = New Rectangle(rArea.Left - (w * 0.3), PCX_Top, w * 0.3, Buf_Height)
            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)

            '**************
            PCX_Top = rArea.Top + rArea.Height + 5
            ' The date/time row and the cashier/counter row use four boxes of 21 %, 30 %, 23 % and
            ' 26 % of w, which add up to the full width. With w = 280 they round to 59, 84, 64 and
            ' 73 px. Label boxes get a light grey fill and a black border; value boxes get a grey
            ' border. The row starts 5 px below the bill box.
            C = "Date"
            rArea = New Rectangle(PCX_Left, PCX_Top, w * 0.21, Buf_Height)
            lPen.Color = Color.LightGray
            e.Graphics.FillRectangle(lPen.Brush, rArea)
            lPen.Color = Color.Black
            e.Graphics.DrawRectangle(lPen, rArea)
            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)

            ' The bill date is formatted day first, then month, then a four-digit year, and uses
            ' the bill date font setting when it prints.
            C = Format(Dv_Head.Item(0)("Bill_Date"), "dd/MM/yyyy")
            rArea = New Rectangle(rArea.Left + rArea.Width, PCX_Top, w * 0.3, Buf_Height)
            lPen.Color = Color.Gray
            With Sales_Print_Ini
                sFont = printFont
                If Val(.Print_Head_BillDate(.Print)) = 1 Then
                    sFontName = .Print_Head_BillDate(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                    sFontSize = Val(.Print_Head_BillDate(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                    sFontBold = Val(.Print_Head_BillDate(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                    sFont = New Font(sFontName, sFontSize, myFontStyle)
                End If
            End With
            e.Graphics.DrawRectangle(lPen, rArea)
            e.Graphics.DrawString(C, sFont, System.Drawing.Brushes.Black, rArea, sFormat)

            'Date Time Box<<<<<<
            C = "Time"
            rArea = New Rectangle(rArea.Left + rArea.Width, PCX_Top, w * 0.23, Buf_Height)
            lPen.Color = Color.LightGray
            e.Graphics.FillRectangle(lPen.Brush, rArea)
            lPen.Color = Color.Black
            e.Graphics.DrawRectangle(lPen, rArea)
            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
            '---------
            C = Format(Dv_Head.Item(0)("Bill_Time"), "hh:mm:ss tt")
            rArea = New Rectangle(rArea.Left + rArea.Width, PCX_Top, w * 0.26, Buf_Height)
            lPen.Color = Color.Gray
            With Sales_Print_Ini
                sFont = printFont
                If Val(.Print_Head_BillTime(.Print)) = 1 Then
                    sFontName = .Print_Head_BillTime(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                    sFontSize = Val(.Print_Head_BillTime(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                    sFontBold = Val(.Print_Head_BillTime(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                    sFont = New Font(sFontName, sFontSize, myFontStyle)
                End If
            End With
            e.Graphics.DrawRectangle(lPen, rArea)
            e.Graphics.DrawString(C, sFont, System.Drawing.Brushes.Black, rArea, sFormat)

            ' The cashier row starts at the bottom of the date row with no gap, so the two rows
            ' form one block.
            PCX_Top = rArea.Top + rArea.Height
            C = "Cashier"
            rArea = New Rectangle(PCX_Left, PCX_Top, w * 0.21, Buf_Height)
            lPen.Color = Color.LightGray
            e.Graphics.FillRectangle(lPen.Brush, rArea)
            lPen.Color = Color.Black
            e.Graphics.DrawRectangle(lPen, rArea)
            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)

            ' The cashier shown is the current Login_Id, not a value stored on the bill. A reprint
            ' therefore shows whoever is logged in at print time.
            C = Login_Id
            rArea = New Rectangle(rArea.Left + rArea.Width, PCX_Top, w * 0.3, Buf_Height)
            lPen.Color = Color.Gray
            With Sales_Print_Ini
                sFont = printFont
                If Val(.Print_Head_Cashier(.Print)) = 1 Then
                    sFontName = .Print_Head_Cashier(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                    sFontSize = Val(.Print_Head_Cashier(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                    sFontBold = Val(.Print_Head_Cashier(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                    sFont = New Font(sFontName, sFontSize, myFontStyle)
                End If
            End With
            e.Graphics.DrawRectangle(lPen, rArea)
            e.Graphics.DrawString(C, sFont, System.Drawing.Brushes.Black, rArea, sFormat)

            C = "Counter"
            rArea = New Rectangle(rArea.Left + rArea.Width, PCX_Top, w * 0.23, Buf_Height)
            lPen.Color = Color.LightGray
            e.Graphics.FillRectangle(lPen.Brush, rArea)
            lPen.Color = Color.Black
            e.Graphics.DrawRectangle(lPen, rArea)
            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)

            ' The counter code comes from the bill header and may use its own font through the
            ' Counter setting.
            C = Trim(Dv_Head.Item(0)("Ctr_Code").ToString)
            rArea = New Rectangle(rArea.Left + rArea.Width, PCX_Top, w * 0.26, Buf_Height)
            lPen.Color = Color.Gray
            With Sales_Print_Ini
                sFont = printFont
                If Val(.Print_Head_Counter(.Print)) = 1 Then
                    sFontName = .Print_Head_Counter(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                    sFontSize = Val(.Print_Head_Counter(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                    sFontBold = Val(.Print_Head_Counter(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                    sFont = New Font(sFontName, sFontSize, myFontStyle)
                End If
            End With
            e.Graphics.DrawRectangle(lPen, rArea)
            e.Graphics.DrawString(C, sFont, System.Drawing.Brushes.Black, rArea, sFormat)

            'Bill No box<<<<<<
            '****************

            PCX_Top = rArea.Top + rArea.Height + 10
            ' A light grey band sits behind the column headings, 10 px below the detail rows. It
            ' is one row tall normally and two rows tall in HSN mode, where "Description" gets its
            ' own line above the HSN, rate, quantity and amount headings.
            rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
            If Val(ModConfigVariable.Config_Var_Print_Hsn_Tax_Value) = 1 Then rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height * 2)
            lPen.Color = Color.LightGray
            e.Graphics.FillRectangle(lPen.Brush, rArea)
            lPen.Color = Color.Gray
            e.Graphics.DrawRectangle(lPen, rArea)
            '------------------------

            printFont = New Font(FontName, 9, FontStyle.Bold)

            If Monitor_Log = True Then
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Heading Completed")
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Detail Started ...")
            End If

            C = "Description"

            If Val(ModConfigVariable.Config_Var_Print_Hsn_Tax_Value) = 1 Then
                ' In HSN mode, "Description" takes a full-width row of its own. The cursor then
                ' moves below it, so the column headings go on the second row of the grey band.
                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                e.Graphics.DrawString("Description", printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
            End If
            ' MRP AMT
            If Val(ModConfigVariable.Config_Var_Print_MRP_Bill_Value) = 1 And Val(ModConfigVariable.Config_Var_Print_Rate_Bill_Value) = 1 Then
                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.43, Buf_Height)
                rBox_item_mrp = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.14, Buf_Height)
                rBox_item_rate = New Rectangle(rBox_item_mrp.Left + rBox_item_mrp.Width, rBox_item_mrp.Top, w * 0.14, Buf_Height)
                rBox_item_qty = New Rectangle(rBox_item_rate.Left + rBox_item_rate.Width, rBox_item_rate.Top, w * 0.12, Buf_Height)
                rBox_item_amt = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w * 0.17, Buf_Height)
            ElseIf Val(ModConfigVariable.Config_Var_Print_MRP_Bill_Value) = 0 And Val(ModConfigVariable.Config_Var_Print_Rate_Bill_Value) = 0 Then
                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.6, Buf_Height)
                rBox_item_qty = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.2, Buf_Height)
                rBox_item_amt = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w * 0.2, Buf_Height)
            ElseIf Val(ModConfigVariable.Config_Var_Print_MRP_Bill_Value) = 1 And Val(ModConfigVariable.Config_Var_Print_Rate_Bill_Value) = 0 Then
                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.5, Buf_Height)
                rBox_item_mrp = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.17, Buf_Height)
                rBox_item_qty = New Rectangle(rBox_item_mrp.Left + rBox_item_mrp.Width, rBox_item_mrp.Top, w * 0.13, Buf_Height)
                rBox_item_amt = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w * 0.2, Buf_Height)
            Else
                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.5, Buf_Height)
                rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.17, Buf_Height)
                rBox_item_qty = New Rectangle(rBox_item_rate.Left + rBox_item_rate.Width, rBox_item_rate.Top, w * 0.13, Buf_Height)
                rBox_item_amt = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w * 0.2, Buf_Height)
            End If

            ' Any column whose Print setting is 1 replaces its computed box with the configured
            ' left and width, keeping the current top and the row height. The item loop applies
            ' the same overrides again for every row, and there the configured height is used as
            ' well.
            With Sales_Print_Ini
                If Val(.Print_Item_Desc(.Print)) = 1 Then
                    rBox_item_desc = New Rectangle(Val(.Print_Item_Desc(.Left)), PCX_Top, Val(.Print_Item_Desc(.Width)), Buf_Height)
                End If
                If Val(.Print_Item_Rate(.Print)) = 1 Then
                    rBox_item_rate = New Rectangle(Val(.Print_Item_Rate(.Left)), PCX_Top, Val(.Print_Item_Rate(.Width)), Buf_Height)
                End If
                If Val(.Print_Item_MRP(.Print)) = 1 Then
                    rBox_item_mrp = New Rectangle(Val(.Print_Item_MRP(.Left)), PCX_Top, Val(.Print_Item_MRP(.Width)), Buf_Height)
                End If
                If Val(.Print_Item_Qty(.Print)) = 1 Then
                    rBox_item_qty = New Rectangle(Val(.Print_Item_Qty(.Left)), PCX_Top, Val(.Print_Item_Qty(.Width)), Buf_Height)
                End If
                If Val(.Print_Item_Amt(.Print)) = 1 Then
                    rBox_item_amt = New Rectangle(Val(.Print_Item_Amt(.Left)), PCX_Top, Val(.Print_Item_Amt(.Width)), Buf_Height)
                End If
            End With

            ' In HSN mode the description box holds "Hsn Code" on the left. Unless rows are
            ' grouped by tax, it also holds "Tax %" right-aligned in the same box.
            If Val(ModConfigVariable.Config_Var_Print_Hsn_Tax_Value) = 1 Then
                e.Graphics.DrawString("Hsn Code", printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                If Val(ModConfigVariable.Config_Var_Print_GroupTax_Value) = 0 Then e.Graphics.DrawString("Tax %", printFont, System.Drawing.Brushes.Black, rBox_item_desc, rFormat)
            Else
                e.Graphics.DrawString("Description", printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
            End If
            If Val(ModConfigVariable.Config_Var_Print_Rate_Bill_Value) = 1 Then
                e.Graphics.DrawString("Rate", printFont, System.Drawing.Brushes.Black, rBox_item_rate, rFormat)
            End If
            If Val(ModConfigVariable.Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", printFont, System.Drawing.Brushes.Black, rBox_item_mrp, rFormat)
            End If
            e.Graphics.DrawString("Qty", printFont, System.Drawing.Brushes.Black, rBox_item_qty, rFormat)
            e.Graphics.DrawString("Amt", printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

            ' Outline of the item table. It starts just below the headings with zero height, and
            ' after the loop it is stretched down to the last amount box drawn.
            rBox = New Rectangle(rBox_item_desc.Left, rBox_item_desc.Top + rBox_item_desc.Height, w, 0)

            'Get Bill Amount Total
            dri_Item1 = 0

            ' Header totals are read as text and passed through Val. A null or non-numeric field
            ' gives 0, which hides its footer line because every adjustment line is skipped at
            ' zero.
            Bill_Basic_Amt = Val(Dv_Head.Item(0)("Bill_Basic_Amt").ToString & "")
            Bill_Net_Amt = Val(Dv_Head.Item(0)("Bill_Net_Amt").ToString & "")
            Bill_Item_Disc_Amt = Val(Dv_Head.Item(0)("Bill_Item_Disc_Amt").ToString & "")
            Bill_cash_Disc1_Per = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Bill_cash_Disc_Amt = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Bill_Item_Disc2_Amt = Val(Dv_Head.Item(0)("Bill_Item_Disc2_Amt").ToString & "")
            Bill_cash_Disc2_Per = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Bill_cash_Disc2_Amt = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Amt").ToString & "")
            Bill_Exchange_amt = Val(Dv_Head.Item(0)("Bill_Exchange_amt").ToString & "")
            Bill_Vat_Amt = Val(Dv_Head.Item(0)("Bill_Vat_Amt").ToString & "")
            Bill_OthCess_Amt = Val(Dv_Head.Item(0)("Bill_OthCess_Amt").ToString & "")
            Bill_Deliv_Amt = Val(Dv_Head.Item(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Bill_TCS_Amt = Val(Dv_Head.Item(0)("Bill_TCS_Amt").ToString & "")
            Bill_Pack_Amt = Val(Dv_Head.Item(0)("Bill_Packing_Amt").ToString & "")
            Bill_Freight_Amt = Val(Dv_Head.Item(0)("Bill_Freight_Amt").ToString & "")
            Price_Diff_Amt = Val(Dv_Head.Item(0)("Bill_Price_DiffAmt").ToString & "")
            Bill_RndOff_Amt = Val(Dv_Head.Item(0)("Bill_Round_Off_Amt").ToString & "")
            Bill_Redeem_Dis_Amt = Val(Dv_Head.Item(0)("Bill_Redeem_Dis_amt").ToString & "")
            Bill_cash_Tend_Amt = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Tender").ToString & "")
            Bill_Cash_Ret_Amt = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Return").ToString & "")
            Bill_Total_Qty = Val(Dv_Head.Item(0)("Bill_Total_Qty").ToString & "")

            printFont = New Font(FontName, 8, FontStyle.Regular)
            ' Item rows use the configured line height. The extra lines for free quantity,
            ' discounts, exchange and delivery use a fixed 15 px instead.
            Buf_Height = Sales_Print_Ini.LineItemHeight

            Dim i As Integer

            ' The savings total starts with both bill-level cash discounts. Each sold row then
            ' adds its MRP-over-rate difference times quantity, plus its item and offer discounts.
            TotalDis = Bill_cash_Disc_Amt + Bill_cash_Disc2_Amt
            'Item Details <<<<<<<<<
            printFont_Desc = printFont
            printFont_Rate = printFont
            printFont_MRP = printFont
            printFont_Qty = printFont
            printFont_Amt = printFont
            ' Each row is handled in one of three ways. A void row is skipped entirely. A row with
            ' sold or free quantity is drawn in the table. Any other row, with both quantities 0
            ' or less, is a return: it is collected into Return_List and drawn after the table.
            For iLen As Integer = 0 To Dv_Dtl.Count - 1

                ' With grouping by tax on, a centred "GST @ n %" heading two rows tall is drawn
                ' whenever this row's rate differs from the rate of the previous non-void row. To
                ' get one heading per rate, Dv_Dtl must be ordered by Bill_Vat_Perc. A void row
                ' starts no heading.
                If Val(ModConfigVariable.Config_Var_Print_GroupTax_Value) = 1 And Val(Dv_Dtl.Item(iLen).Item("Bill_Void_Qty").ToString & "") = 0 And Val(d1) <> Val(Dv_Dtl.Item(iLen).Item("Bill_Vat_Perc").ToString & "") Then
                    ' The heading goes directly under the previous description box. The
                    ' description box is then replaced by the full-width, two-row heading box, so
                    ' the next row's top is computed below the heading.
                    PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                    rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w, (Buf_Height * 2))
                    ' The heading is drawn in 9 pt bold. Afterwards printFont is left at 8 pt
                    ' bold, so HSN codes, tax rates and fonts derived from printFont in later rows
                    ' are bold from this point on.
                    printFont = New Font(FontName, 9, FontStyle.Bold)
                    e.Graphics.DrawString("GST @ " & Format(Val(Dv_Dtl.Item(iLen).Item("Bill_Vat_Perc").ToString & ""), Format_AmtWithPaise) & " %", printFont, System.Drawing.Brushes.Black, rBox_item_desc, lFormat)
                    printFont = New Font(FontName, 8, FontStyle.Bold)
                End If

                ' Void rows fall through without drawing, counting or adding to any total. They
                ' also leave d1 unchanged, so they never affect tax grouping.
                If Val(Dv_Dtl.Item(iLen).Item("Bill_Void_Qty").ToString & "") = 0 Then

                    ' The lookups below use DataView.Find, which searches on the view's sort key
                    ' and returns -1 when no row matches. Each view must therefore be sorted on
                    ' the key passed in.
                    Item1 = Val(Dv_Dtl.Item(iLen).Item("Bill_Item_Code").ToString & "")
                    ItemDesc1 = Trim(Dv_Dtl.Item(iLen).Item("Bill_Item_Name").ToString & "").ToUpper

                    ItemQty1 = Val(Dv_Dtl.Item(iLen).Item("Bill_Qty").ToString & "")
                    FreeQty1 = Val(Dv_Dtl.Item(iLen).Item("Bill_Free_Qty").ToString & "")
                    ItemRate1 = Val(Dv_Dtl.Item(iLen).Item("Bill_Selling").ToString & "")
                    ItemMRP1 = Val(Dv_Dtl.Item(iLen).Item("Bill_Mrp").ToString & "")

                    ItemDisc1 = Val(Dv_Dtl.Item(iLen).Item("Bill_Item_Disc_Perc").ToString & "")
                    ItemDisc11 = Val(Dv_Dtl.Item(iLen).Item("Bill_Item_Disc_Amt").ToString & "")
                    ItemDisc2 = Val(Dv_Dtl.Item(iLen).Item("Bill_Item_Disc2_Amt").ToString & "")
                    ItemExchange_Amt = Val(Dv_Dtl.Item(iLen).Item("Bill_Exchange_amt").ToString & "")
                    ItemBasic_Amt1 = Val(Dv_Dtl.Item(iLen).Item("Bill_Basic_Amt").ToString & "")
                    ItemNet_Amt1 = Val(Dv_Dtl.Item(iLen).Item("Bill_Net_Amt").ToString & "")
                    ItemVat_Perc1 = Val(Dv_Dtl.Item(iLen).Item("Bill_Vat_Perc").ToString & "")
                    ItemVat_Amt1 = Val(Dv_Dtl.Item(iLen).Item("Bill_Vat_Amt").ToString & "")
                    ItemCO = Trim(Dv_Dtl.Item(iLen).Item("Bill_Cust_Offer").ToString & "")

                    ' Remembered so that the next non-void row only opens a new GST heading when
                    ' its rate differs from this one.
                    d1 = Val(Dv_Dtl.Item(iLen).Item("Bill_Vat_Perc").ToString & "")

                    ' When the item is missing, the defaults stay in place: no decimals, no
                    ' reminder, no HSN code, no regional name, and the name from the bill row.
                    i1 = Dv_Item.Find(Item1)
                    Dec1 = 0
                    Rem_Qty1 = 0
                    Bal_Qty1 = 0
                    dri_Item_var = ""
                    Item_lngShort_Name = String.Empty
                    If i1 >= 0 Then
                        Dec1 = Val(Dv_Item.Item(i1)("item_decimal").ToString & "")
                        Rem_Qty1 = Val(Dv_Item.Item(i1)("item_is_remind").ToString & "")
                        Bal_Qty1 = Val(Dv_Item.Item(i1)("item_remind_qty").ToString & "")
                        dri_Item_var = Trim(Dv_Item.Item(i1)("Item_Gst_HSN").ToString & "").ToUpper

                        ' A blank bill-row name falls back to the item's short name. In HSN mode,
                        ' an item whose Item_ID is not "0" uses its full name instead. A regional
                        ' short name is taken only when a regional font is set and the item has
                        ' one; it then replaces the description wherever the item is drawn.
                        If Trim(ItemDesc1) = "" Then ItemDesc1 = Trim(Dv_Item.Item(i1)("item_Short_name").ToString & "").ToUpper
                        If Trim(Dv_Item.Item(i1)("Item_ID").ToString & "") <> "0" And Val(ModConfigVariable.Config_Var_Print_Hsn_Tax_Value) = 1 Then
                            ItemDesc1 = Trim(Dv_Item.Item(i1)("Item_Name").ToString & "").ToUpper
                        End If
                        If Trim(Dv_Item.Item(i1)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(i1)("item_lngShort_Name").ToString & "") <> "" Then
                            Item_lngShort_Name = Trim(Dv_Item.Item(i1)("item_lngShort_Name").ToString & "")
                        End If
                    End If

                    ' MRP is raised to the selling rate when it is lower, so the saving added from
                    ' (MRP − rate) × quantity is never negative. An MRP of 40 with a rate of 45
                    ' prints 45.00 as MRP and adds no saving.
                    If ItemMRP1 < ItemRate1 Then ItemMRP1 = ItemRate1

                    Imei_No = "" : Battery_No = "" : Charger_No = "" : Serial_No = ""
                    ' Serial details are looked up by the row's serial number only when the system
                    ' is online. Offline, all four stay empty and no serial lines are drawn.
                    If ChkOffline() = False Then
                        i1 = Dv_Serial.Find(Val(Dv_Dtl.Item(iLen).Item("Bill_Sno").ToString & ""))
                        If i1 >= 0 Then
                            Imei_No = Dv_Serial.Item(i1).Item("Ser_Imei_No").ToString & ""
                            Battery_No = Dv_Serial.Item(i1).Item("Ser_Battery_No").ToString & ""
                            Charger_No = Dv_Serial.Item(i1).Item("Ser_Charger_No").ToString & ""
                            Serial_No = Dv_Serial.Item(i1).Item("Ser_Serial_No").ToString & ""
                        End If
                    End If

                    Delivery_Qty = 0
                    ' The delivered quantity for this row is read and rounded to the item's
                    ' decimals. With no delivery rows, or no match, it stays 0.
                    If Dv_DelivDtl.Count > 0 Then
                        i1 = Dv_DelivDtl.Find(Val(Dv_Dtl.Item(iLen).Item("Bill_sno").ToString & ""))
                        If i1 >= 0 Then
                            Delivery_Qty = Dv_DelivDtl.Item(i1).Item("Deliv_Qty").ToString
                            Delivery_Qty = Format(Delivery_Qty, IIf(Dec1 = 0, "#0", "#0." & New String("0"c, Dec1)))
                        End If
                    End If

                    ' Each row's salesman is found in two steps: first through the detail view by
                    ' row serial, then in the master view by salesman code, to reach the printable
                    ' ID.
                    If Dv_SalesMan_Dtl.Count > 0 Then
                        i1 = Dv_SalesMan_Dtl.Find(Val(Dv_Dtl.Item(iLen).Item("Bill_sno").ToString & ""))
                        If i1 >= 0 Then
                            i1 = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Dtl.Item(i1).Item("SalesMan_Code").ToString))
                            If i1 >= 0 Then
                                ' Both the list and the ID are wrapped in commas before the
                                ' search. This keeps ID "12" from being taken as already present
                                ' inside "112".
                                If InStr("," & SmPrt & ",", "," & Dv_SalesMan_Mast.Item(i1).Item("SalesMan_Id").ToString & ",") = 0 Then
                                    ' Once the whole text, earlier lines included, plus the new ID
                                    ' would pass 40 characters, a line break is added before the
                                    ' comma and the ID. The salesman block later splits the list
                                    ' on that break.
                                    If Len(SmPrt & "," & Dv_SalesMan_Mast.Item(i1).Item("SalesMan_Id").ToString) > 40 Then SmPrt = SmPrt & vbCrLf
                                    If SmPrt <> "" Then SmPrt = SmPrt & ","
                                    SmPrt = SmPrt & Dv_SalesMan_Mast.Item(i1).Item("SalesMan_Id").ToString
                                End If
                            End If
                        End If
                    End If

                    ' Counted for every non-void row, returns included. This count is printed as
                    ' the Items total in the footer.
                    dri_Item1 = dri_Item1 + 1
                    If ItemQty1 > 0 Or FreeQty1 > 0 Then
                        ' The quantity is shown with the item's decimals. Dec1 = 2 gives "#0.00",
                        ' so 1.5 prints "1.50"; Dec1 = 0 gives "#0", so 3 prints "3".
                        F = Format(ItemQty1, IIf(Dec1 = 0, "#0", "#0." & New String("0"c, Dec1)))
                        If Dec1 > Max_Dec1 Then Max_Dec1 = Dec1
                        C = LSet(Mid(ItemDesc1, 1, w - 22), w - 22) & RSet(Format(ItemRate1, Format_AmtWithPaise), 7) & RSet(F, 7) & RSet(Format(ItemBasic_Amt1, Format_AmtWithPaise), 8)
                        ' Each row starts below whatever was last placed in the description box.
                        ' That may be the previous row, one of its extra lines, or a tax heading.
                        PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                        ' A dotted grey line separates rows. The first row has none because it
                        ' sits directly under the header band.
                        If dri_Item1 > 1 Then
                            lPen.Color = Color.Gray
                            lPen.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(lPen, PCX_Left, PCX_Top, w, PCX_Top)
                        End If
                        ' In HSN mode the item name takes a full-width line of its own, and any
                        ' serial lines follow it. The HSN code, tax rate, rate, quantity and
                        ' amount then go on the line below them.
                        If Val(ModConfigVariable.Config_Var_Print_Hsn_Tax_Value) = 1 Then
                            With Sales_Print_Ini
                                If Val(.Print_Item_Desc(.Print)) = 1 Then
                                    sFontName = .Print_Item_Desc(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                                    sFontSize = Val(.Print_Item_Desc(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                                    sFontBold = Val(.Print_Item_Desc(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                                    printFont_Desc = New Font(sFontName, sFontSize, myFontStyle)
                                End If
                            End With

                            rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                            ' The regional name is drawn in the regional font, at the configured
                            ' size and in printFont's style. The Using block disposes that font
                            ' once the text is drawn.
                            If Item_lngShort_Name <> "" Then
                                Using lngFont As New System.Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, printFont.Style)
                                    e.Graphics.DrawString(Item_lngShort_Name, lngFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                End Using
                            Else
                                e.Graphics.DrawString(ItemDesc1, printFont_Desc, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                            End If
                            ' Each serial detail that is present moves the description box down
                            ' one row. An item with both an IMEI and a serial number therefore
                            ' takes three lines.
                            If Imei_No <> "" Then
                                rBox_item_desc = New Rectangle(rBox_item_desc.Left, rBox_item_desc.Top + Buf_Height, rBox_item_desc.Width, Buf_Height)
                                Using serFont As New Font(printFont.Name, printFont.Size, FontStyle.Bold)
                                    e.Graphics.DrawString("Imei # " & Imei_No, serFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                End Using
                            End If
                            If Battery_No <> "" Then
                                rBox_item_desc = New Rectangle(rBox_item_desc.Left, rBox_item_desc.Top + Buf_Height, rBox_item_desc.Width, Buf_Height)
                                Using serFont As New Font(printFont.Name, printFont.Size, FontStyle.Bold)
                                    e.Graphics.DrawString("Battery # " & Battery_No, serFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                End Using
                            End If
                            If Charger_No <> "" Then
                                rBox_item_desc = New Rectangle(rBox_item_desc.Left, rBox_item_desc.Top + Buf_Height, rBox_item_desc.Width, Buf_Height)
                                Using serFont As New Font(printFont.Name, printFont.Size, FontStyle.Bold)
                                    e.Graphics.DrawString("Charger # " & Charger_No, serFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                End Using
                            End If
                            If Serial_No <> "" Then
                                rBox_item_desc = New Rectangle(rBox_item_desc.Left, rBox_item_desc.Top + Buf_Height, rBox_item_desc.Width, Buf_Height)
                                Using serFont As New Font(printFont.Name, printFont.Size, FontStyle.Bold)
                                    e.Graphics.DrawString("Serial # " & Serial_No, serFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                End Using
                            End If
                            ' The cursor moves below the last name or serial line, so the HSN,
                            ' rate, quantity and amount line starts there.
                            PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                        End If
                        ' The column boxes are rebuilt at the current top with the same
                        ' percentages as the headings, so the values line up under the heading
                        ' text.
                        If Val(ModConfigVariable.Config_Var_Print_MRP_Bill_Value) = 1 And Val(ModConfigVariable.Config_Var_Print_Rate_Bill_Value) = 1 Then
                            rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.43, Buf_Height)
                            rBox_item_mrp = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.14, Buf_Height)
                            rBox_item_rate = New Rectangle(rBox_item_mrp.Left + rBox_item_mrp.Width, rBox_item_mrp.Top, w * 0.14, Buf_Height)
                            rBox_item_qty = New Rectangle(rBox_item_rate.Left + rBox_item_rate.Width, rBox_item_rate.Top, w * 0.12, Buf_Height)
                            rBox_item_amt = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w * 0.17, Buf_Height)
                        ElseIf Val(ModConfigVariable.Config_Var_Print_MRP_Bill_Value) = 0 And Val(ModConfigVariable.Config_Var_Print_Rate_Bill_Value) = 0 Then
                            rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.6, Buf_Height)
                            rBox_item_qty = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.2, Buf_Height)
                            rBox_item_amt = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w * 0.2, Buf_Height)
                        ElseIf Val(ModConfigVariable.Config_Var_Print_MRP_Bill_Value) = 1 And Val(ModConfigVariable.Config_Var_Print_Rate_Bill_Value) = 0 Then
                            rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.5, Buf_Height)
                            rBox_item_mrp = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.17, Buf_Height)
                            rBox_item_qty = New Rectangle(rBox_item_mrp.Left + rBox_item_mrp.Width, rBox_item_mrp.Top, w * 0.13, Buf_Height)
                            rBox_item_amt = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w * 0.2, Buf_Height)
                        Else
                            rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.5, Buf_Height)
                            rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.17, Buf_Height)
                            rBox_item_qty = New Rectangle(rBox_item_rate.Left + rBox_item_rate.Width, rBox_item_rate.Top, w * 0.13, Buf_Height)
                            rBox_item_amt = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w * 0.2, Buf_Height)
                        End If
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                ' The configured height replaces the row height for this column.
                                ' The next row's position is taken from the description box alone,
                                ' so only the description height changes the spacing between rows.
                                rBox_item_desc = New Rectangle(Val(.Print_Item_Desc(.Left)), PCX_Top, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                sFontName = .Print_Item_Desc(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                                sFontSize = Val(.Print_Item_Desc(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                                sFontBold = Val(.Print_Item_Desc(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                                printFont_Desc = New Font(sFontName, sFontSize, myFontStyle)
                            End If

                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                rBox_item_rate = New Rectangle(Val(.Print_Item_Rate(.Left)), PCX_Top, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                sFontName = .Print_Item_Rate(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                                sFontSize = Val(.Print_Item_Rate(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                                sFontBold = Val(.Print_Item_Rate(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                                printFont_Rate = New Font(sFontName, sFontSize, myFontStyle)
                            End If

                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                rBox_item_mrp = New Rectangle(Val(.Print_Item_MRP(.Left)), PCX_Top, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                sFontName = .Print_Item_MRP(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                                sFontSize = Val(.Print_Item_MRP(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                                sFontBold = Val(.Print_Item_MRP(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                                printFont_MRP = New Font(sFontName, sFontSize, myFontStyle)
                            End If

                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                rBox_item_qty = New Rectangle(Val(.Print_Item_Qty(.Left)), PCX_Top, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                sFontName = .Print_Item_Qty(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                                sFontSize = Val(.Print_Item_Qty(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                                sFontBold = Val(.Print_Item_Qty(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                                printFont_Qty = New Font(sFontName, sFontSize, myFontStyle)
                            End If

                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                rBox_item_amt = New Rectangle(Val(.Print_Item_Amt(.Left)), PCX_Top, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                sFontName = .Print_Item_Amt(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                                sFontSize = Val(.Print_Item_Amt(.FontSize)) : If sFontSize <= 0 Then sFontSize = 8
                                sFontBold = Val(.Print_Item_Amt(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                                printFont_Amt = New Font(sFontName, sFontSize, myFontStyle)
                            End If
                        End With

                        ' A sold row. In HSN mode the description box shows the HSN code on the
                        ' left and, unless grouped by tax, the tax rate on the right; a rate of 18
                        ' prints as "18.00".
                        If ItemQty1 > 0 Then
                            If Val(ModConfigVariable.Config_Var_Print_Hsn_Tax_Value) = 1 Then
                                e.Graphics.DrawString(dri_Item_var, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                If Val(ModConfigVariable.Config_Var_Print_GroupTax_Value) = 0 Then e.Graphics.DrawString(Format(ItemVat_Perc1, "#0.00"), printFont, System.Drawing.Brushes.Black, rBox_item_desc, rFormat)
                            Else
                                ' Outside HSN mode, the name goes in the description box and any
                                ' serial lines stack below it. Rate, quantity and amount stay on
                                ' the first line.
                                If Item_lngShort_Name <> "" Then
                                    ' The newly built regional font is handed to
                                    ' Draw_With_Temp_Font together with the text and the box. The
                                    ' same helper is used for every font built inline for a single
                                    ' draw below.
                                    Draw_With_Temp_Font(e.Graphics, Item_lngShort_Name, New System.Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, printFont.Style), System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                Else
                                    e.Graphics.DrawString(ItemDesc1, printFont_Desc, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                End If

                                PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                                If Imei_No <> "" Then
                                    rBox_item_desc = New Rectangle(rBox_item_desc.Left, rBox_item_desc.Top + Buf_Height, rBox_item_desc.Width, Buf_Height)
                                    Draw_With_Temp_Font(e.Graphics, "Imei # " & Imei_No, New Font(printFont.Name, printFont.Size, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                End If
                                If Battery_No <> "" Then
                                    rBox_item_desc = New Rectangle(rBox_item_desc.Left, rBox_item_desc.Top + Buf_Height, rBox_item_desc.Width, Buf_Height)
                                    Draw_With_Temp_Font(e.Graphics, "Battery # " & Battery_No, New Font(printFont.Name, printFont.Size, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                End If
                                If Charger_No <> "" Then
                                    rBox_item_desc = New Rectangle(rBox_item_desc.Left, rBox_item_desc.Top + Buf_Height, rBox_item_desc.Width, Buf_Height)
                                    Draw_With_Temp_Font(e.Graphics, "Charger # " & Charger_No, New Font(printFont.Name, printFont.Size, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                End If
                                If Serial_No <> "" Then
                                    rBox_item_desc = New Rectangle(rBox_item_desc.Left, rBox_item_desc.Top + Buf_Height, rBox_item_desc.Width, Buf_Height)
                                    Draw_With_Temp_Font(e.Graphics, "Serial # " & Serial_No, New Font(printFont.Name, printFont.Size, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                End If
                            End If

                            If Val(ModConfigVariable.Config_Var_Print_Rate_Bill_Value) = 1 Then
                                ' Rate, MRP, quantity and amount are right-aligned in their boxes,
                                ' each in its own column font. Amounts use the shared
                                ' Format_AmtWithPaise pattern.
                                e.Graphics.DrawString(Format(ItemRate1, Format_AmtWithPaise), printFont_Rate, System.Drawing.Brushes.Black, rBox_item_rate, rFormat)
                            End If
                            If Val(ModConfigVariable.Config_Var_Print_MRP_Bill_Value) = 1 Then
                                e.Graphics.DrawString(Format(ItemMRP1, Format_AmtWithPaise), printFont_MRP, System.Drawing.Brushes.Black, rBox_item_mrp, rFormat)
                            End If
                            e.Graphics.DrawString(F, printFont_Qty, System.Drawing.Brushes.Black, rBox_item_qty, rFormat)
                            e.Graphics.DrawString(Format(ItemBasic_Amt1, Format_AmtWithPaise), printFont_Amt, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                            ' Adds the MRP saving for the row. With MRP 50, rate 45 and quantity
                            ' 2, the total grows by 10.00.
                            TotalDis = TotalDis + (ItemMRP1 - ItemRate1) * ItemQty1
                        ElseIf FreeQty1 > 0 And ItemQty1 = 0 Then

                            F = Format(FreeQty1, IIf(Dec1 = 0, "#0", "#0." & New String("0"c, Dec1)))
                            If Val(ModConfigVariable.Config_Var_Print_Hsn_Tax_Value) = 1 Then
                                e.Graphics.DrawString(dri_Item_var, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                If Val(ModConfigVariable.Config_Var_Print_GroupTax_Value) = 0 Then e.Graphics.DrawString(Format(ItemVat_Perc1, "#0.00"), printFont, System.Drawing.Brushes.Black, rBox_item_desc, rFormat)
                            Else
                                If Item_lngShort_Name <> "" Then
                                    Draw_With_Temp_Font(e.Graphics, Item_lngShort_Name, New System.Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, printFont.Style), System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                Else
                                    e.Graphics.DrawString(ItemDesc1, printFont_Desc, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                End If
                            End If

                            If Val(ModConfigVariable.Config_Var_Print_Rate_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(ItemRate1, Format_AmtWithPaise), New System.Drawing.Font(printFont_Rate.Name, printFont_Rate.Size, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_rate, rFormat)
                            End If
                            If Val(ModConfigVariable.Config_Var_Print_MRP_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(ItemMRP1, Format_AmtWithPaise), New System.Drawing.Font(printFont_MRP.Name, printFont_MRP.Size, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_mrp, rFormat)
                            End If
                            Draw_With_Temp_Font(e.Graphics, F, New System.Drawing.Font(printFont_Qty.Name, printFont_Qty.Size, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_qty, rFormat)
                            Draw_With_Temp_Font(e.Graphics, "Free", New System.Drawing.Font(printFont_Amt.Name, printFont_Amt.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                        End If
                        'code 21jan2017
                        If FreeQty1 > 0 And ItemQty1 > 0 Then
                            F = Format(FreeQty1, IIf(Dec1 = 0, "#0", "#0." & New String("0"c, Dec1)))
                            PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                            rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, rBox_item_qty.Left, 15)
                            rBox_item_rate = New Rectangle(rBox_item_rate.Left, rBox_item_desc.Top, rBox_item_rate.Width, 15)
                            rBox_item_qty = New Rectangle(rBox_item_qty.Left, rBox_item_rate.Top, rBox_item_qty.Width, 15)
                            rBox_item_amt = New Rectangle(rBox_item_amt.Left, rBox_item_qty.Top, rBox_item_amt.Width, 15)
                            C = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, C, New System.Drawing.Font(printFont_Desc.Name, printFont_Desc.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                            Draw_With_Temp_Font(e.Graphics, F, New System.Drawing.Font(printFont_Qty.Name, printFont_Qty.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_qty, rFormat)
                        End If

                        'item disc
                        If ItemDisc11 <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                                ' The label box runs from the left edge to the amount column, so a
                                ' long label does not spill into the amount.
                                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, rBox_item_amt.Left, 15)
                                rBox_item_rate = New Rectangle(rBox_item_rate.Left, rBox_item_desc.Top, rBox_item_rate.Width, 15)
                                rBox_item_qty = New Rectangle(rBox_item_qty.Left, rBox_item_rate.Top, rBox_item_qty.Width, 15)
                                rBox_item_amt = New Rectangle(rBox_item_amt.Left, rBox_item_qty.Top, rBox_item_amt.Width, 15)

                                C = "Discount"
                                If ItemDisc1 <> 0 And Sales_Print_Ini.Print_ItemDiscountPerc = True Then
                                    C = C & " " & Format(ItemDisc1, "#0.00") & " %"
                                End If
                                e.Graphics.DrawString(C, printFont_Desc, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                e.Graphics.DrawString(Format(ItemDisc11, Format_AmtWithPaise), printFont_Amt, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                            End If
                            TotalDis = TotalDis + ItemDisc11
                        End If
                        'item offer disc
                        If ItemDisc2 <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, rBox_item_amt.Left, 15)
                                rBox_item_rate = New Rectangle(rBox_item_rate.Left, rBox_item_desc.Top, rBox_item_rate.Width, 15)
                                rBox_item_qty = New Rectangle(rBox_item_qty.Left, rBox_item_rate.Top, rBox_item_qty.Width, 15)
                                rBox_item_amt = New Rectangle(rBox_item_amt.Left, rBox_item_qty.Top, rBox_item_amt.Width, 15)

                                C = "Offer Dis"
                                e.Graphics.DrawString(C, printFont_Desc, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                                e.Graphics.DrawString(Format(ItemDisc2, Format_AmtWithPaise), printFont_Amt, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                            End If
                            TotalDis = TotalDis + ItemDisc2
                        End If

                        'item exchange
                        If ItemExchange_Amt <> 0 Then
                            PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                            rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, rBox_item_amt.Left, 15)
                            rBox_item_rate = New Rectangle(rBox_item_rate.Left, rBox_item_desc.Top, rBox_item_rate.Width, 15)
                            rBox_item_qty = New Rectangle(rBox_item_qty.Left, rBox_item_rate.Top, rBox_item_qty.Width, 15)
                            rBox_item_amt = New Rectangle(rBox_item_amt.Left, rBox_item_qty.Top, rBox_item_amt.Width, 15)

                            C = "Exchange Dis"
                            e.Graphics.DrawString(C, printFont_Desc, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                            e.Graphics.DrawString(Format(ItemExchange_Amt, Format_AmtWithPaise), printFont_Amt, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                        End If
                        '---

                        'Delivery Qty
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Delivery_Qty) > 0 Then
                            F = Format(Delivery_Qty, IIf(Dec1 = 0, "#0", "#0." & New String("0"c, Dec1)))
                            F = Sales_Print_Ini.Print_Delivery_Prefix & " " & F
                            PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                            rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, rBox_item_qty.Left, 15)
                            rBox_item_rate = New Rectangle(rBox_item_rate.Left, rBox_item_desc.Top, rBox_item_rate.Width, 15)
                            rBox_item_qty = New Rectangle(rBox_item_qty.Left, rBox_item_rate.Top, rBox_item_qty.Width, 15)
                            rBox_item_amt = New Rectangle(rBox_item_amt.Left, rBox_item_qty.Top, rBox_item_amt.Width, 15)
                            C = "Delivered"
                            Draw_With_Temp_Font(e.Graphics, C, New System.Drawing.Font(printFont_Desc.Name, printFont_Desc.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                            Draw_With_Temp_Font(e.Graphics, F, New System.Drawing.Font(printFont_Qty.Name, printFont_Qty.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_qty, rFormat)
                            Delivery_Qty = 0
                        End If

                        'Home delivery bill
                        If Val(Delivery_Qty) > 0 Then
                            F = Format(Val(Delivery_Qty), IIf(Dec1 = 0, "#0", "#0." & New String("0"c, Dec1)))
                            If Deliv_List <> String.Empty Then Deliv_List = Deliv_List & vbCrLf
                            Deliv_List = Deliv_List & LSet(Mid(ItemDesc1, 1, 18), 18) & "-+-" _
                                & Format(ItemRate1, Format_AmtWithPaise).PadLeft(7) & "-+-" _
                                & RSet(F, 7)
                        End If

                        'Customer offer
                        If ItemCO <> String.Empty Then
                            If Cust_Offer_List <> String.Empty Then Cust_Offer_List = Cust_Offer_List & vbCrLf
                            ' Each customer offer line holds three "-+-" fields: the row count
                            ' padded to 5, the offer text cut to 20, and the billed quantity.
                            Cust_Offer_List = Cust_Offer_List & LSet(CStr(dri_Item1), 5) & "-+-" _
                                & Mid(ItemCO, 1, 20) & "-+-" _
                                & RSet(Format(ItemQty1, IIf(Dec1 = 0, "#0", "#0." & New String("0"c, Dec1))), 7)
                        End If

                        'Reminder items
                        If Val(Rem_Qty1) > 0 And Val(Bal_Qty1) < Val(ItemQty1) Then
                            F = Format(Val(ItemQty1), IIf(Dec1 = 0, "#0", "#0." & New String("0"c, Dec1)))
                            If PassItem_List <> String.Empty Then PassItem_List = PassItem_List & vbCrLf
                            PassItem_List = PassItem_List & LSet(Mid(ItemDesc1, 1, 18), 18) & "-+-" _
                                & RSet(F, 7) & "-+-" _
                                & Format(ItemNet_Amt1, Format_AmtWithPaise).PadLeft(7)
                            PassItem_Amt = Val(PassItem_Amt) + Val(ItemNet_Amt1)
                        End If

                    Else
                        F = Format(ItemQty1, IIf(Dec1 = 0, "#0", "#0." & New String("0"c, Dec1)))
                        If Return_List <> String.Empty Then Return_List = Return_List & vbCrLf
                        If Item_lngShort_Name <> "" Then
                            Return_List = Return_List & "-+-" & LSet(Mid(Item_lngShort_Name, 1, 18), 18) & "-+-" _
                                & Format(ItemRate1, Format_AmtWithPaise).PadLeft(7) & "-+-" _
                                & RSet(F, 7) & "-+-" _
                                & Format(ItemBasic_Amt1, Format_AmtWithPaise).PadLeft(8)
                        Else
                            Return_List = Return_List & LSet(Mid(ItemDesc1, 1, 18), 18) & "-+-" _
                                & "-+-" & Format(ItemRate1, Format_AmtWithPaise).PadLeft(7) & "-+-" _
                                & RSet(F, 7) & "-+-" _
                                & Format(ItemBasic_Amt1, Format_AmtWithPaise).PadLeft(8)
                        End If
                        'item disc
                        If ItemDisc11 <> 0 Then
                            ' Discount lines use "Discount" or "Off Disc" as the name, a blank
                            ' second field and zeros for rate and quantity. The parser recognises
                            ' them by name and prints only the label and the amount.
                            Return_List = Return_List & vbCrLf & "Discount-+- -+-0-+-0-+-" & Format(ItemDisc11, Format_AmtWithPaise).PadLeft(8)
                        End If
                        If ItemDisc2 <> 0 Then
                            Return_List = Return_List & vbCrLf & "Off Disc-+- -+-0-+-0-+-" & Format(ItemDisc2, Format_AmtWithPaise).PadLeft(8)
                        End If

                        ' Return amounts are summed here. The sum is used after the loop to split
                        ' the basic total into sales and returns.
                        Return_Amt = Return_Amt + ItemBasic_Amt1
                    End If

                    JavaCOPAmt = JavaCOPAmt + ItemBasic_Amt1
                    ItmDisc = ItmDisc + ItemDisc11 + ItemDisc2

                End If
            Next

            ' The outline now reaches from the headings to the bottom of the last amount box
            ' drawn, extra discount and delivery lines included.
            rBox = New Rectangle(rBox.Left, rBox.Top, rBox.Width, rBox_item_amt.Top + rBox_item_amt.Height - rBox.Top)
            e.Graphics.DrawRectangle(Pens.Gray, rBox)
            PCX_Top = rBox.Top + rBox.Height + 3

            'Returned items
            If Return_Amt <> 0 Then
                PCX_Top = rBox.Top + rBox.Height + 2
                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.67, Buf_Height)
                rBox_item_amt = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.33, Buf_Height)
                C = "Sales : "
                e.Graphics.DrawString(C, printFont_Desc, System.Drawing.Brushes.Black, rBox_item_desc, rFormat)
                C = Format(Bill_Basic_Amt - Return_Amt, Format_AmtWithPaise)
                e.Graphics.DrawString(C, printFont_Amt, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                PCX_Top = PCX_Top + Buf_Height

                ' Each return line is drawn one row further down, after an empty row below Sales.
                ' The fixed 50/17/13/20 layout is used regardless of the column settings.
                dval2 = Split(Return_List, vbCrLf)
                For i = 0 To UBound(dval2)
                    PCX_Top = PCX_Top + Buf_Height
                    dval3 = Split(dval2(i), "-+-")
                    ' The fields are taken back by position: 0 name, 1 regional name, 2 rate, 3
                    ' quantity, 4 amount, matching how the loop wrote them.
                    ItemDesc1 = Trim(dval3(0))
                    Item_lngShort_Name = Trim(dval3(1))
                    ItemRate1 = Trim(dval3(2))
                    F = Trim(dval3(3))
                    ItemBasic_Amt1 = Trim(dval3(4))
                    rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.5, Buf_Height)
                    rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.17, Buf_Height)
                    rBox_item_qty = New Rectangle(rBox_item_rate.Left + rBox_item_rate.Width, rBox_item_rate.Top, w * 0.13, Buf_Height)
                    rBox_item_amt = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w * 0.2, Buf_Height)
                    ' A line whose first field is "Discount" or "Off Disc" prints only its label and amount.
                    If Trim(ItemDesc1).ToUpper <> Trim("Discount").ToUpper And Trim(ItemDesc1).ToUpper <> Trim("Off Disc").ToUpper Then
                        If Item_lngShort_Name <> "" Then
                            e.Graphics.DrawString(Item_lngShort_Name, New System.Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, printFont.Style), System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                        Else
                            e.Graphics.DrawString(ItemDesc1, printFont_Desc, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                        End If
                        e.Graphics.DrawString(Format(Val(ItemRate1), Format_AmtWithPaise), printFont_Rate, System.Drawing.Brushes.Black, rBox_item_rate, rFormat)
                        e.Graphics.DrawString(F, printFont_Qty, System.Drawing.Brushes.Black, rBox_item_qty, rFormat)
                        e.Graphics.DrawString(Format(Val(ItemBasic_Amt1), Format_AmtWithPaise), printFont_Amt, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                    Else
                        C = ItemDesc1
                        e.Graphics.DrawString(C, printFont_Desc, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                        e.Graphics.DrawString(Format(Val(ItemBasic_Amt1), Format_AmtWithPaise), printFont_Amt, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                    End If
                Next
                PCX_Top = PCX_Top + Buf_Height
                ' The Return subtotal is printed only when the list holds more than one line, for
                ' example an item and its discount line, or two returned items.
                If UBound(dval2) > 0 Then
                    rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.67, Buf_Height)
                    rBox_item_amt = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.33, Buf_Height)
                    C = "Return : "
                    e.Graphics.DrawString(C, printFont_Desc, System.Drawing.Brushes.Black, rBox_item_desc, rFormat)
                    C = Format(Return_Amt, Format_AmtWithPaise)
                    e.Graphics.DrawString(C, printFont_Amt, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                    PCX_Top = PCX_Top + Buf_Height
                End If
            End If

            If Monitor_Log = True Then
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Detail Completed")
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Started...")
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Total amount Started...")
            End If

            ' Footer rows are 15 px. "E & O.E." is drawn on the left, and "#Incl Gst" is added
            ' only when VAT details are printed.
            Buf_Height = 15
            rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
            C = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then C = "E & O.E."
            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)

            ' The amount column is widened 9 px to the left for the totals, and every label sits
            ' in a 100 px box right-aligned against it. An amount box starting at x 224 moves to
            ' 215, so its label spans 115 to 215.
            rBox_item_amt = New Rectangle(rBox_item_amt.Left - 9, PCX_Top, rBox_item_amt.Width + 9, Buf_Height)
            C = RSet(Format(Bill_Basic_Amt, Format_AmtWithPaise), 10)
            printFont = New Font(FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

            rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
            printFont = New Font(FontName, 8, FontStyle.Regular)
            C = "Total : "
            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)

            ' Each adjustment line appears only when non-zero, one row below the last. The order
            ' is fixed: service charge, TCS, packing, freight, price difference, item and offer
            ' discounts, cash and offer discounts, exchange, loyalty and round off. The stored
            ' amount is printed as it is; the (+) or (-) appears only in the label. The "#####.00"
            ' format drops a leading zero, so 0.5 prints as ".50".
            If Val(Bill_Deliv_Amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Bill_Deliv_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "(+) SrvChrg  :"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            If Val(Bill_TCS_Amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Bill_TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "(+) TCS      :"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            ' Packing Amt
            If Val(Bill_Pack_Amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Bill_Pack_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "(+) Packing  :"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            'freight
            If Val(Bill_Freight_Amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Bill_Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "(+) Freight  :"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            'price diff
            If Val(Price_Diff_Amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Price_Diff_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "(+) Price Dif:"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            'item disc
            If Val(Bill_Item_Disc_Amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Bill_Item_Disc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "(-) Item Dis :"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            'item offer disc
            If Val(Bill_Item_Disc2_Amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Bill_Item_Disc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "(-) I.Off Dis:"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            ' bill disc
            If Val(Bill_cash_Disc_Amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Bill_cash_Disc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "(-) Cash Dis :"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            ' bill offer disc
            If Val(Bill_cash_Disc2_Amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Bill_cash_Disc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "(-) Offr Dis :"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            'exchange
            If Val(Bill_Exchange_amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Bill_Exchange_amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "(-) Exchange :"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            'Loyalty Bill disc
            If Val(Bill_Redeem_Dis_Amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Bill_Redeem_Dis_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "(-) Loya Dis :"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            If Val(Bill_RndOff_Amt) <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rBox_item_amt = New Rectangle(rBox_item_amt.Left, PCX_Top, rBox_item_amt.Width, Buf_Height)
                C = RSet(Format(Bill_RndOff_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)

                rArea = New Rectangle(rBox_item_amt.Left - 100, PCX_Top, 100, Buf_Height)
                C = "Round Off:"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            End If

            ' The quantity box is 40 % of w wide and two rows tall; labels take 60 % of it and
            ' values 40 %. The total quantity uses the largest decimal count seen in the loop, so
            ' with one 3-decimal item a total of 5 prints "5.000". The items count is always
            ' printed; the quantity only when Print_Tot_Qty is on.
            If Bill_Total_Qty <> 0 Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, (w * 0.4), Buf_Height * 2)
                lPen.Color = Color.Gray
                lPen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(lPen, rArea)

                '------------------------
                F = Format(Bill_Total_Qty, IIf(Max_Dec1 = 0, "#0", "#0." & New String("0"c, Max_Dec1)))
                C = "Qty : "
                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.4 * 0.6, Buf_Height)
                If Sales_Print_Ini.Print_Tot_Qty = True Then
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                End If

                C = F
                rBox_item_desc = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, PCX_Top, w * 0.4 * 0.4, Buf_Height)
                printFont = New Font(FontName, 10, FontStyle.Bold)
                '20aug2011
                If Sales_Print_Ini.Print_Tot_Qty = True Then
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                End If
                C = "Items : "
                rBox_item_desc = New Rectangle(PCX_Left, rBox_item_desc.Top + rBox_item_desc.Height, w * 0.4 * 0.6, Buf_Height)

                printFont = New Font(FontName, 8, FontStyle.Regular)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)

                C = CStr(dri_Item1)
                rBox_item_desc = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.4 * 0.4, Buf_Height)
                printFont = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
            Else
                ' With no total quantity the box is skipped, but the cursor still moves one row so
                ' that the net total box has a place.
                PCX_Top = PCX_Top + Buf_Height
            End If
            '-------------------------------------

            rArea = New Rectangle(w - (w * 0.6) + 5, PCX_Top, (w * 0.6) - 5, Buf_Height * 2)

            lPen.Color = Color.Gray
            lPen.DashStyle = Drawing2D.DashStyle.Solid
            printFont = New Font(FontName, 12, FontStyle.Bold)
            ' The default net font is 12 pt bold. A configured size of 0 or less falls back to 12
            ' here, not to the 8 used for other fields.
            With Sales_Print_Ini
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    sFontName = .Print_Bill_Net_Amt(.FontName) : If sFontName = String.Empty Then sFontName = FontName
                    sFontSize = Val(.Print_Bill_Net_Amt(.FontSize)) : If sFontSize <= 0 Then sFontSize = 12
                    sFontBold = Val(.Print_Bill_Net_Amt(.FontBold)) <> 0 : myFontStyle = FontStyle.Regular : If sFontBold Then myFontStyle = FontStyle.Bold
                    printFont = New Font(sFontName, sFontSize, myFontStyle)
                End If
            End With
            e.Graphics.DrawRectangle(lPen, rArea)

            ' The net amount is right-padded to 12 characters after "Total : " and right-aligned
            ' in the box.
            C = "Total : " & RSet(Format(Bill_Net_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, rFormat)
            If Monitor_Log = True Then
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Total amount Completed")
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Tender details started...")
            End If
            '******************************************
            'Tender Details
            '******************************************
            Buf_Height = 20

            ' Payment rows are 20 px and start 5 px below the net total box.
            PCX_Top = rArea.Top + rArea.Height + 5
            Dim Tender_Desc As String
            ' When Print_Tender_Dtl is off, the whole payment block is skipped, including the
            ' tender and balance lines.
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                lPen.Color = Color.LightGray
                e.Graphics.FillRectangle(lPen.Brush, rArea)
                lPen.Color = Color.Gray
                e.Graphics.DrawRectangle(lPen, rArea)
                printFont = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString("Payment Details", printFont, System.Drawing.Brushes.Black, rArea, sFormat)

                PCX_Top = rArea.Top + rArea.Height
                '13may2016
                For i = 0 To Dv_Paym.Count - 1
                    ' Each payment's tender name is found by its tender code. A negative amount
                    ' gets " Return" appended to the name.
                    i1 = Dv_Tender.Find(Dv_Paym.Item(i).Item("Bill_Paym_TenderCode").ToString)
                    Tender_Desc = Dv_Tender.Item(i1).Item("Description").ToString
                    If Val(Dv_Paym.Item(i).Item("Bill_Paym_Amount")) < 0 Then Tender_Desc = Tender_Desc.Trim & " Return"
                    rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.4, Buf_Height)
                    ' The name is cut or padded to 13 characters before the colon, so "Cash"
                    ' becomes "Cash" plus nine spaces and ":". In a proportional font the colons
                    ' need not line up.
                    C = LSet(Mid(Tender_Desc, 1, 13), 13) & ":"
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                    rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.3, Buf_Height)
                    C = RSet(Format(Val(Dv_Paym.Item(i).Item("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, sFormat)

                    PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                Next
                '-------
                'coupon
                If Dv_Coupon_Denom.Count > 0 Then
                    rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.25, Buf_Height)
                    C = "Denom"
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, rFormat)
                    rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.15, Buf_Height)
                    C = "Count"
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, rFormat)
                    rBox_item_amt = New Rectangle(rBox_item_rate.Left + rBox_item_rate.Width, rBox_item_rate.Top, w * 0.3, Buf_Height)
                    C = "Amount"
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                    PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                    For i = 0 To Dv_Coupon_Denom.Count - 1
                        rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.25, Buf_Height)
                        C = Format(Val(Dv_Coupon_Denom.Item(i).Item("Denom_Coupon_Rate") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, rFormat)
                        rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.15, Buf_Height)
                        C = Val(Dv_Coupon_Denom.Item(i).Item("Denom_Coupon_Count") & "")
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, rFormat)
                        rBox_item_amt = New Rectangle(rBox_item_rate.Left + rBox_item_rate.Width, rBox_item_rate.Top, w * 0.3, Buf_Height)
                        C = Format(Val(Dv_Coupon_Denom.Item(i).Item("Denom_Coupon_Rate") & "") * Val(Dv_Coupon_Denom.Item(i).Item("Denom_Coupon_Count") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                        PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                    Next
                End If
                'coupon
                '-------------------
                rBox = New Rectangle(rArea.Left, rArea.Top + rArea.Height, w, rBox_item_desc.Top - rArea.Top)
                e.Graphics.DrawRectangle(Pens.Gray, rBox)

                ' Tender and balance lines are shown only when cash was returned. Each is
                ' right-aligned, with its label in a 100 px box to the left.
                If Val(Bill_Cash_Ret_Amt) <> 0 Then
                    rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                    rBox_item_desc = New Rectangle(w - (w * 0.3), PCX_Top, w * 0.3, Buf_Height)
                    C = RSet(Format(Bill_cash_Tend_Amt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, rFormat)

                    rBox_item_rate = New Rectangle(rBox_item_desc.Left - 100, rBox_item_desc.Top, 100, Buf_Height)
                    C = "Tender :"
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, rFormat)

                    PCX_Top = PCX_Top + Buf_Height
                    rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                    rBox_item_desc = New Rectangle(w - (w * 0.3), PCX_Top, w * 0.3, Buf_Height)
                    C = RSet(Format(Bill_Cash_Ret_Amt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, rFormat)
                    rBox_item_rate = New Rectangle(rBox_item_desc.Left - 100, rBox_item_desc.Top, 100, Buf_Height)
                    C = "Balance :"
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, rFormat)
                    PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                End If
                ' A second frame starts where the first ends and reaches the cursor. With no
                ' tender lines its height is 0.
                rBox = New Rectangle(rBox.Left, rBox.Top + rBox.Height, w, PCX_Top - (rBox.Top + rBox.Height))
                e.Graphics.DrawRectangle(Pens.Gray, rBox)

            End If
            'Tender Details <<<<<<<<<<<<<<<<

            If Monitor_Log = True Then
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Tender details Completed")
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Tax Summary started...")
            End If
            '================== TaxSummary ============================================
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    PCX_Top = PCX_Top + Buf_Height
                    rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height) 'label

                    rBox_item_desc = New Rectangle(0, PCX_Top, w * 0.15, Buf_Height) 'vatper
                    rBox_item_qty = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, PCX_Top, w * 0.27, Buf_Height) 'Basic
                    rBox_item_rate = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, PCX_Top, w * 0.17, Buf_Height) 'vatamount

                    printFont = New Font(FontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Gst%", printFont, System.Drawing.Brushes.Black, rBox_item_desc, rFormat)
                    e.Graphics.DrawString("Amt", printFont, System.Drawing.Brushes.Black, rBox_item_qty, rFormat)
                    e.Graphics.DrawString("Gst", printFont, System.Drawing.Brushes.Black, rBox_item_rate, rFormat)
                    e.Graphics.DrawRectangle(Pens.Gray, rArea)
                    printFont = New Font(FontName, 8, FontStyle.Bold)
                    PCX_Top = PCX_Top + Buf_Height
                    For i = 0 To Dv_TaxSum.Count - 1

                        rBox_item_desc = New Rectangle(0, PCX_Top, w * 0.15, Buf_Height) 'vatper
                        rBox_item_qty = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, PCX_Top, rArea.Width * 0.27, Buf_Height) 'Basic
                        rBox_item_rate = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, PCX_Top, rArea.Width * 0.17, Buf_Height) 'vatamount

                        C = Format(Val(Dv_TaxSum.Item(i).Item("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, rFormat)
                        '21apr2017 TCsamt added for GST
                        C = Format(Val(Dv_TaxSum.Item(i).Item("Bill_Net_Amt") & "") - Val(Dv_TaxSum.Item(i).Item("Bill_TCS_Amt") & "") - Val(Dv_TaxSum.Item(i).Item("Bill_Packing_Amt") & "") - Val(Dv_TaxSum.Item(i).Item("Bill_Freight_Amt") & "") - Val(Dv_TaxSum.Item(i).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_qty, rFormat)

                        C = Format(Val(Dv_TaxSum.Item(i).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, rFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    Next
                End If
            End If
            If Monitor_Log = True Then
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Tax Summary Completed")
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Customer details started...")
            End If
            'Customer saved Amt
            If Val(ModConfigVariable.Config_Var_Print_U_Have_Saved_Value) = 0 Then TotalDis = 0 'Added 4Aug2017
            If Val(TotalDis) > 0 Then
                PCX_Top = PCX_Top + Buf_Height
                C = "You have Saved "
                rArea = New Rectangle(PCX_Left, PCX_Top, w * 0.4, Buf_Height)
                printFont = New Font(FontName, 10, FontStyle.Regular)

                e.Graphics.DrawRectangle(Pens.Gray, rArea)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)

                C = Format(TotalDis, Format_AmtWithPaise)
                rArea = New Rectangle(rArea.Left + rArea.Width, PCX_Top, w - rArea.Width, Buf_Height)
                printFont = New Font(FontName, 12, FontStyle.Bold)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                e.Graphics.DrawRectangle(Pens.Gray, rArea)

                PCX_Top = PCX_Top + Buf_Height
            End If

            printFont = New Font(FontName, 8, FontStyle.Regular)
            ' The customer block needs a customer row. Cust ID is printed first, and Mid with
            ' length w keeps at most w characters of each value.
            If Dv_Cust.Count > 0 Then
                PCX_Top = PCX_Top + Buf_Height
                C = ""
                If Dv_Cust.Item(0).Item("Cust_Id").ToString <> String.Empty Then C = "Cust ID : " & Mid(Dv_Cust.Item(0).Item("Cust_Id").ToString, 1, w)
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                '02apr2016
                printFont = New Font(FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)

                PCX_Top = PCX_Top + Buf_Height
                ' When online and a shipping address exists, the shipping name is printed bold.
                ' The address lines below it switch to regular, each non-empty field takes one
                ' row, and the phone appears only when Print_Cust_Phone is on.
                If ChkOffline() = False And Dv_Ship_Adress.Count > 0 Then
                    If Dv_Ship_Adress.Item(0).Item("CustShip_Name").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Name").ToString, 1, w)
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    End If
                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Dv_Ship_Adress.Item(0).Item("CustShip_Mobile").ToString <> String.Empty Then
                            C = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Mobile").ToString, 1, w)
                            rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                            PCX_Top = PCX_Top + Buf_Height
                        End If
                    End If

                    printFont = New Font(FontName, 8, FontStyle.Regular)
                    If Dv_Ship_Adress.Item(0).Item("CustShip_Address_1").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Address_1").ToString, 1, w)
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    End If
                    If Dv_Ship_Adress.Item(0).Item("CustShip_Address_2").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Address_2").ToString, 1, w)
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    End If
                    If Dv_Ship_Adress.Item(0).Item("CustShip_Address_3").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Address_3").ToString, 1, w)
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    End If

                    If Dv_Ship_Adress.Item(0).Item("CustShip_Place").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Place").ToString, 1, w)
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    End If
                    If Dv_Ship_Adress.Item(0).Item("CustShip_City").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_City").ToString, 1, w)
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    End If

                    If Dv_Ship_Adress.Item(0).Item("CustShip_LandMark").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_LandMark").ToString, 1, w)
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    End If

                Else
                    ' Otherwise, customer record fields print one per row when non-empty, each
                    ' address group controlled by its own setting. The GST number prints in 10 pt
                    ' bold.
                    If Dv_Cust.Item(0).Item("Cust_Name").ToString <> String.Empty Then
                        C = Mid(Dv_Cust.Item(0).Item("Cust_Name").ToString, 1, w)
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    End If

                    printFont = New Font(FontName, 8, FontStyle.Regular)
                    If Sales_Print_Ini.Print_Cust_Address1 = True Then
                        If Dv_Cust.Item(0).Item("Cust_Address_1").ToString <> String.Empty Then
                            C = Mid(Dv_Cust.Item(0).Item("Cust_Address_1").ToString, 1, w)
                            rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                            PCX_Top = PCX_Top + Buf_Height
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_Address2 = True Then
                        If Dv_Cust.Item(0).Item("Cust_Address_2").ToString <> String.Empty Then
                            C = Mid(Dv_Cust.Item(0).Item("Cust_Address_2").ToString, 1, w)
                            rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                            PCX_Top = PCX_Top + Buf_Height
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                        If Dv_Cust.Item(0).Item("Cust_Address_3").ToString <> String.Empty Then
                            C = Mid(Dv_Cust.Item(0).Item("Cust_Address_3").ToString, 1, w)
                            rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                            PCX_Top = PCX_Top + Buf_Height
                        End If
                        If Dv_Cust.Item(0).Item("Cust_Place").ToString <> String.Empty Then
                            C = Mid(Dv_Cust.Item(0).Item("Cust_Place").ToString, 1, w)
                            rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                            PCX_Top = PCX_Top + Buf_Height
                        End If
                    End If
                    '12mar2018
                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Dv_Cust.Item(0).Item("Cust_Mobile").ToString <> String.Empty Then
                            C = Mid(Dv_Cust.Item(0).Item("Cust_Mobile").ToString, 1, w)
                            rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                            e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                            PCX_Top = PCX_Top + Buf_Height
                        End If
                    End If
                    '26aug2017 Gst
                    If Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString <> String.Empty Then
                        C = Mid("GST : " & Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString, 1, w)
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        e.Graphics.DrawString(C, New Font(printFont.Name, 10, FontStyle.Bold), System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    End If
                End If

                '***************************
                If Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                    If Val(Dv_CustOut_Pend.Item(0).Item("out_Amt").ToString & "") <> 0 Then
                        C = "Outstanding : " & Format(Val(Dv_CustOut_Pend.Item(0).Item("out_Amt").ToString & ""), Format_AmtWithPaise)
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        e.Graphics.DrawString(C, New Font(FontName, 10, FontStyle.Bold), System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    End If
                End If
                '***************************
                '21may2016
                If Prop_Pending_Due = True And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & "") <> 0 Then
                        C = "Due Pending : " & Format(Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & ""), Format_AmtWithPaise)
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        e.Graphics.DrawString(C, New Font(FontName, 10, FontStyle.Bold), System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = PCX_Top + Buf_Height
                    End If
                End If
                '---

                'loyalty details
                If Val(ModConfigVariable.Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                    lPen.Color = Color.LightGray
                    e.Graphics.FillRectangle(lPen.Brush, rArea)

                    rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height * 2)
                    lPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(lPen, rArea)
                    rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.4, Buf_Height)
                    If Val(ModConfigVariable.Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        C = "Points Opening"
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rBox_item_desc)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, lFormat)

                        rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.3, Buf_Height)
                        C = "Earned"
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rBox_item_rate)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, lFormat)

                        rBox_item_qty = New Rectangle(rBox_item_rate.Left + rBox_item_rate.Width, rBox_item_rate.Top, w * 0.3, Buf_Height)
                        C = "Closing"
                    Else
                        rBox_item_qty = New Rectangle(PCX_Left, PCX_Top, w * 0.4, Buf_Height)
                        C = "Total Points"
                    End If

                    lPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(lPen, rBox_item_qty)
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_qty, lFormat)
                    PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                    rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.4, Buf_Height)
                    printFont = New Font(FontName, 10, FontStyle.Bold)

                    If Val(ModConfigVariable.Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        C = String.Empty
                        ' The opening figure is closing less earned: closing 150 with 20 earned
                        ' prints 130, 20 and 150. Any value that works out to zero prints blank.
                        If Dv_Loyprg_Head.Count > 0 Then C = Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points"))
                        If Dv_Loyprg_Dtl.Count > 0 And Val(C) <> 0 Then
                            C = Val(C) - Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points"))
                        End If
                        If Val(C) = 0 Then C = String.Empty
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rBox_item_desc)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, lFormat)

                        rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.3, Buf_Height)
                        C = String.Empty
                        If Dv_Loyprg_Dtl.Count > 0 Then C = Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points"))
                        If Val(C) = 0 Then C = String.Empty
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rBox_item_rate)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, lFormat)

                        rBox_item_qty = New Rectangle(rBox_item_rate.Left + rBox_item_rate.Width, rBox_item_rate.Top, w * 0.3, Buf_Height)
                    Else
                        rBox_item_qty = New Rectangle(PCX_Left, PCX_Top, w * 0.4, Buf_Height)
                    End If
                    C = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then C = Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points"))
                    If Val(C) = 0 Then C = String.Empty
                    lPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(lPen, rBox_item_qty)
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_qty, lFormat)
                    printFont = New Font(FontName, 8, FontStyle.Regular)
                    PCX_Top = rBox_item_desc.Top + rBox_item_desc.Height
                End If
                'loyalty details <<<<<<<<<<<<<
            End If
            'Customer Detail <<<<<<

            '<<<<<<<<<<<<<<SalesMan List
            If SmPrt <> String.Empty Then
                PCX_Top = PCX_Top + 10
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                lPen.Color = Color.LightGray
                e.Graphics.FillRectangle(lPen.Brush, rArea)
                lPen.Color = Color.Gray
                e.Graphics.DrawRectangle(lPen, rArea)

                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                printFont = New Font(FontName, 10, FontStyle.Bold)
                C = "Sales Man Details"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)

                printFont = New Font(FontName, 8, FontStyle.Regular)
                '18may2012
                dval2 = Split(SmPrt, vbCrLf)
                For i = 0 To UBound(dval2)
                    PCX_Top = PCX_Top + Buf_Height
                    C = Trim(dval2(i))
                    rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                Next

                rArea = New Rectangle(PCX_Left, rArea.Top, w, rBox_item_desc.Top + rBox_item_desc.Height - rArea.Top)
                e.Graphics.DrawRectangle(lPen, rArea)

                PCX_Top = rArea.Top + rArea.Height
            End If
            '<<<<<<<<<<<<<<

            'Customer Offer List
            If Cust_Offer_List <> String.Empty Then
                PCX_Top = PCX_Top + 10
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                lPen.Color = Color.Gray
                e.Graphics.DrawRectangle(lPen, rArea)

                printFont = New Font(FontName, 10, FontStyle.Bold)
                C = "Customer Offers"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)

                PCX_Top = rArea.Top + rArea.Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                lPen.Color = Color.LightGray
                e.Graphics.FillRectangle(lPen.Brush, rArea)
                lPen.Color = Color.Gray
                e.Graphics.DrawRectangle(lPen, rArea)

                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, 40, Buf_Height)
                rBox_item_qty = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, (w - 40) * 0.7, Buf_Height)
                rBox_item_rate = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w - rBox_item_desc.Width - rBox_item_qty.Width, Buf_Height)

                C = "Sno."
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                C = "Customer Offer List"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_qty, sFormat)
                C = "BillQty"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, sFormat)

                printFont = New Font(FontName, 8, FontStyle.Regular)
                dval2 = Split(Cust_Offer_List, vbCrLf)
                For i = 0 To UBound(dval2)
                    PCX_Top = PCX_Top + Buf_Height
                    ' The fields come back in the order the loop wrote them: row number, offer
                    ' text, billed quantity.
                    dval3 = Split(dval2(i), "-+-")
                    ItemDesc1 = Trim(dval3(0))
                    F = Trim(dval3(1))
                    C = Trim(dval3(2))
                    rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, 40, Buf_Height)
                    rBox_item_qty = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, (w - 40) * 0.7, Buf_Height)
                    rBox_item_rate = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w - rBox_item_desc.Width - rBox_item_qty.Width, Buf_Height)
                    e.Graphics.DrawString(ItemDesc1, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                    e.Graphics.DrawString(F, printFont, System.Drawing.Brushes.Black, rBox_item_qty, sFormat)
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, sFormat)
                Next
                rArea = New Rectangle(PCX_Left, rArea.Top, w, rBox_item_qty.Top + rBox_item_qty.Height - rArea.Top)
                e.Graphics.DrawRectangle(lPen, rArea)
                PCX_Top = rArea.Top + rArea.Height
            End If

            ' The delivery block appears when a delivery row exists and has crates, delivered
            ' lines, a delivery person or remarks.
            If Dv_Deliv.Count > 0 Then
                If Dv_Crate.Count > 0 Or Deliv_List <> String.Empty Or Val(Dv_Deliv.Item(0)("Deliv_By").ToString) > 0 Or Dv_Deliv.Item(0)("deliv_remarks").ToString <> String.Empty Then
                    PCX_Top = PCX_Top + 10

                    rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                    lPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(lPen, rArea)
                    printFont = New Font(FontName, 10, FontStyle.Bold)
                    C = "Home Delivery Bill"
                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                    printFont = New Font(FontName, 8, FontStyle.Regular)
                    PCX_Top = rArea.Top + rArea.Height
                    'Delivery Body starts
                    If Deliv_List <> String.Empty Then
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rArea)
                        printFont = New Font(FontName, 10, FontStyle.Bold)
                        C = "Delivered Product List"
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                        PCX_Top = rArea.Top + rArea.Height

                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        lPen.Color = Color.LightGray
                        e.Graphics.FillRectangle(lPen.Brush, rArea)
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rArea)
                        rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.5, Buf_Height)
                        rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.17, Buf_Height)
                        rBox_item_qty = New Rectangle(rBox_item_rate.Left + rBox_item_rate.Width, rBox_item_rate.Top, w * 0.13, Buf_Height)
                        C = "Product"
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                        C = "Rate"
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, rFormat)
                        C = "Qty"
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_qty, rFormat)
                        printFont = New Font(FontName, 8, FontStyle.Regular)
                        dval2 = Split(Deliv_List, vbCrLf)

                        ' Each delivered line splits into name, rate and quantity. The rate is
                        ' parsed again with Val and reformatted before drawing.
                        For i = 0 To UBound(dval2)
                            PCX_Top = PCX_Top + Buf_Height
                            dval3 = Split(dval2(i), "-+-")
                            ItemDesc1 = Trim(dval3(0))
                            ItemRate1 = Trim(dval3(1))
                            F = Trim(dval3(2))
                            rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.5, Buf_Height)
                            rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.17, Buf_Height)
                            rBox_item_qty = New Rectangle(rBox_item_rate.Left + rBox_item_rate.Width, rBox_item_rate.Top, w * 0.13, Buf_Height)
                            e.Graphics.DrawString(ItemDesc1, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                            e.Graphics.DrawString(Format(Val(ItemRate1), Format_AmtWithPaise), printFont, System.Drawing.Brushes.Black, rBox_item_rate, rFormat)
                            e.Graphics.DrawString(F, printFont, System.Drawing.Brushes.Black, rBox_item_qty, rFormat)
                        Next
                        rArea = New Rectangle(PCX_Left, rArea.Top, w, rBox_item_qty.Top + rBox_item_qty.Height - rArea.Top)
                        e.Graphics.DrawRectangle(lPen, rArea)
                    End If
                    ' The delivery person's name is looked up by id and padded or cut to 20
                    ' characters.
                    If Val(Dv_Deliv.Item(0)("Deliv_By").ToString) > 0 Then
                        PCX_Top = rArea.Top + rArea.Height
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rArea)

                        rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, 78, Buf_Height)
                        rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w - rBox_item_desc.Width, Buf_Height)

                        i1 = Dv_DelivBoy.Find(Val(Dv_Deliv.Item(0)("Deliv_By").ToString))
                        C = "Deliv Boy"
                        printFont = New Font(FontName, 10, FontStyle.Bold)
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rBox_item_desc)

                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                        C = LSet(Dv_DelivBoy.Item(i1).Item("DelBoy_Name").ToString & "", 20)
                        printFont = New Font(FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, sFormat)
                        printFont = New Font(FontName, 8, FontStyle.Regular)
                    End If
                    ' Remarks are cut to 20 characters and printed in 12 pt bold beside the "Deliv
                    ' Rem" label.
                    If Dv_Deliv.Item(0)("deliv_remarks").ToString <> String.Empty Then
                        PCX_Top = rArea.Top + rArea.Height
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rArea)

                        rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, 78, Buf_Height)
                        rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w - rBox_item_desc.Width, Buf_Height)
                        C = "Deliv Rem"
                        printFont = New Font(FontName, 10, FontStyle.Bold)
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rBox_item_desc)

                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                        C = LSet(Dv_Deliv.Item(0)("deliv_remarks").ToString, 20)
                        printFont = New Font(FontName, 12, FontStyle.Bold)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, sFormat)
                        printFont = New Font(FontName, 8, FontStyle.Regular)
                    End If

                    ' Crate IDs are joined with commas and printed in 10 pt bold beside the
                    ' "Crate" label.
                    If Dv_Crate.Count > 0 Then
                        PCX_Top = rArea.Top + rArea.Height
                        rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rArea)

                        rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, 60, Buf_Height)
                        rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w - rBox_item_desc.Width, Buf_Height)
                        C = "Crate"
                        printFont = New Font(FontName, 10, FontStyle.Bold)
                        lPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(lPen, rBox_item_desc)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                        C = ""
                        For i = 0 To Dv_Crate.Count - 1
                            If C <> "" Then C = C & ","
                            C = C & Dv_Crate.Item(i).Item("Crate_Id")
                        Next
                        printFont = New Font(FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(C, New Font(printFont.Name, 10, FontStyle.Bold), System.Drawing.Brushes.Black, rBox_item_rate, sFormat)
                        printFont = New Font(FontName, 8, FontStyle.Regular)
                    End If
                    PCX_Top = rArea.Top + rArea.Height
                End If ' Delivery record end
            End If

            ' The note box is two rows tall. For the electronics business type, up to 46
            ' characters print at 10 pt; otherwise up to 20 characters print at 16 pt bold.
            If Dv_Note.Count > 0 Then
                If Dv_Note.Item(0)("Bill_Note").ToString <> String.Empty Then
                    PCX_Top = PCX_Top + 10
                    rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height * 2)
                    lPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(lPen, rArea)

                    rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, 78, Buf_Height * 2)
                    rBox_item_rate = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w - rBox_item_desc.Width, Buf_Height * 2)
                    C = "Note"
                    printFont = New Font(FontName, 10, FontStyle.Bold)
                    lPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(lPen, rBox_item_desc)

                    e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                    If Installed_Business_Type = Relax_Business_Type.Electronics Then
                        C = LSet(Dv_Note.Item(0)("Bill_Note").ToString, 46)
                        printFont = New Font(FontName, 10, FontStyle.Bold)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, sFormat)
                        printFont = New Font(FontName, 8, FontStyle.Regular)
                    Else
                        C = LSet(Dv_Note.Item(0)("Bill_Note").ToString, 20)
                        printFont = New Font(FontName, 16, FontStyle.Bold)
                        e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_rate, sFormat)
                        printFont = New Font(FontName, 8, FontStyle.Regular)
                    End If
                    PCX_Top = rArea.Top + rArea.Height
                End If
            End If

            'PASS DETAILS
            If PassItem_List <> String.Empty Then '11sep2014
                PCX_Top = PCX_Top + 10
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                lPen.Color = Color.Gray
                e.Graphics.DrawRectangle(lPen, rArea)

                printFont = New Font(FontName, 10, FontStyle.Bold)
                C = "Pass Item List"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, sFormat)
                PCX_Top = rArea.Top + rArea.Height

                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                lPen.Color = Color.LightGray
                e.Graphics.FillRectangle(lPen.Brush, rArea)
                lPen.Color = Color.Gray
                e.Graphics.DrawRectangle(lPen, rArea)

                rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.5, Buf_Height)
                rBox_item_qty = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.13, Buf_Height)
                rBox_item_amt = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w * 0.2, Buf_Height)
                C = "Product"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                C = "Qty"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_qty, rFormat)
                C = "Rate"
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                printFont = New Font(FontName, 8, FontStyle.Regular)

                dval2 = Split(PassItem_List, vbCrLf)

                For i = 0 To UBound(dval2)
                    PCX_Top = PCX_Top + Buf_Height
                    dval3 = Split(dval2(i), "-+-")
                    ItemDesc1 = Trim(dval3(0))
                    F = Trim(dval3(1))
                    ItemRate1 = Trim(dval3(2))

                    rBox_item_desc = New Rectangle(PCX_Left, PCX_Top, w * 0.5, Buf_Height)
                    rBox_item_qty = New Rectangle(rBox_item_desc.Left + rBox_item_desc.Width, rBox_item_desc.Top, w * 0.13, Buf_Height)
                    rBox_item_amt = New Rectangle(rBox_item_qty.Left + rBox_item_qty.Width, rBox_item_qty.Top, w * 0.2, Buf_Height)
                    e.Graphics.DrawString(ItemDesc1, printFont, System.Drawing.Brushes.Black, rBox_item_desc, sFormat)
                    e.Graphics.DrawString(Format(Val(ItemRate1), Format_AmtWithPaise), printFont, System.Drawing.Brushes.Black, rBox_item_amt, rFormat)
                    e.Graphics.DrawString(F, printFont, System.Drawing.Brushes.Black, rBox_item_qty, rFormat)
                Next
                rArea = New Rectangle(PCX_Left, rArea.Top, w, rBox_item_qty.Top + rBox_item_qty.Height - rArea.Top)
                e.Graphics.DrawRectangle(lPen, rArea)
                PCX_Top = rArea.Top + rArea.Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
            End If

            If Monitor_Log = True Then
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Customer details Completed")
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Message started...")
            End If

            ' Up to 20 message lines follow, each centred in 8 pt bold on its own 15 px row. Empty
            ' messages leave no gap.
            printFont = New Font(FontName, 8, FontStyle.Bold)
            '=============== Message ====================================================
            Buf_Height = 15
            If Sales_Print_Ini.Message_1 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_2 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_3 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_4 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_5 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_6 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_7 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_8 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_9 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_10 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_11 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_12 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_13 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_14 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_15 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_16 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_17 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_18 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_19 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If

            If Sales_Print_Ini.Message_20 <> "" Then
                PCX_Top = PCX_Top + Buf_Height
                rArea = New Rectangle(PCX_Left, PCX_Top, w, Buf_Height)
                C = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
            End If
            '=============== Message End ================================================

            '*****************BARCODE*************
            If Val(Prop_Print_Barcode_Height) > 0 Then
                PCX_Top = PCX_Top + (Buf_Height * 2)
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                rArea = New Rectangle(PCX_Left + w * 0.25, PCX_Top, w * 0.5, Prop_Print_Barcode_Height)
                Dim b As New C1.Win.C1BarCode.C1BarCode()
                b.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
                b.SizeMode = PictureBoxSizeMode.AutoSize
                b.Text = Trim(Dv_Head.Item(0).Item("Bill_No").ToString)
                ' With delivery-bill barcodes on, "99" is put in front of the bill number, both in
                ' the bars and in the printed text.
                If Prop_Print_Barcode_DeliveryBills = True Then b.Text = "99" & b.Text
                Using objBarImage As Image = b.Image
                    e.Graphics.DrawImage(objBarImage, rArea)
                End Using
                rArea = New Rectangle(rArea.Left, rArea.Top + rArea.Height + 5, rArea.Width, Buf_Height)
                C = "* " & b.Text & " *"
                printFont = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(C, printFont, System.Drawing.Brushes.Black, rArea, lFormat)
                PCX_Top = rArea.Top + rArea.Height
            End If

            ' The loop runs Bottom_Skip + 1 times, so 0 still adds one 15 px line and 3 adds 60
            ' px. These lines are counted from below the barcode text.
            For i = 0 To Sales_Print_Ini.Bottom_Skip
                PCX_Top = PCX_Top + Buf_Height
            Next

            e.Graphics.DrawString("", printFont, System.Drawing.Brushes.Black, PCX_Left, PCX_Top)

            'Footer Flyer
            If Sales_Print_Ini.Flyer_Image <> String.Empty Then
                PCX_Top = PCX_Top + Sales_Print_Ini.Flyer_Top

                Dim vFlyers() As String = Split(Sales_Print_Ini.Flyer_Image, ",")
                For i1 = 0 To vFlyers.Count - 1
                    Dim objImage As Image = Image.FromFile(vFlyers(i1).ToString)
                    PCX_Top = PCX_Top + Buf_Height
                    rArea = New Rectangle(Sales_Print_Ini.Flyer_Left, PCX_Top, IIf(Sales_Print_Ini.Flyer_Width <> 0, Sales_Print_Ini.Flyer_Width, w - Sales_Print_Ini.Flyer_Left), IIf(Sales_Print_Ini.Flyer_Height <> 0, Sales_Print_Ini.Flyer_Height, 100))
                    e.Graphics.DrawImage(objImage, rArea)
                    objImage.Dispose()
                    PCX_Top = rArea.Top + rArea.Height
                Next
            End If

            'Print UPI QR @ Footer 18may2019
            If Val(Dv_Head.Item(0)("Bill_Cust_Code").ToString) <> 0 Then
                If Dv_CustDue_Pend.Count > 0 AndAlso Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & "") <> 0 Then
                    If Sales_Print_Ini.UPIImage <> String.Empty Or Cfg_UPI_ID <> "" Then
                        ' These defaults are written back into Sales_Print_Ini and
                        ' Prop_UPI_QR_height, so they persist for later bills: top 10, left
                        ' centred, and width and height equal to the QR size. With w = 280 and a
                        ' size of 120, the left offset is 80.
                        If Sales_Print_Ini.UPIImage_Width <> 0 Then Prop_UPI_QR_height = Sales_Print_Ini.UPIImage_Width
                        If Sales_Print_Ini.UPIImage_Top = 0 Then Sales_Print_Ini.UPIImage_Top = 10
                        If Sales_Print_Ini.UPIImage_Left = 0 Then Sales_Print_Ini.UPIImage_Left = (w - Prop_UPI_QR_height) / 2
                        If Sales_Print_Ini.UPIImage_Width = 0 Then Sales_Print_Ini.UPIImage_Width = Prop_UPI_QR_height
                        If Sales_Print_Ini.UPIImage_Height = 0 Then Sales_Print_Ini.UPIImage_Height = Prop_UPI_QR_height
                        PCX_Top = PCX_Top + Sales_Print_Ini.UPIImage_Top

                        Dim objImage As Image = Nothing
                        ' With a UPI ID set, the QR image is generated for the due amount.
                        ' Otherwise the configured image file is loaded.
                        If Cfg_UPI_ID <> "" Then
                            objImage = MyQrCode.Get_UPI_QR_Code(Cfg_UPI_ID, Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & ""), "")
                        Else
                            objImage = Image.FromFile(Sales_Print_Ini.UPIImage)
                        End If

                        rArea = New Rectangle(Sales_Print_Ini.UPIImage_Left, PCX_Top, IIf(Sales_Print_Ini.UPIImage_Width <> 0, Sales_Print_Ini.UPIImage_Width, w - Sales_Print_Ini.UPIImage_Left), IIf(Sales_Print_Ini.UPIImage_Height <> 0, Sales_Print_Ini.UPIImage_Height, 50))
                        e.Graphics.DrawImage(objImage, rArea)
                        objImage.Dispose()
                    End If
                End If
            End If

            ' The footer image uses the same fallbacks as the header image: zero width means the
            ' remaining width, and zero height means 50 px.
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                PCX_Top = PCX_Top + Sales_Print_Ini.FooterImage_Top
                Dim objImage As Image = Image.FromFile(Sales_Print_Ini.FooterImage)

                rArea = New Rectangle(Sales_Print_Ini.FooterImage_Left, PCX_Top, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, w - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(objImage, rArea)
                objImage.Dispose()
            End If
            ' Stores the drawn height, one row below the cursor, for use outside this method.
            PC_Height = PCX_Top + Buf_Height
            If Monitor_Log = True Then
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Message Completed")
                Call MonitorLog_Write(Format(Date.Now(), "dd/MM/yyyy HH:mm") & " : Print Footer Completed")
            End If
            '-------------------------

        Catch ex As Exception
            ' Any failure shows a critical message and ends the call. Whatever was drawn before
            ' the failure stays on the page.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)

            Exit Sub
        Finally

        End Try

    End Sub

End Class
