' Renders one sales bill page in a PrintPage handler as a receipt. The header comes first: an
' optional logo, company title, name, tagline and two address lines, each placed in a rectangle
' configured through Sales_Print_Ini. The rest of the bill is fixed-width Courier New text whose
' columns are built by padding strings to a character count. Data comes from views the class
' shares: Dv_Head(0) for bill totals, Dv_Dtl for line items with lookups into Dv_Item and
' Dv_DelivDtl, Dv_Paym with Dv_Tender for payments, then Dv_TaxSum, Dv_Cust and the loyalty and
' delivery views for the trailer. The item loop prints sale rows at once and buffers return,
' delivery, offer and reminder text, which later sections print in a fixed order. The handler
' never sets e.HasMorePages, so the print document ends after this page, and any exception is
' reported and ends drawing early.
Imports System.Drawing.Printing
Imports System.Math
Imports Newtonsoft.Json
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing.Text

Partial Public Class Cls_Print
    ''' <summary>
    ''' CompAddr_Y is the running vertical cursor for the whole page. Each body row first adds
    ''' row_Gap to it and then draws at the new position. A block that adds row_Gap without drawing
    ''' leaves one blank row, which is how the sections below get their spacing.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_02(sender As Object, e As PrintPageEventArgs)

        ' Every later font change goes through Replace_Print_Font and stores the result back in
        ' PrintFont. Whatever font PrintFont holds when the handler leaves is the one disposed in
        ' Finally.
        Dim PrintFont As New Font("Courier New", 10, FontStyle.Bold)
        Dim msg As String
        Dim Cntr_Inc As Integer
        Dim CompAddr_X As Integer
        Dim CompAddr_Y As Integer
        Dim PrintWidth As Integer
        Dim sinti As Integer
        Dim BillKot As String
        Dim Bill_Qty As Double
        Dim Bill_DolMRP_Rate As Double
        Dim Bill_Rate As Double
        Dim Bill_Item_Code As Long
        Dim Bill_Item_Name As String
        Dim Bill_Qty_Str As String
        Dim Bill_Free_Qty As Double
        Dim Bill_Item_Disc_Perc As Double
        Dim Bill_Item_Disc_Amt As Double
        Dim Bill_Item_Disc2_Amt As Double
        Dim Bill_Exchange_Amt As Double
        Dim Bill_Taxable_Amt As Double
        Dim Bill_Net_Amt As Double
        Dim Bill_Vat_Amt As Double
        Dim deliver_qty As Double
        Dim Party_Offer_Str As String
        ' DeliverStr starts empty, while BillKot, Party_Offer_Str and bill_remind_pass start as
        ' Nothing. VB string comparison treats Nothing as equal to String.Empty, so the first
        ' append to each of these buffers skips the leading newline.
        Dim DeliverStr As String = String.Empty
        Dim bill_remind_pass As String
        Dim Bill_remind_pass_amt As Double
        Dim nos As Array
        Dim Bill_Basic_Amt As Double
        Dim Bill_Net_Amt_T As Double
        Dim Bill_Item_Disc_Amt_T As Double
        Dim Bill_CashDisc1_Perc As Double
        Dim Bill_CashDisc1_Amt As Double
        Dim Bill_Item_Disc2_Amt_T As Double
        Dim Bill_CashDisc2_Perc As Double
        Dim Bill_CashDisc2_Amt As Double
        Dim Bill_Exchange_Amt_T As Double
        Dim Bill_Vat_Amt_T As Double
        Dim Bill_round_off As Double
        Dim Bill_redeem_points As Double
        Dim Bill_cash_tender As Double
        Dim Bill_cash_return As Double
        Dim Bill_Packing_Amt As Double
        Dim Bill_Freight_Amt As Double
        Dim Bill_Srv_Chrg As Double
        Dim Bill_Tcs As Double
        Dim Bill_Total_Qty As Double
        Dim Bill_Total_Qty_Str As String
        Dim ItemCount As Integer
        Dim Bill_No_Str As String
        Dim item_pos As Integer
        Dim sint As Integer
        ' bill_norm_amt_total sums the taxable amounts of rows that have neither a positive
        ' quantity nor a positive free quantity. The after-loop code uses it to split the printed
        ' total into a Sales part and a Return part.
        Dim bill_norm_amt_total As Double
        Dim Bill_OffPrice_Total As Double
        Dim Bill_Disc_Total As Double
        Dim Bill_item_offer As String
        Dim bill_Decimal As Integer
        ' bill_Decimal_Max is raised only by rows that are printed as sales. It sets the number of
        ' decimals used when formatting the bill's total quantity.
        Dim bill_Decimal_Max As Integer
        Dim clos_points As String
        ' PrintWidth is in page units, hundredths of an inch, for the header rectangles. After the
        ' company address it is reassigned to a count of character columns.
        PrintWidth = e.MarginBounds.Width
        CompAddr_X = 0
        CompAddr_Y = 0

        ' row_Gap is the line pitch in page units used for every body row and every blank row.
        ' Changing it rescales the whole body and the barcode caption height.
        Dim row_Gap = 15
        Dim stringformat As New StringFormat()
        Dim stringformat_Right As New StringFormat()
        Dim stringformat_Center As New StringFormat()
        Dim rectf As Rectangle
        rectf = New Rectangle()
        Dim myPen As Drawing.Pen = New Drawing.Pen(Drawing.Color.Black, 1)
        Dim rectf2 As Rectangle
        rectf2 = New Rectangle()
        Dim rectf3 As Rectangle
        rectf3 = New Rectangle()
        Dim rectf4 As Rectangle
        rectf4 = New Rectangle()
        Dim rectf5 As Rectangle
        rectf5 = New Rectangle()
        Dim rectf6 As Rectangle
        rectf6 = New Rectangle()
        Dim rectf7 As Rectangle
        rectf7 = New Rectangle()

        Dim printFont_Courier As String
        printFont_Courier = "Courier new"

        ' The three StringFormats differ only in horizontal alignment. All three centre text
        ' vertically inside its rectangle, so a header box taller than its text keeps the text in
        ' the middle of the box.
        stringformat.Alignment = StringAlignment.Near
        stringformat.LineAlignment = StringAlignment.Center

        stringformat_Right.Alignment = StringAlignment.Far
        stringformat_Right.LineAlignment = StringAlignment.Center

        stringformat_Center.Alignment = StringAlignment.Center
        stringformat_Center.LineAlignment = StringAlignment.Center

        Try
            Fill_Printpage_White(sender, e)

            Dim msg_footer_1 As String
            Dim msg_footer_2 As String
            Dim msg_footer_3 As String
            Dim msg_footer_4 As String
            Dim msg_footer_5 As String
            Dim msg_footer_6 As String
            Dim msg_footer_7 As String
            Dim msg_footer_8 As String

            Dim img As Image


            ' A logo is drawn only when an image path is configured. A zero width stretches the
            ' logo from Image_Left to the right edge of the margin width, and a zero height
            ' becomes 50. For example, PrintWidth 280 with Image_Left 20 and width 0 gives a
            ' 260-wide logo. The file is loaded on every page and disposed right after drawing.
            If Sales_Print_Ini.Image <> String.Empty Then
                img = Image.FromFile(Sales_Print_Ini.Image)

                rectf = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, PrintWidth - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(img, rectf)
                img.Dispose()
            End If

            msg = ""

            ' The company title is printed only when it is non-blank after trimming. It uses 8pt
            ' underlined Courier, centred across the full width in the first row band, from 0 to
            ' row_Gap.
            If Trim(Me.Prop_CompTitle) <> String.Empty Then
                msg = Me.Prop_CompTitle

                PrintFont = Replace_Print_Font(PrintFont, New Font(printFont_Courier, 8, FontStyle.Underline))
                rectf = New Rectangle(0, 0, PrintWidth, row_Gap)
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat_Center)

            End If

            msg = ""

            msg = Me.Prop_CompName
            ' A CompName_Top of -999 still builds the font and the rectangle but draws an empty
            ' string. This hides the name while leaving the rest of the layout alone.
            If Sales_Print_Ini.CompName_Top = -999 Then
                msg = ""
            End If

            ' Bold is the default. A CompName_Font_Bold of 0 swaps in a Regular font of the same
            ' face and size, and the tagline and both address lines follow the same pattern.
            PrintFont = Replace_Print_Font(PrintFont, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                PrintFont = Replace_Print_Font(PrintFont, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            End If

            ' The fallback width is derived on each call, without changing Sales_Print_Ini.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then
                CompName_Width = PrintWidth - Sales_Print_Ini.CompName_Left
            End If

            rectf = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)


            ' Alignment comes from the first character of CompName_Align, compared
            ' case-insensitively. L gives left, R gives right, and anything else, including an
            ' empty setting, gives centred. The tagline and both address lines use the same rule.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then

                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat_Right)
            Else
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat_Center)
            End If


            ' The tagline block runs only when Prop_CompTagLine is non-blank. Inside it, a top of
            ' -999 blanks the text in the same way as for the company name.
            If Trim(Me.Prop_CompTagLine) <> String.Empty Then
                msg = Me.Prop_CompTagLine

                If Sales_Print_Ini.CompTagLine_Top = -999 Then
                    msg = ""
                End If

                PrintFont = Replace_Print_Font(PrintFont, New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold))
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then
                    PrintFont = Replace_Print_Font(PrintFont, New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular))
                End If

                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then
                    CompTagLine_Width = PrintWidth - Sales_Print_Ini.CompTagLine_Left
                End If

                rectf = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)


                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then

                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat_Right)
                Else
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat_Center)
                End If
            End If


            PrintFont = Replace_Print_Font(PrintFont, New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then
                PrintFont = Replace_Print_Font(PrintFont, New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))
            End If
            msg = Me.Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then
                CompAddr1_Width = PrintWidth - Sales_Print_Ini.CompAddr1_Left
            End If

            rectf = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then

                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat_Right)
            Else
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat_Center)
            End If


            PrintFont = Replace_Print_Font(PrintFont, New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then
                PrintFont = Replace_Print_Font(PrintFont, New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular))
            End If
            msg = Me.Prop_CompPlace.Trim & " " & Me.Prop_CompCity.Trim & " " & Me.Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then
                CompAddr2_Width = PrintWidth - Sales_Print_Ini.CompAddr2_Left
            End If

            rectf = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then

                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat_Right)
            Else
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat_Center)
            End If

            'Start Printing Different Items
            CompAddr_X = 0
            ' The body cursor starts at the top of the address-2 rectangle, not at its bottom. The
            ' first body row is drawn one row_Gap below that top.
            CompAddr_Y = rectf.Y
            ' From here on PrintWidth is a number of character columns, taking 7.5 page units per
            ' column. A margin width of 270 gives 36 columns. Every Space, LSet, RSet, Mid and New
            ' String call below pads or cuts to this count.
            PrintWidth = CInt(e.MarginBounds.Width / 7.5)

            PrintFont = Replace_Print_Font(PrintFont, New Font(printFont_Courier, 8, FontStyle.Regular))

            Dim msg_CompTin_1 As String
            Dim msg_CompPhone_1 As String
            msg_CompTin_1 = ""
            msg_CompPhone_1 = ""
            msg_CompTin_1 = "GSTin : " & Prop_CompTin.Trim
            msg_CompPhone_1 = "Ph " & Me.Prop_CompPhone.Trim
            If Prop_CompTin.Trim = "" Then
                msg_CompTin_1 = ""
            End If
            If Prop_CompPhone.Trim = "" Then
                msg_CompPhone_1 = ""
            End If
            ' The GST number goes at the left and the phone at the right, with the padding sized
            ' so that the line fills PrintWidth. A blank value drops its label as well. With 36
            ' columns, "GSTin : " plus a 10-character number (18) and "Ph " plus 10 digits (13)
            ' leave 5 spaces between them.
            msg = msg_CompTin_1 & Space(PrintWidth - (Len(msg_CompTin_1) + Len(msg_CompPhone_1))) & msg_CompPhone_1
            ' When VAT details are turned off, the GST part is dropped and the phone alone is
            ' right-aligned to PrintWidth.
            If Prop_Print_Vat_Details = False Then
                msg = Space(PrintWidth - (Len(msg_CompPhone_1))) & msg_CompPhone_1
            End If
            CompAddr_Y = CompAddr_Y + row_Gap
            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            CompAddr_Y = CompAddr_Y + row_Gap

            PrintFont = Replace_Print_Font(PrintFont, New Font("Courier New", 8, FontStyle.Bold))

            ' The bill title depends on Bill_Paym_Type. SP, CA, CC and WL each have their own
            ' title, and any other code, including blank, prints CREDIT BILL. Centring pads with
            ' PrintWidth/2 minus half the title length: with 36 columns, "SPLIT BILL" gets 18 - 5
            ' = 13 spaces. For odd-length titles the fractional count is converted to an integer
            ' with rounding.
            If Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString) = "SP" Then
                msg = Space((PrintWidth / 2) - (Len("SPLIT BILL") / 2)) & "SPLIT BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString) = "CA" Then
                msg = Space((PrintWidth / 2) - (Len("CASH BILL") / 2)) & "CASH BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString) = "CC" Then
                msg = Space((PrintWidth / 2) - (Len("CARD BILL") / 2)) & "CARD BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString) = "WL" Then
                msg = Space((PrintWidth / 2) - (Len("WALLET BILL") / 2)) & "WALLET BILL"
            Else
                msg = Space((PrintWidth / 2) - (Len("CREDIT BILL") / 2)) & "CREDIT BILL"
            End If
            ' When Print_Tender_Dtl is False, the title is replaced by a plain centred "BILL". The
            ' same flag later hides the tender lines.
            If Sales_Print_Ini.Print_Tender_Dtl = False Then
                msg = Space((PrintWidth / 2) - (Len("BILL") / 2)) & "BILL"
            End If
            CompAddr_Y = CompAddr_Y + row_Gap

            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

            'For Bills Prints
            If Me.Prop_Duplicate = True Then
                ' A duplicate copy gets a blank row, the centred word DUPLICATE, and then another
                ' blank row before the date line.
                CompAddr_Y = CompAddr_Y + row_Gap

                msg = Space(PrintWidth / 2 - (Len("DUPLICATE") / 2)) & "DUPLICATE"

                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                CompAddr_Y = CompAddr_Y + row_Gap
            End If

            PrintFont = Replace_Print_Font(PrintFont, New Font("Courier New", 8, FontStyle.Bold))
            ' The printed bill number is the trimmed reference number and the counter code joined
            ' by "/".
            Bill_No_Str = Trim(Dv_Head(0).Item("Bill_Ref_No").ToString) & "/" & Trim(Dv_Head(0).Item("Ctr_Code").ToString)

            msg = "BILL DATE : " & Format(Dv_Head(0).Item("Bill_Date"), "dd/MM/yyyy")

            CompAddr_Y = CompAddr_Y + row_Gap
            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            ' The line is a 12-character label, the bill number, padding, "TIME : " and an
            ' 8-character time, which adds up to PrintWidth because the padding is PrintWidth - 27
            ' - length. With 36 columns, "1042/3" gets 3 spaces. A bill number longer than
            ' PrintWidth - 27 makes the count negative, New String throws, and the Catch handles
            ' it.
            msg = "BILL NO.  : " & Trim(Bill_No_Str) & New String(" ", PrintWidth - 27 - Len(Bill_No_Str)) & "TIME : " & Format(Dv_Head(0).Item("Bill_Time"), "HH:mm:ss")

            CompAddr_Y = CompAddr_Y + row_Gap

            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

            msg = New String("=", PrintWidth)
            CompAddr_Y = CompAddr_Y + row_Gap

            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            ' The column header is "Description", then PrintWidth - 30 spaces, then the
            ' 19-character "Rate    Qty  Amount". The Rate, Qty and Amount labels end where the
            ' 7-, 7- and 8-wide fields of the item rows end.
            msg = "Description" & Space(PrintWidth - 30) & "Rate    Qty  Amount"
            CompAddr_Y = CompAddr_Y + row_Gap

            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

            msg = New String("=", PrintWidth)
            CompAddr_Y = CompAddr_Y + row_Gap

            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

            ItemCount = 0
            'Bill Value
            Bill_Basic_Amt = Val(Dv_Head(0).Item("Bill_Basic_Amt").ToString)
            ' Header totals are read through Val of ToString. A DBNull value becomes an empty
            ' string, which Val reads as 0, so the later "<> 0" checks skip that line of the bill.
            Bill_Net_Amt_T = Val(Dv_Head(0).Item("Bill_Net_Amt").ToString)
            Bill_Item_Disc_Amt_T = Val(Dv_Head(0).Item("Bill_Item_Disc_Amt").ToString)
            Bill_CashDisc1_Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Perc").ToString)
            Bill_CashDisc1_Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Amt").ToString)
            Bill_Item_Disc2_Amt_T = Val(Dv_Head(0).Item("Bill_Item_Disc2_Amt").ToString)
            Bill_CashDisc2_Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Perc").ToString)
            Bill_CashDisc2_Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Amt").ToString)
            Bill_Exchange_Amt_T = Val(Dv_Head(0).Item("Bill_Exchange_amt").ToString)
            Bill_Vat_Amt_T = Val(Dv_Head(0).Item("Bill_Vat_Amt").ToString)
            Bill_Srv_Chrg = Val(Dv_Head(0).Item("Bill_Paym_SrvChrg_Amt").ToString)
            Bill_Tcs = Val(Dv_Head(0).Item("Bill_TCS_Amt").ToString)
            Bill_Packing_Amt = Val(Dv_Head(0).Item("Bill_Packing_Amt").ToString)
            Bill_Freight_Amt = Val(Dv_Head(0).Item("Bill_Freight_Amt").ToString)
            Bill_round_off = Val(Dv_Head(0).Item("Bill_Round_Off_Amt").ToString)
            Bill_redeem_points = Val(Dv_Head(0).Item("Bill_Redeem_Dis_amt").ToString)
            Bill_cash_tender = Val(Dv_Head(0).Item("Bill_Paym_Cash_Tender").ToString)
            Bill_cash_return = Val(Dv_Head(0).Item("Bill_Paym_Cash_Return").ToString)
            Bill_Total_Qty = Val(Dv_Head(0).Item("Bill_Total_Qty").ToString)

            PrintFont = Replace_Print_Font(PrintFont, New Font("Courier New", 8, FontStyle.Bold))

            ' Rows are walked in the view's order. A row with a nonzero Bill_Void_Qty is skipped
            ' entirely: it is not printed, not counted in ItemCount, and not added to any running
            ' total.
            For Cntr_Inc = 0 To Dv_Dtl.Count - 1
                If Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Void_Qty").ToString) = 0 Then
                    Bill_Item_Code = Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Item_Code").ToString)
                    Bill_Item_Name = Trim(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Item_Name").ToString)
                    Bill_Qty = Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Qty").ToString)
                    Bill_Free_Qty = Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Free_Qty").ToString)
                    ' The rate printed on the item line is Bill_Selling. The amount printed is the
                    ' row's Bill_Basic_Amt, held in Bill_Taxable_Amt.
                    Bill_DolMRP_Rate = Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Selling").ToString)
                    Bill_Item_Disc_Perc = Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Item_Disc_Perc").ToString)
                    Bill_Item_Disc_Amt = Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Item_Disc_Amt").ToString)
                    Bill_Item_Disc2_Amt = Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Item_Disc2_Amt").ToString)
                    Bill_Exchange_Amt = Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Exchange_amt").ToString)
                    Bill_Taxable_Amt = Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Basic_Amt").ToString)
                    Bill_Net_Amt = Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Net_Amt").ToString)
                    Bill_Vat_Amt = Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Vat_Amt").ToString)
                    Bill_item_offer = Trim(Dv_Dtl.Item(Cntr_Inc).Item("Bill_Cust_Offer").ToString)

                    ' This looks up the item master by code. A negative index means no match,
                    ' which leaves decimals at 0 and both reminder values at 0. Such a row then
                    ' shows whole-number quantities and never enters the Pass Item list.
                    item_pos = Dv_Item.Find(Bill_Item_Code)
                    bill_Decimal = 0
                    Dim item_is_remind As Integer = 0
                    Dim item_remind_qty As Integer = 0
                    If item_pos >= 0 Then
                        bill_Decimal = Val(Dv_Item.Item(item_pos).Item("item_decimal").ToString)
                        item_is_remind = Val(Dv_Item.Item(item_pos).Item("item_is_remind").ToString)
                        item_remind_qty = Val(Dv_Item.Item(item_pos).Item("item_remind_qty").ToString)
                    End If
                    If Bill_DolMRP_Rate > Bill_Rate Then
                        Bill_Rate = Bill_DolMRP_Rate
                    End If

                    deliver_qty = 0
                    ' The delivered quantity is matched on the row's Bill_sno. Formatting it with
                    ' the item's decimals and assigning the result back to a Double rounds it:
                    ' 2.456 with 2 decimals becomes "2.46", which is stored as 2.46.
                    If Dv_DelivDtl.Count > 0 Then
                        item_pos = Dv_DelivDtl.Find(Val(Dv_Dtl.Item(Cntr_Inc).Item("Bill_sno").ToString))

                        If item_pos >= 0 Then
                            deliver_qty = Dv_DelivDtl.Item(item_pos).Item("Deliv_Qty").ToString
                            deliver_qty = Format((deliver_qty), IIf(bill_Decimal = 0, "#0", "#0." & New String("0", bill_Decimal)))
                        End If
                    End If

                    ' ItemCount counts every non-void row, including rows that go to the return
                    ' buffer. It numbers the offer list and supplies the "Items :" figure.
                    ItemCount = ItemCount + 1

                    ' A row with a positive quantity or a positive free quantity is printed at
                    ' once as a sale. A row with a zero or negative quantity and no free quantity
                    ' goes to the BillKot buffer in the Else branch.
                    If Bill_Qty > 0 Or Bill_Free_Qty > 0 Then
                        ' The format is "#0", or "#0." followed by bill_Decimal zeros. With 3
                        ' decimals, a quantity of 2.5 prints as "2.500".
                        Bill_Qty_Str = Format(Bill_Qty, IIf(bill_Decimal = 0, "#0", "#0." & New String("0", bill_Decimal)))
                        If bill_Decimal > bill_Decimal_Max Then bill_Decimal_Max = bill_Decimal
                        If Bill_Qty > 0 Then
                            ' A sale line is the name cut and padded to PrintWidth - 22, then the
                            ' rate in 7, the quantity in 7 and the amount in 8 columns, which adds
                            ' up to PrintWidth. With 36 columns, the name gets 14 characters.
                            msg = LSet(Mid(Bill_Item_Name, 1, PrintWidth - 22), PrintWidth - 22) & RSet(Format(Bill_DolMRP_Rate, Format_AmtWithPaise), 7) & RSet(Bill_Qty_Str, 7) & RSet(Format(Bill_Taxable_Amt, Format_AmtWithPaise), 8)
                            CompAddr_Y = CompAddr_Y + row_Gap
                            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                        ElseIf Bill_Free_Qty > 0 And Bill_Qty = 0 Then
                            ' A row with only a free quantity uses the same columns. The free
                            ' quantity goes in the Qty field and the word "Free" in the Amount
                            ' field.
                            Bill_Qty_Str = Format(Bill_Free_Qty, IIf(bill_Decimal = 0, "#0", "#0." & New String("0", bill_Decimal)))

                            msg = LSet(Mid(Bill_Item_Name, 1, PrintWidth - 22), PrintWidth - 22) & RSet(Format(Bill_DolMRP_Rate, Format_AmtWithPaise), 7) & RSet(Bill_Qty_Str, 7) & RSet("Free", 8)
                            CompAddr_Y = CompAddr_Y + row_Gap
                            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                        End If

                        ' A row with both a paid and a free quantity gets an extra line: "Free
                        ' Qty" (8 characters), PrintWidth - 23 spaces, the quantity in 7 columns
                        ' and 8 blank columns. The free quantity lands under Qty and the Amount
                        ' column stays empty.
                        If Bill_Free_Qty > 0 And Bill_Qty > 0 Then
                            Bill_Qty_Str = Format(Bill_Free_Qty, IIf(bill_Decimal = 0, "#0", "#0." & New String("0", bill_Decimal)))

                            msg = "Free Qty" & Space(PrintWidth - 23) & RSet(Bill_Qty_Str, 7) & Space(8)
                            CompAddr_Y = CompAddr_Y + row_Gap
                            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                        End If

                        ' An item discount line is printed only when the amount is nonzero and
                        ' Print_ItemDiscount is on. "Discount" (8 characters), PrintWidth - 16
                        ' spaces and an 8-wide amount place the value in the Amount column. Return
                        ' rows buffer their discount lines whatever this flag is.
                        If Bill_Item_Disc_Amt <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then

                                msg = "Discount" & Space(PrintWidth - 16) & RSet(Format(Bill_Item_Disc_Amt, Format_AmtWithPaise), 8)
                                CompAddr_Y = CompAddr_Y + row_Gap
                                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                            End If

                        End If

                        If Bill_Item_Disc2_Amt <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then

                                msg = "Off Disc" & Space(PrintWidth - 16) & RSet(Format(Bill_Item_Disc2_Amt, Format_AmtWithPaise), 8)
                                CompAddr_Y = CompAddr_Y + row_Gap
                                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                            End If

                        End If

                        'deliver Details
                        If Val(deliver_qty) > 0 Then
                            ' Only sale rows with a positive delivered quantity are buffered here.
                            ' Each buffered line keeps the name and rate columns, puts the
                            ' delivered quantity in the Qty field, and has no amount field.
                            If DeliverStr <> String.Empty Then DeliverStr = DeliverStr & ControlChars.NewLine
                            DeliverStr = DeliverStr & LSet(Mid(Bill_Item_Name, 1, PrintWidth - 22), PrintWidth - 22) & RSet(Format(Bill_DolMRP_Rate, Format_AmtWithPaise), 7) & RSet(deliver_qty, 7)
                        End If

                        'Customer Offer
                        If Bill_item_offer <> String.Empty Then
                            If Party_Offer_Str <> String.Empty Then Party_Offer_Str = Party_Offer_Str & ControlChars.NewLine
                            ' The offer list numbers entries by ItemCount, so each number matches
                            ' the item's position among the non-void rows, and shows the billed
                            ' quantity.
                            Party_Offer_Str = Party_Offer_Str & LSet(CStr(ItemCount), 5) & Mid(Bill_item_offer, 1, 20) & RSet(Format(Bill_Qty, IIf(bill_Decimal = 0, "#0", "#0." & New String("0", bill_Decimal))), 7)

                        End If

                        ' An item is listed under Pass Item when it is flagged as a reminder item
                        ' and the billed quantity exceeds item_remind_qty. For example, with a
                        ' reminder quantity of 2, billing 3 lists it. Its net amount is added to
                        ' Bill_remind_pass_amt, and the line's amount field is 7 wide, so the line
                        ' ends at PrintWidth - 8.
                        If Val(item_is_remind) > 0 And Val(item_remind_qty) < Val(Bill_Qty) Then
                            If bill_remind_pass <> String.Empty Then bill_remind_pass = bill_remind_pass & ControlChars.NewLine
                            bill_remind_pass = bill_remind_pass & LSet(Mid(Bill_Item_Name, 1, PrintWidth - 22), PrintWidth - 22) & RSet(Bill_Qty_Str, 7) & RSet(Format(Bill_Net_Amt, Format_AmtWithPaise), 7)
                            Bill_remind_pass_amt = Val(Bill_remind_pass_amt) + Val(Bill_Net_Amt)
                        End If
                    Else
                        ' A return row is buffered with the same four columns as a sale line,
                        ' followed by its own Discount and Off Disc lines when they are nonzero.
                        ' Its taxable amount also goes into bill_norm_amt_total.
                        Bill_Qty_Str = Format(Bill_Qty, IIf(bill_Decimal = 0, "#0", "#0." & New String("0", bill_Decimal)))
                        If BillKot <> String.Empty Then BillKot = BillKot & ControlChars.NewLine
                        BillKot = BillKot & LSet(Mid(Bill_Item_Name, 1, PrintWidth - 22), PrintWidth - 22) & RSet(Format(Bill_DolMRP_Rate, Format_AmtWithPaise), 7) & RSet(Bill_Qty_Str, 7) & RSet(Format(Bill_Taxable_Amt, Format_AmtWithPaise), 8)
                        If Bill_Item_Disc_Amt <> 0 Then BillKot = BillKot & ControlChars.NewLine & "Discount" & Space(PrintWidth - 16) & RSet(Format(Bill_Item_Disc_Amt, Format_AmtWithPaise), 8)
                        If Bill_Item_Disc2_Amt <> 0 Then BillKot = BillKot & ControlChars.NewLine & "Off Disc" & Space(PrintWidth - 16) & RSet(Format(Bill_Item_Disc2_Amt, Format_AmtWithPaise), 8)
                        bill_norm_amt_total = bill_norm_amt_total + Bill_Taxable_Amt
                    End If
                    ' These two running totals take in both sale rows and return rows.
                    Bill_OffPrice_Total = Bill_OffPrice_Total + Bill_Taxable_Amt
                    Bill_Disc_Total = Bill_Disc_Total + Bill_Item_Disc_Amt + Bill_Item_Disc2_Amt

                End If
            Next

            ' When returns exist, "Sales :" shows the header Bill_Basic_Amt minus the return
            ' total. For example, a header of 900 with returns summing to -100 prints Sales
            ' 1000.00. The buffered return lines follow, split on newlines so that each gets its
            ' own row.
            If bill_norm_amt_total <> 0 Then
                msg = RSet("Sales : ", PrintWidth - 8) & RSet(Format((Bill_Basic_Amt - bill_norm_amt_total), Format_AmtWithPaise), 8)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                CompAddr_Y = CompAddr_Y + row_Gap

                nos = Split(BillKot, ControlChars.NewLine)
                For sint = 0 To UBound(nos)
                    CompAddr_Y = CompAddr_Y + row_Gap
                    e.Graphics.DrawString(nos(sint), PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                Next
                ' The "Return :" total is added only when the buffered text is longer than 45
                ' characters. A single return line of 45 characters or fewer leaves it out.
                If BillKot.Length > 45 Then

                    msg = RSet("Return : ", PrintWidth - 8) & RSet(Format((bill_norm_amt_total), Format_AmtWithPaise), 8)

                    CompAddr_Y = CompAddr_Y + row_Gap
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                End If
            End If
            ' The Items and Qty summary is skipped when the header's total quantity is zero. The
            ' quantity uses the largest decimal count seen on sale rows: items with 0 and 3
            ' decimals give the format "#0.000".
            If Bill_Total_Qty <> 0 Then
                Bill_Total_Qty_Str = Format((Bill_Total_Qty), IIf(bill_Decimal_Max = 0, "#0", "#0." & New String("0", bill_Decimal_Max)))
                CompAddr_Y = CompAddr_Y + row_Gap
                msg = "Items : " & CStr(ItemCount) & "   Qty : " & Bill_Total_Qty_Str
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If


            msg = New String("=", PrintWidth)
            CompAddr_Y = CompAddr_Y + row_Gap

            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

            ' The line is a 9-character label, PrintWidth - 30 spaces, " Total - " (9 characters)
            ' and a 12-wide amount, which adds up to PrintWidth. Without VAT details the label
            ' becomes 9 spaces, so the amount stays in the same place.
            msg = "Incl Gst " & Space((PrintWidth - 30)) & " Total - " & RSet(Format(Bill_Basic_Amt, Format_AmtWithPaise), 12)
            If (Me.Prop_Print_Vat_Details = False) Then msg = "         " & Space((PrintWidth - 30)) & " Total - " & RSet(Format(Bill_Basic_Amt, Format_AmtWithPaise), 12)

            CompAddr_Y = CompAddr_Y + row_Gap
            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

            msg = New String("=", PrintWidth)
            CompAddr_Y = CompAddr_Y + row_Gap

            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

            ' Each adjustment line appears only when its amount is nonzero. The line is a
            ' 14-character label with a 10-wide amount, right-aligned as a 24-character block at
            ' PrintWidth. Charges come first, then deductions, then round off. "#####.00" prints
            ' no leading zero, so 0.5 shows as ".50".
            If Val(Bill_Srv_Chrg) <> 0 Then
                msg = RSet("(+) SrvChrg  :" & RSet(Format(Bill_Srv_Chrg, "#####.00"), 10), PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            If Val(Bill_Tcs) <> 0 Then
                msg = RSet("(+) TCS      :" & RSet(Format(Bill_Tcs, "#####.00"), 10), PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If
            If Val(Bill_Packing_Amt) <> 0 Then
                msg = RSet("(+) Packing  :" & RSet(Format(Bill_Packing_Amt, "#####.00"), 10), PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If
            If Val(Bill_Freight_Amt) <> 0 Then
                msg = RSet("(+) Freight  :" & RSet(Format(Bill_Freight_Amt, "#####.00"), 10), PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            If Val(Bill_Item_Disc_Amt_T) <> 0 Then
                msg = RSet("(-) Item Dis :" & RSet(Format(Bill_Item_Disc_Amt_T, "#####.00"), 10), PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            If Val(Bill_Item_Disc2_Amt_T) <> 0 Then
                msg = RSet("(-) I.Off Dis:" & RSet(Format(Bill_Item_Disc2_Amt_T, "#####.00"), 10), PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            If Val(Bill_CashDisc1_Amt) <> 0 Then
                msg = RSet("(-) Cash Dis :" & RSet(Format(Bill_CashDisc1_Amt, "#####.00"), 10), PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            If Val(Bill_CashDisc2_Amt) <> 0 Then
                msg = RSet("(-) Offr Dis :" & RSet(Format(Bill_CashDisc2_Amt, "#####.00"), 10), PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If
            If Val(Bill_Exchange_Amt_T) <> 0 Then
                msg = RSet("(-) Exchange :" & RSet(Format(Bill_Exchange_Amt_T, "#####.00"), 10), PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If
            If Val(Bill_redeem_points) <> 0 Then
                msg = RSet("(-) Loya Dis :" & RSet(Format(Bill_redeem_points, "#####.00"), 10), PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            If Val(Bill_round_off) <> 0 Then
                msg = RSet("    Round Off:" & RSet(Format(Bill_round_off, "#####.00"), 10), PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            ' The rule above the total is drawn when item discount, cash discount 1, cash discount
            ' 2, round off or loyalty discount is nonzero. The charge, item-off-discount and
            ' exchange lines do not trigger it on their own.
            If Val(Bill_Item_Disc_Amt_T) <> 0 Or Val(Bill_CashDisc1_Amt) <> 0 Or Val(Bill_CashDisc2_Amt) <> 0 Or Val(Bill_round_off) <> 0 Or Val(Bill_redeem_points) <> 0 Then
                msg = Space(PrintWidth - 32) & "                    ============"
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            ' PrintWidth - 32 spaces, the 20-character label and a 12-wide amount put the value
            ' under the rule's 12 equals signs. The figure is the header's Bill_Net_Amt; it is not
            ' recomputed from the lines above.
            msg = Space(PrintWidth - 32) & "     Total Amount - " & RSet(Format(Bill_Net_Amt_T, Format_AmtWithPaise), 12)

            CompAddr_Y = CompAddr_Y + row_Gap
            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            msg = Space(PrintWidth - 32) & "                    ============"
            CompAddr_Y = CompAddr_Y + row_Gap
            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

            If Sales_Print_Ini.Print_Tender_Dtl = True Then

                ' Each payment row's tender code is looked up in Dv_Tender. The description is cut
                ' and padded to 13 characters and the amount is 10 wide. The index returned by
                ' Find is used directly to read the description.
                For Cntr_Inc = 0 To Dv_Paym.Count - 1
                    item_pos = Dv_Tender.Find(Dv_Paym.Item(Cntr_Inc).Item("Bill_Paym_TenderCode").ToString)
                    msg = LSet(Mid(Dv_Tender.Item(item_pos).Item("Description").ToString, 1, 13), 13) & " :" & RSet(Format(Val(Dv_Paym.Item(Cntr_Inc).Item("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    CompAddr_Y = CompAddr_Y + row_Gap
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                Next

                ' The Tender and Balance pair appears only when the cash returned is nonzero.
                If Val(Bill_cash_return) <> 0 Then
                    msg = RSet("Tender " & RSet(Format(Bill_cash_tender, Format_AmtWithPaise), 10), PrintWidth)
                    CompAddr_Y = CompAddr_Y + row_Gap
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                    msg = RSet("Balance " & RSet(Format(Bill_cash_return, Format_AmtWithPaise), 10), PrintWidth)
                    CompAddr_Y = CompAddr_Y + row_Gap
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                End If

            End If


            ' The tax table prints only when Prop_Print_Tax_Summary is 1 and summary rows exist.
            ' Its columns are a fixed 5 + 10 + 8 + 8 + 8 = 39 characters and do not follow
            ' PrintWidth.
            If Prop_Print_Tax_Summary = 1 Then


                If Dv_TaxSum.Count > 0 Then
                    CompAddr_Y = CompAddr_Y + row_Gap

                    msg = LSet("Tax%", 5) & RSet("Amt", 10) & RSet("Gst", 8) & RSet("SGst", 8) & RSet("CGst", 8)
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                    CompAddr_Y = CompAddr_Y + row_Gap
                    msg = New String("-", PrintWidth)

                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                    For sint = 0 To Dv_TaxSum.Count - 1

                        CompAddr_Y = CompAddr_Y + row_Gap
                        msg = LSet(Format(Val(Dv_TaxSum.Item(sint).Item("Bill_Vat_Perc") & ""), "#0.00"), 5)

                        ' The taxable value is the net amount minus TCS, packing, freight, VAT and
                        ' the three cess amounts. For example, a net of 1180 with VAT 180 and the
                        ' other amounts zero prints 1000.00.
                        msg = msg & RSet(Format(Val(Dv_TaxSum.Item(sint).Item("Bill_Net_Amt") & "") - Val(Dv_TaxSum.Item(sint).Item("Bill_TCS_Amt") & "") - Val(Dv_TaxSum.Item(sint).Item("Bill_Packing_Amt") & "") - Val(Dv_TaxSum.Item(sint).Item("Bill_Freight_Amt") & "") - Val(Dv_TaxSum.Item(sint).Item("Bill_Vat_Amt") & "") - Val(Dv_TaxSum.Item(sint).Item("Bill_Cess_Amt") & "") - Val(Dv_TaxSum.Item(sint).Item("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum.Item(sint).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise), 10)

                        msg = msg & RSet(Format(Val(Dv_TaxSum.Item(sint).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise), 8)

                        msg = msg & RSet(Format(Val(Dv_TaxSum.Item(sint).Item("bill_sgst_amt") & ""), Format_AmtWithPaise), 8)

                        msg = msg & RSet(Format(Val(Dv_TaxSum.Item(sint).Item("bill_cgst_amt") & ""), Format_AmtWithPaise), 8)
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                        ' A cess line follows a rate row only when its cess amount is nonzero.
                        ' Additional cess is appended to that same line only when the additional
                        ' cess is also nonzero.
                        If Val(Dv_TaxSum.Item(sint).Item("Bill_Cess_Amt") & "") <> 0 Then

                            CompAddr_Y = CompAddr_Y + row_Gap
                            msg = RSet("+Cess " & Format(Val(Dv_TaxSum.Item(sint).Item("Bill_Cess_Perc") & ""), Format_AmtWithPaise) & " % :", 15)

                            msg = msg & RSet(Format(Val(Dv_TaxSum.Item(sint).Item("Bill_Cess_Amt") & ""), Format_AmtWithPaise), 8)
                            If Val(Dv_TaxSum.Item(sint).Item("Bill_AddlCess_Amt") & "") <> 0 Then
                                msg = msg & RSet("AdCess:", 8)
                                msg = msg & RSet(Format(Val(Dv_TaxSum.Item(sint).Item("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise), 8)
                            End If

                            e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                        End If

                    Next

                End If

            End If


            ' Only the first customer row is used, and each field is cut to PrintWidth. Address 1,
            ' address 2 and the mobile number each have their own Sales_Print_Ini flag.
            ' Print_Cust_PlaceCity controls both Cust_Address_3 and Cust_Place.
            If Dv_Cust.Count > 0 Then
                CompAddr_Y = CompAddr_Y + row_Gap

                If Dv_Cust.Item(0).Item("Cust_Id").ToString <> String.Empty Then
                    msg = "Cust ID : " & Mid(Dv_Cust.Item(0).Item("Cust_Id").ToString, 1, PrintWidth)
                    CompAddr_Y = CompAddr_Y + row_Gap
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                End If
                If Dv_Cust.Item(0).Item("Cust_Name").ToString <> String.Empty Then

                    msg = Mid(Dv_Cust.Item(0).Item("Cust_Name").ToString, 1, PrintWidth)
                    CompAddr_Y = CompAddr_Y + row_Gap
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                End If

                If Sales_Print_Ini.Print_Cust_Address1 = True Then
                    If Dv_Cust.Item(0).Item("Cust_Address_1").ToString <> String.Empty Then

                        msg = Mid(Dv_Cust.Item(0).Item("Cust_Address_1").ToString, 1, PrintWidth)
                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Address2 = True Then
                    If Dv_Cust.Item(0).Item("Cust_Address_2").ToString <> String.Empty Then

                        msg = Mid(Dv_Cust.Item(0).Item("Cust_Address_2").ToString, 1, PrintWidth)
                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                    If Dv_Cust.Item(0).Item("Cust_Address_3").ToString <> String.Empty Then
                        msg = Mid(Dv_Cust.Item(0).Item("Cust_Address_3").ToString, 1, PrintWidth)
                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                    End If
                    If Dv_Cust.Item(0).Item("Cust_Place").ToString <> String.Empty Then
                        msg = Mid(Dv_Cust.Item(0).Item("Cust_Place").ToString, 1, PrintWidth)
                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Phone = True Then
                    If Dv_Cust.Item(0).Item("Cust_Mobile").ToString <> String.Empty Then

                        msg = Mid(Dv_Cust.Item(0).Item("Cust_Mobile").ToString, 1, PrintWidth)
                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                    End If
                End If

                ' Outstanding and due amounts each need their property enabled, a row, and a
                ' nonzero amount. They are drawn in a 10pt bold font created right at the call
                ' rather than in PrintFont.
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    If Val(Val(Dv_CustOut_Pend.Item(0).Item("out_Amt").ToString & "")) <> 0 Then
                        msg = "Outstanding : " & Format(Val(Dv_CustOut_Pend.Item(0).Item("out_Amt").ToString & ""), Format_AmtWithPaise)
                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, New Font(printFont_Courier, 10, FontStyle.Bold), Brushes.Black, CompAddr_X, CompAddr_Y)
                    End If

                End If

                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & "")) <> 0 Then
                        msg = "Due Pending : " & Format(Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & ""), Format_AmtWithPaise)
                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, New Font(printFont_Courier, 10, FontStyle.Bold), Brushes.Black, CompAddr_X, CompAddr_Y)
                    End If
                End If

                ' The loyalty block needs the config value 1 and rows in either loyalty view. With
                ' opening values on, it prints opening, earned and closing points, where opening
                ' is the head points minus the detail points, earned is the detail points and
                ' closing is the head points. For example, a head of 150 and a detail of 20 give
                ' 130, 20 and 150. Opening is computed only when the closing points are nonzero,
                ' and any zero value prints blank.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    CompAddr_Y = CompAddr_Y + row_Gap

                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        msg = LSet("Points Opening", PrintWidth - 16) & LSet("Earned", 8) & LSet("Closing", 8)

                    Else

                        ' With opening values off, the heading is "Total Points" and the value row
                        ' carries only the closing points.
                        msg = LSet("Total Points", 14)

                    End If
                    CompAddr_Y = CompAddr_Y + row_Gap
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                    msg = String.Empty

                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        clos_points = String.Empty
                        If Dv_Loyprg_Head.Count > 0 Then
                            clos_points = Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points"))
                        End If
                        If Dv_Loyprg_Dtl.Count > 0 And Val(clos_points) <> 0 Then
                            clos_points = Val(clos_points) - Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points"))
                        End If
                        If Val(clos_points) = 0 Then clos_points = String.Empty
                        msg = LSet(clos_points, PrintWidth - 16)

                        clos_points = String.Empty
                        If Dv_Loyprg_Dtl.Count > 0 Then clos_points = Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points"))
                        If Val(clos_points) = 0 Then clos_points = String.Empty
                        msg = msg & LSet(clos_points, 8)
                    End If
                    clos_points = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then clos_points = Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points"))
                    If Val(clos_points) = 0 Then clos_points = String.Empty
                    msg = msg & LSet(clos_points, 8)
                    CompAddr_Y = CompAddr_Y + row_Gap
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                End If
            End If

            ' The offer buffer is drawn with a single DrawString call between two dashed rules.
            ' Its embedded newlines break the text into separate printed lines.
            If Party_Offer_Str <> String.Empty Then
                CompAddr_Y = CompAddr_Y + row_Gap
                msg = "Customer Offers"
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                msg = New String("-", PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap

                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                msg = Party_Offer_Str
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                msg = New String("-", PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            ' The delivery section appears only when Dv_Deliv has a row and at least one of these
            ' is present: crate rows, buffered delivered lines, a positive Deliv_By, or remarks.
            If Dv_Deliv.Count > 0 Then
                If Dv_Crate.Count > 0 Or DeliverStr <> String.Empty Or Val(Dv_Deliv.Item(0).Item("Deliv_By").ToString) > 0 Or Dv_Deliv.Item(0).Item("deliv_remarks").ToString <> String.Empty Then
                    CompAddr_Y = CompAddr_Y + row_Gap

                    If DeliverStr <> String.Empty Then

                        'Deliver Product List Title
                        msg = "Delivered Product List"
                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                        msg = New String("-", PrintWidth)
                        CompAddr_Y = CompAddr_Y + row_Gap

                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                        'Deliver Product Details
                        msg = LSet("Product", 18) & RSet("Selling", 7) & RSet("Qty", 7)

                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                        msg = New String("-", PrintWidth)
                        CompAddr_Y = CompAddr_Y + row_Gap

                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                        ' All buffered delivered lines go out in one DrawString call, which splits
                        ' them at their embedded newlines.
                        msg = DeliverStr

                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                        CompAddr_Y = CompAddr_Y + row_Gap

                    End If

                    ' The delivery person's name is found by the Deliv_By id in Dv_DelivBoy and
                    ' padded to 20 characters.
                    If Val(Dv_Deliv.Item(0).Item("Deliv_By").ToString) > 0 Then
                        item_pos = Dv_DelivBoy.Find(Val(Dv_Deliv.Item(0).Item("Deliv_By").ToString))
                        msg = "Delivery by : " & LSet(Dv_DelivBoy.Item(item_pos).Item("DelBoy_Name").ToString & "", 20)

                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                    End If
                    If Dv_Deliv.Item(0).Item("deliv_remarks").ToString <> String.Empty Then

                        msg = "Delivery remarks : " & LSet(Dv_Deliv.Item(0).Item("deliv_remarks").ToString, 20)

                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                    End If
                    If Dv_Crate.Count > 0 Then

                        Dim Str_Crate_Id = ""
                        ' Crate ids are joined with commas onto a single line, which is not cut to
                        ' PrintWidth.
                        For sinti = 0 To Dv_Crate.Count - 1
                            If Str_Crate_Id <> String.Empty Then Str_Crate_Id = Str_Crate_Id & ","
                            Str_Crate_Id = Str_Crate_Id & Dv_Crate.Item(sinti).Item("Crate_Id")
                        Next

                        msg = "Crate : " & Str_Crate_Id
                        CompAddr_Y = CompAddr_Y + row_Gap
                        e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                    End If
                    msg = New String("-", PrintWidth)
                    CompAddr_Y = CompAddr_Y + row_Gap
                    e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                End If



            End If
            ' The Pass Item block prints the buffered reminder lines between rules. It then prints
            ' their summed net amount in a 10-wide field after 22 spaces.
            If bill_remind_pass <> String.Empty Then
                CompAddr_Y = CompAddr_Y + row_Gap
                msg = "Pass Item"
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                msg = New String("-", PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap

                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                msg = bill_remind_pass
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                msg = New String("-", PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)

                msg = Space(22) & RSet(Format(Bill_remind_pass_amt, Format_AmtWithPaise), 10)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
                msg = New String("-", PrintWidth)
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            ' Each footer message is cut to PrintWidth, so the centring pad of (PrintWidth -
            ' length) / 2 cannot go negative. With 36 columns, a 20-character message gets 8
            ' spaces.
            msg_footer_1 = Mid(Sales_Print_Ini.Message_1, 1, PrintWidth)
            msg_footer_2 = Mid(Sales_Print_Ini.Message_2, 1, PrintWidth)
            msg_footer_3 = Mid(Sales_Print_Ini.Message_3, 1, PrintWidth)
            msg_footer_4 = Mid(Sales_Print_Ini.Message_4, 1, PrintWidth)
            msg_footer_5 = Mid(Sales_Print_Ini.Message_5, 1, PrintWidth)
            msg_footer_6 = Mid(Sales_Print_Ini.Message_6, 1, PrintWidth)
            msg_footer_7 = Mid(Sales_Print_Ini.Message_7, 1, PrintWidth)
            msg_footer_8 = Mid(Sales_Print_Ini.Message_8, 1, PrintWidth)
            CompAddr_Y = CompAddr_Y + row_Gap
            If msg_footer_1 <> "" Then
                msg = Space((PrintWidth - msg_footer_1.Length) / 2) & msg_footer_1
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If
            If msg_footer_2 <> "" Then

                msg = Space((PrintWidth - msg_footer_2.Length) / 2) & msg_footer_2
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            If msg_footer_3 <> "" Then
                msg = Space((PrintWidth - msg_footer_3.Length) / 2) & msg_footer_3
                CompAddr_Y = CompAddr_Y + row_Gap
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)
            End If

            ' The barcode is drawn only for a positive height and starts two rows below the
            ' cursor. A height below 10 is raised to 10 and written back to
            ' Prop_Print_Barcode_Height, so later pages see the raised value.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                CompAddr_Y = CompAddr_Y + (row_Gap * 2)

                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10

                ' Both the left offset and the width are fractions of the margin width in page units.
                ' With a margin width of 300 the barcode starts at 75 and is 150 wide.
                rectf = New Rectangle(CompAddr_X + e.MarginBounds.Width * 0.25, CompAddr_Y, e.MarginBounds.Width * 0.5, Prop_Print_Barcode_Height)

                ' The barcode text is the trimmed Bill_No, prefixed with "99" when delivery-bill
                ' barcodes are enabled. Its rendered image is scaled into the rectangle set above,
                ' and the image is disposed by the Using block.
                Dim Bar_BILL33 As New C1.Win.C1BarCode.C1BarCode()
                Bar_BILL33.CodeType = CType(2, C1.Win.C1BarCode.CodeTypeEnum)
                Bar_BILL33.SizeMode = PictureBoxSizeMode.AutoSize
                Bar_BILL33.Text = Trim(Dv_Head(0).Item("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills = True Then
                    Bar_BILL33.Text = "99" & Bar_BILL33.Text
                End If
                Using Barcode_Image As Image = Bar_BILL33.Image
                    e.Graphics.DrawImage(Barcode_Image, rectf)
                End Using

                ' The caption sits 5 units below the barcode, in the same width and row_Gap high,
                ' centred in 10pt bold as "* text *". The cursor then moves to the caption's
                ' bottom edge.
                rectf = New Rectangle(rectf.Left, rectf.Top + rectf.Height + 5, rectf.Width, row_Gap)
                msg = "* " & Bar_BILL33.Text & " *"
                Bar_BILL33.Dispose()
                PrintFont = Replace_Print_Font(PrintFont, New Font(printFont_Courier, 10, FontStyle.Bold))
                e.Graphics.DrawString(msg, PrintFont, Brushes.Black, rectf, stringformat_Center)

                CompAddr_Y = rectf.Top + rectf.Height
            End If

            Dim img_UPI As Image
            ' A UPI QR is drawn only for a bill with a customer code, a nonzero pending due, and
            ' either a UPI image path or a UPI id. Zero sizes and offsets are filled with defaults
            ' written into Sales_Print_Ini itself, unlike the header widths, so the defaults
            ' persist into later pages.
            If Val(Dv_Head(0).Item("Bill_Cust_Code").ToString) <> 0 Then
                If Dv_CustDue_Pend.Count > 0 AndAlso Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & "") <> 0 Then
                    If Sales_Print_Ini.UPIImage <> String.Empty Or Cfg_UPI_ID <> "" Then

                        If Sales_Print_Ini.UPIImage_Width <> 0 Then Prop_UPI_QR_height = Sales_Print_Ini.UPIImage_Width


                        If Sales_Print_Ini.UPIImage_Top = 0 Then Sales_Print_Ini.UPIImage_Top = 10
                        ' A zero left offset centres the QR in the margin width. For example, a
                        ' margin of 280 and a QR size of 100 give a left offset of 90.
                        If Sales_Print_Ini.UPIImage_Left = 0 Then Sales_Print_Ini.UPIImage_Left = (e.MarginBounds.Width - Prop_UPI_QR_height) / 2
                        If Sales_Print_Ini.UPIImage_Width = 0 Then Sales_Print_Ini.UPIImage_Width = Prop_UPI_QR_height
                        If Sales_Print_Ini.UPIImage_Height = 0 Then Sales_Print_Ini.UPIImage_Height = Prop_UPI_QR_height

                        CompAddr_Y = CompAddr_Y + Sales_Print_Ini.UPIImage_Top

                        img_UPI = Nothing
                        ' A configured UPI id takes priority: the QR comes from
                        ' MyQrCode.Get_UPI_QR_Code with the pending due amount. Otherwise the
                        ' configured image file is loaded. In both cases the image is disposed
                        ' right after drawing.
                        If Cfg_UPI_ID <> "" Then
                            img_UPI = MyQrCode.Get_UPI_QR_Code(Cfg_UPI_ID, Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & ""), "")
                        Else
                            img_UPI = Image.FromFile(Sales_Print_Ini.UPIImage)
                        End If

                        rectf = New Rectangle(Sales_Print_Ini.UPIImage_Left, CompAddr_Y, IIf(Sales_Print_Ini.UPIImage_Width <> 0, Sales_Print_Ini.UPIImage_Width, e.MarginBounds.Width - Sales_Print_Ini.UPIImage_Left), IIf(Sales_Print_Ini.UPIImage_Height <> 0, Sales_Print_Ini.UPIImage_Height, 50))

                        e.Graphics.DrawImage(img_UPI, rectf)
                        img_UPI.Dispose()

                    End If
                End If

            End If

            Dim img_single As Image


            ' The footer image is placed FooterImage_Top below the cursor. A zero width stretches
            ' it to the right edge of the margin and a zero height becomes 50. The cursor is not
            ' moved past the image.
            If Sales_Print_Ini.FooterImage <> String.Empty Then

                CompAddr_Y = CompAddr_Y + Sales_Print_Ini.FooterImage_Top

                img_single = Image.FromFile(Sales_Print_Ini.FooterImage)

                rectf = New Rectangle(Sales_Print_Ini.FooterImage_Left, CompAddr_Y, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, e.MarginBounds.Width - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))

                e.Graphics.DrawImage(img_single, rectf)
                img_single.Dispose()

            End If

            ' The loop runs from 0 to Bottom_Skip inclusive, so it adds Bottom_Skip + 1 rows. For
            ' example, 3 adds 4 row gaps, which is 60 units.
            For Bottom_Skip As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                CompAddr_Y = CompAddr_Y + row_Gap
            Next

            e.Graphics.DrawString("", PrintFont, Brushes.Black, CompAddr_X, CompAddr_Y)


        Catch ex As Exception
            ' The exception goes to ShowErrorMsg with the caption and this handler's name, and
            ' drawing stops. Whatever was already drawn stays on the page.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_02", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            ' Finally runs after normal completion and after the Catch, so the font held in
            ' PrintFont at that point is disposed on both paths.
            PrintFont.Dispose()

        End Try
    End Sub



End Class
