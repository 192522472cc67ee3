' Builds a sales bill as one fixed-width plain-text page, 76 columns wide, from the views Dv_Head,
' Dv_Dtl, Dv_Item, Dv_Cust, Dv_Paym, Dv_Tender, Dv_TaxSum, Dv_Note and Dv_DelivDtl. It then writes
' the page to BillPrint.txt under MyappPath and, unless Prop_Preview is set, sends it raw to the
' printer or runs BillPrint.bat. The page is built top to bottom in order: top skip rows, a header
' row with bill number, payment modes and date, the customer block, and sale rows. Return rows are
' collected apart and printed after a Sales total. After them come padding, the pre-tax total, an
' optional tax summary, the amount in words, the note, the bottom skip and control sequences from
' Sales_Print_Ini. The views must be filled before the call, with at least one Dv_Head row; any
' exception ends the build and is shown through ShowErrorMsg.
Partial Public Class Cls_Print


#Region "Sales_Bill_Print"

    Private Sub Sales_DosPrint_Job_12()
        Dim Str As String

        Dim Str_Page As String
        Dim Str_Item As String
        Dim Str_Qty As String

        Dim Cnt As Integer
        Dim I As Integer
        Dim Ind As Integer
        Dim Cnt_Print As Integer
        Dim ItemCode As Long

        Dim ItemName As String
        Dim HSNCode As String

        Dim Factor_Pos As Integer
        Dim Factor_Name As String
        Dim Factor_Is_Remind As Integer
        Dim Factor_Remind_Qty As Integer
        Dim Offer_Name As String

        Dim ItemDecimal As Integer
        Dim Max_ItemDecimal As Integer

        Dim Qty As Double
        Dim FreeQty As Double

        Dim Sell_Rate, MRP_Rate As Double

        Dim Vat_Per As Double
        Dim ItemDiscPerc As Double

        Dim ExchAmt As Double
        Dim VatAmt As Double
        Dim ItemDiscAmt As Double
        Dim ItemDisc2Amt As Double

        Dim BasicAmt As Double
        Dim NetAmt As Double

        Dim Bill_TotQty As Double
        Dim Bill_BasicAmt As Double
        Dim Bill_ExchAmt As Double
        Dim Bill_VatAmt As Double

        Dim Bill_ItemDiscAmt As Double
        Dim Bill_ItemDisc1Amt As Double

        Dim Bill_ItemDisc1Perc As Double

        Dim Bill_ItemDisc2Amt As Double

        Dim Bill_ItemDisc2Perc As Double


        Dim Bill_ItemDisc2Amt_With_Perc As Double


        Dim Bill_OtherDisc As Double
        Dim Bill_Tot_BasicAmt As Double
        Dim Bill_ReturnAmt As Double

        Dim Bill_SrvChargeAmt As Double
        Dim Bill_TCSAmt As Double
        Dim Bill_PackAmt As Double
        Dim Bill_FrieghtAmt As Double
        Dim Bill_RoundOff As Double
        Dim Bill_RedeemAmt As Double

        Dim Bill_CashTend As Double
        Dim Bill_CashRetn As Double

        Dim Bill_NetAmt As Double

        Dim Bill_Sales As Double


        Dim Str_CGst As String
        Dim Str_SGst As String

        Dim vCGstPerc As Double, vSGstPerc As Double, vGstPerc As Double, vGstPercTot As Double
        Dim vCGstAmtTot As Double, vSGstAmtTot As Double, vGstAmtTot As Double
        Dim Bill_CustOffer As String
        Dim Bill_Sales_Promotion_Amt As Double

        Dim Str_Vat As String = "Incl Gst "


        If Prop_Print_Vat_Details = False Then
            Str_Vat = "         "
        End If


        Dim PrinterItems As Integer

        Dim PrintDlg As New PrintDialog
        With PrintDlg

            Try
                ' A new PrinterSettings starts on the system default printer, and the ini printer
                ' name replaces it only when one is configured; this name is the target for a raw
                ' send later.
                .PrinterSettings = New Printing.PrinterSettings


                If Sales_Print_Ini.Printer_Name <> "" Then
                    PrintDlg.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
                End If


                .AllowSelection = True


                'Total Width Including double the Left_Margin ( Dont Change this number )
                PrinterItems = 76

                Str_Page = ""

                If Sales_Print_Ini.Top_Skip > 0 Then
                    ' The loop runs Top_Skip + 1 times, so a Top_Skip of 2 adds 3 line breaks; a
                    ' Top_Skip of 0 skips the loop entirely.
                    For N = 0 To Sales_Print_Ini.Top_Skip
                        Str_Page = Str_Page & vbCrLf
                    Next
                End If

                Dim Str_Bill_No As String

                'Bill No & Date
                Str_Bill_No = Trim(Dv_Head.Item(0).Item("Bill_Ref_No").ToString)

                'Bill No, Payment Mode & Date
                Dim TopLn As String = String.Empty
                ' Width left for the payment modes between the 16-space indent plus bill number
                ' and the 10-character dd/MM/yyyy date. A 4-character bill number gives 76 - 16 -
                ' 4 - 10 = 46.
                Dim BlankSp As Integer = PrinterItems - 16 - Len(Str_Bill_No) - 10
                Dim sPayMode As String = ""
                For i = 0 To Dv_Paym.Count - 1
                    ' DataView.Find searches the view's sort key and returns -1 when the tender
                    ' code is absent; Item(-1) then raises into the Catch. Modes are joined with
                    ' "/" in Dv_Paym order.
                    Ind = Dv_Tender.Find(Dv_Paym(i).Item("Bill_Paym_TenderCode").ToString())

                    If sPayMode <> "" Then sPayMode += "/"
                    sPayMode += Dv_Tender.Item(Ind).Item("Description").ToString() & ""
                Next


                ' Centres the payment modes in BlankSp. Any odd column goes to the right side, so
                ' with BlankSp 46 and "Cash/Card" (9 chars) the sides are 18 and 19, filling the
                ' row exactly. The modes must fit in BlankSp,
                ' or Space gets a negative count and raises into the Catch.
                TopLn += Space((BlankSp - Len(sPayMode)) \ 2) + sPayMode + Space(BlankSp - Len(sPayMode) - (BlankSp - Len(sPayMode)) \ 2)
                ' Header row is indent 16 + bill number + BlankSp + 10-character date, which adds
                ' up to exactly PrinterItems when the modes fit.
                Str_Page = Str_Page & vbCrLf & Space(16) & Trim(Str_Bill_No) & TopLn & Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")

                ' Twelve fixed blank rows separate the header row from the customer block.
                For i = 1 To 12
                    Str_Page = Str_Page & vbCrLf & "" 'for removing empty spaces
                Next

                ' With a customer, six rows are printed: name up to 100 characters, the other
                ' fields up to 50. Without one, the Else adds six blank rows so the item rows
                ' start at the same position either way.
                If Dv_Cust.Count > 0 Then

                    Str_Page = Str_Page & vbCrLf & "  Name  : " & Mid(Dv_Cust.Item(0).Item("Cust_Name").ToString(), 1, 100)

                    Str_Page = Str_Page & vbCrLf & "  Addr  : " & Mid(Dv_Cust.Item(0).Item("Cust_Address_1").ToString(), 1, 50)

                    Str_Page = Str_Page & vbCrLf & "          " & Mid(Dv_Cust.Item(0).Item("Cust_Address_2").ToString(), 1, 50)

                    Str_Page = Str_Page & vbCrLf & "  Place : " & Mid(Dv_Cust.Item(0).Item("Cust_Place").ToString(), 1, 50)

                    Str_Page = Str_Page & vbCrLf & "  Phone : " & Mid(Dv_Cust.Item(0).Item("Cust_Mobile").ToString(), 1, 50)

                    Str_Page = Str_Page & vbCrLf & "  Gstin : " & Mid(Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString(), 1, 50)


                    Dim Outstanding_Str, Due_Str As String
                    Outstanding_Str = ""
                    If Me.Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                        If Val(Dv_CustOut_Pend.Item(0).Item("out_Amt").ToString() & "") <> 0 Then
                            Outstanding_Str = "Outstanding : " & Format(Val(Dv_CustOut_Pend.Item(0).Item("out_Amt").ToString() & ""), Format_AmtWithPaise)

                        End If
                    End If


                    If Me.Prop_Pending_Due = True And Dv_CustDue_Pend.Count > 0 Then
                        If Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString() & "") <> 0 Then

                            If Outstanding_Str <> "" Then
                                Outstanding_Str += ", "
                            End If
                            Outstanding_Str += "Due Pending : " & Format(Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString() & ""), Format_AmtWithPaise)

                        End If
                    End If

                Else

                    For i = 1 To 6
                        Str_Page = Str_Page & vbCrLf & "" 'Add blank line for Customer Details
                    Next
                End If

                ' Three more blank rows sit before the first item row.
                For i = 1 To 3
                    Str_Page = Str_Page & vbCrLf & "" 'for removing empty spaces
                Next


                'cnt_Print is total bill items printed
                Cnt_Print = 0
                ' Val on the value joined with "" turns DBNull or empty fields into 0 instead of
                ' raising, for every header and detail amount read here.
                Bill_BasicAmt = Val(Dv_Head.Item(0).Item("Bill_Basic_Amt").ToString() & "")
                Bill_NetAmt = Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString() & "")
                Bill_ItemDiscAmt = Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString() & "")

                Bill_ItemDisc1Perc = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Perc").ToString() & "")
                Bill_ItemDisc1Amt = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt").ToString() & "")


                Bill_ItemDisc2Amt = Val(Dv_Head.Item(0).Item("Bill_Item_Disc2_Amt").ToString() & "")

                Bill_ItemDisc2Perc = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Perc").ToString() & "")
                Bill_ItemDisc2Amt_With_Perc = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Amt").ToString() & "")


                Bill_ExchAmt = Val(Dv_Head.Item(0).Item("Bill_Exchange_amt").ToString() & "")

                Bill_VatAmt = Val(Dv_Head.Item(0).Item("Bill_Vat_Amt").ToString() & "")
                Bill_SrvChargeAmt = Val(Dv_Head.Item(0).Item("Bill_Paym_SrvChrg_Amt").ToString() & "")
                Bill_TCSAmt = Val(Dv_Head.Item(0).Item("Bill_TCS_Amt").ToString() & "")
                Bill_PackAmt = Val(Dv_Head.Item(0).Item("Bill_Packing_Amt").ToString() & "")
                Bill_FrieghtAmt = Val(Dv_Head.Item(0).Item("Bill_Freight_Amt").ToString() & "")
                Bill_RoundOff = Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt").ToString() & "")
                Bill_RedeemAmt = Val(Dv_Head.Item(0).Item("Bill_Redeem_Dis_amt").ToString() & "")

                Bill_CashTend = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Tender").ToString() & "")
                Bill_CashRetn = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Return").ToString() & "")

                Bill_TotQty = Val(Dv_Head.Item(0).Item("Bill_Total_Qty").ToString() & "")

                Bill_Sales = Bill_ItemDisc1Amt + Bill_ItemDisc2Amt_With_Perc
                Dim Free_Items As String

                ' Item rows are written in Dv_Dtl order; each non-void line is either a sale or
                ' free row printed now, or a return row held in Free_Items for later.
                For i = 0 To Dv_Dtl.Count - 1

                    ' The void quantity is used as a Boolean, so any nonzero value, negative
                    ' included, skips the line. Skipped lines do not advance Cnt_Print, so serial
                    ' numbers stay consecutive.
                    If Val(Dv_Dtl.Item(i).Item("Bill_Void_Qty").ToString() & "") Then
                        Continue For 'check void item not show in print   (07/Jun/2021)
                    End If

                    ItemCode = Val(Dv_Dtl.Item(i).Item("Bill_Item_Code").ToString() & "")
                    ItemName = Trim(Dv_Dtl.Item(i).Item("Bill_Item_Name").ToString & "")
                    Qty = Val(Dv_Dtl.Item(i).Item("Bill_Qty").ToString() & "")
                    FreeQty = Val(Dv_Dtl.Item(i).Item("Bill_Free_Qty").ToString() & "")
                    Sell_Rate = Val(Dv_Dtl.Item(i).Item("Bill_Selling").ToString() & "")
                    MRP_Rate = Val(Dv_Dtl.Item(i).Item("Bill_Mrp").ToString() & "")

                    ItemDiscPerc = Val(Dv_Dtl.Item(i).Item("Bill_Item_Disc_Perc").ToString() & "")
                    ItemDiscAmt = Val(Dv_Dtl.Item(i).Item("Bill_Item_Disc_Amt").ToString() & "")
                    ItemDisc2Amt = Val(Dv_Dtl.Item(i).Item("Bill_Item_Disc2_Amt").ToString() & "")


                    ExchAmt = Val(Dv_Dtl.Item(i).Item("Bill_Exchange_amt").ToString() & "")
                    BasicAmt = Val(Dv_Dtl.Item(i).Item("Bill_Basic_Amt").ToString() & "")
                    NetAmt = Val(Dv_Dtl.Item(i).Item("Bill_Net_Amt").ToString() & "")

                    Vat_Per = Val(Dv_Dtl.Item(i).Item("Bill_Vat_Perc").ToString() & "")
                    VatAmt = Val(Dv_Dtl.Item(i).Item("Bill_Vat_Amt").ToString() & "")


                    Bill_CustOffer = Trim(Dv_Dtl.Item(i).Item("Bill_Cust_Offer").ToString() & "")

                    ' When the item code is not in Dv_Item, Ind is -1 and the line keeps its own
                    ' Bill_Item_Name, 0 decimals and an empty HSN code, because of the resets just
                    ' below.
                    Ind = Dv_Item.Find(ItemCode)

                    ItemDecimal = 0
                    Factor_Pos = 0
                    Factor_Remind_Qty = 0
                    HSNCode = ""

                    ' Printed rate is the amount before VAT per unit, e.g. (118 - 18) / 2 = 50.
                    ' Lines with Qty 0, such as free-only lines, keep the Bill_Selling rate.
                    If Qty <> 0 Then Sell_Rate = (NetAmt - VatAmt) / Qty 'added WHEN PROMOTION VALUE OCCURED , INSTEAD OF PRINTING BASIC AMT


                    If Ind >= 0 Then
                        ItemDecimal = Val(Dv_Item.Item(Ind).Item("item_decimal").ToString() & "")
                        ItemName = Trim(Dv_Item.Item(Ind).Item("Item_Name").ToString & "").ToUpper()
                        HSNCode = Trim(Dv_Item.Item(Ind).Item("Item_Gst_HSN").ToString() & "").ToUpper()

                        Factor_Pos = Val(Dv_Item.Item(Ind).Item("item_is_remind").ToString() & "")
                        Factor_Remind_Qty = Val(Dv_Item.Item(Ind).Item("item_remind_qty").ToString() & "")

                    End If
                    ' MRP is raised to at least the printed rate, so (MRP_Rate - Sell_Rate) * Qty
                    ' below is never negative.
                    If MRP_Rate < Sell_Rate Then
                        MRP_Rate = Sell_Rate
                    End If

                    Dim Pend_Qty As Double = 0
                    If Me.Dv_DelivDtl.Count > 0 Then

                        ' Ind is reused here for the delivery lookup by Bill_sno; the Dv_Item
                        ' index is no longer needed past this point.
                        Ind = Me.Dv_DelivDtl.Find(Val(Dv_Dtl.Item(i).Item("Bill_sno").ToString() & ""))

                        If Ind >= 0 Then

                            Pend_Qty = Me.Dv_DelivDtl.Item(Ind).Item("Deliv_Qty").ToString()

                            'Suppress the decimal part if Delivery Qty doesn't have any fraction 
                            Pend_Qty = Format(Pend_Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0", ItemDecimal)))
                        End If


                    End If


                    ' The counter advances for sale, free and return rows alike, so return rows
                    ' printed later keep their own serial numbers from this sequence.
                    Cnt_Print = Cnt_Print + 1

                    ' A line with a positive Qty or FreeQty is printed here. A line with both zero
                    ' or negative goes to the Else and is treated as a return row.
                    If Qty > 0 Or FreeQty > 0 Then
                        'Item quantitis
                        Str_Qty = Format(Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0", ItemDecimal)))

                        If ItemDecimal > Max_ItemDecimal Then
                            Max_ItemDecimal = ItemDecimal
                        End If

                        If Qty > 0 Then
                            ' Each row is 76 columns wide: 2 + 3 serial + 33 name + 1 + 8 HSN + 3
                            ' rate + 7 qty + 1 + 8 price + 10 amount. Values wider than their
                            ' field are cut, so keep the widths summing to PrinterItems when
                            ' changing any of them.
                            Str_Page = Str_Page & vbCrLf & "  " & LSet(Cnt_Print, 3) & LSet(Mid(ItemName, 1, PrinterItems - 43), PrinterItems - 43) & " " & _
                                    LSet(HSNCode, 8) & RSet(Format(Vat_Per, "#0"), 3) & RSet(Str_Qty, 7) & " " & RSet(Format(Sell_Rate, Format_AmtWithPaise), 8) & RSet(Format(NetAmt - VatAmt, Format_AmtWithPaise), 10)

                            Bill_Sales = Bill_Sales + (MRP_Rate - Sell_Rate) * Qty
                        ElseIf FreeQty > 0 And Qty = 0 Then
                            ' A free-only line shows FreeQty instead of the zero Qty.
                            Str_Qty = Format(FreeQty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0", ItemDecimal)))


                            ' The "*FREE : " prefix takes 8 of the 33 name columns, so only the
                            ' first 25 characters of the item name stay visible.
                            Str_Page = Str_Page & vbCrLf & "  " & LSet(Cnt_Print, 3) & LSet("*FREE : " + Mid(ItemName, 1, PrinterItems - 43), PrinterItems - 43) & " " & _
                            LSet(HSNCode, 8) & RSet(Format(Vat_Per, "#0"), 3) & RSet(Str_Qty, 7) & " " & RSet(Format(Sell_Rate, Format_AmtWithPaise), 8) & RSet(Format(NetAmt - VatAmt, Format_AmtWithPaise), 10)
                        End If



                        If ItemDiscAmt <> 0 Then
                            Bill_Sales = Bill_Sales + ItemDiscAmt '+ve sales since to rise qty(ItemDiscAmt is always Rate)	
                        End If
                        If ItemDisc2Amt <> 0 Then
                            Bill_Sales = Bill_Sales + ItemDisc2Amt '+ve sales since to rise qty(ItemDiscAmt is always Rate)	(10/July/2018)
                        End If
                    Else
                        ' Return quantities keep their sign, so -2 prints as "-2" in the 7-column
                        ' field.
                        Str_Qty = Format(Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0", ItemDecimal)))

                        ' Each row is added with a leading line break, and an extra one is added
                        ' when Free_Items already holds a row. Two return rows therefore end up as
                        ' CrLf row1 CrLf CrLf row2, a blank row between them.
                        If Free_Items <> String.Empty Then
                            Free_Items += vbCrLf
                        End If
                        Free_Items = Free_Items & vbCrLf & "  " & LSet(Cnt_Print, 3) & LSet(Mid(ItemName, 1, PrinterItems - 43), PrinterItems - 43) & " " & _
                                LSet(HSNCode, 8) & RSet(Format(Vat_Per, "#0"), 3) & RSet(Str_Qty, 7) & " " & RSet(Format(Sell_Rate, Format_AmtWithPaise), 8) & RSet(Format(NetAmt - VatAmt, Format_AmtWithPaise), 10)

                        ' Sums the pre-tax amount, NetAmt - VatAmt, of the return rows; any
                        ' nonzero total brings in the Sales and Return block below.
                        Bill_ReturnAmt = Bill_ReturnAmt + NetAmt - VatAmt
                    End If

                    Bill_Tot_BasicAmt += BasicAmt
                    Bill_OtherDisc = Bill_OtherDisc + ItemDiscAmt + ItemDisc2Amt
                Next

                Dim Total_Items As Integer = Cnt_Print

                ' Sales is the bill net less the return sum. With Bill_NetAmt 500 and
                ' Bill_ReturnAmt -100 it prints 600, right-aligned in the last 10 columns.
                If Bill_ReturnAmt <> 0 Then
                    Str_Page = Str_Page & vbCrLf & _
                                   RSet("Sales : ", PrinterItems - 10) & _
                                   RSet(Format(Bill_NetAmt - Bill_ReturnAmt, Format_AmtWithPaise), 10)

                    Str_Page += vbCrLf

                    ' Free_Items begins with a line break, so together with the break above the
                    ' return rows start after two blank rows.
                    Str_Page += vbCrLf & Free_Items

                    ' A single return row is already 76 characters plus its leading line break, so
                    ' the Return line prints whenever Free_Items holds at least one row.
                    If Free_Items.Length > 45 Then 'if no returns do not show return amount (05/Jun/2021)
                        Str_Page = Str_Page & vbCrLf & _
                              RSet("Return : ", PrinterItems - 10) & _
                              RSet(Format(Bill_ReturnAmt, Format_AmtWithPaise), 10)
                    End If

                    ' Split on the whole CrLf pair counts one piece per row plus the empty pieces
                    ' from the leading breaks. Two sale rows and one return row give 3 + 3 + 2 =
                    ' 8, so no padding is added.
                    Total_Items = Total_Items + 3
                    Total_Items = Total_Items + Split(Free_Items, vbCrLf).ToArray.Count

                End If


                ' Pads the item area to 8 rows so the totals below land at a fixed position.
                ' Total_Items starts from Cnt_Print, voided lines excluded. For example, 3
                ' items add 5 blank rows.
                If Total_Items < 8 Then 'Add for Min Print items of 7 Line to avoid lesser page rendering[single printer] (19/Jan/2021)
                    For J = Total_Items + 1 To 8
                        Str_Page = Str_Page & vbCrLf & "" 'for removing empty spaces
                    Next
                End If

                Str_Page = Str_Page & vbCrLf & "" 'for removing empty spaces

                ' Pre-tax bill total (net less VAT), right-aligned in the last 10 of the 76
                ' columns.
                Str_Page = Str_Page & vbCrLf & Space(PrinterItems - 10) & RSet(Format(Bill_NetAmt - Bill_VatAmt, Format_AmtWithPaise), 10)

                ' Each tax summary row has a 3-space indent, the rate in 7, the taxable value in 9
                ' and the VAT in 10. Three 10-wide slots follow, for 59 columns in all. The first
                ' row then adds 7 spaces and the 10-wide bill VAT, ending at column 76.
                If Prop_Print_Tax_Summary = 1 Then
                    If Dv_TaxSum.Count > 0 Then

                        For i = 0 To Dv_TaxSum.Count - 1
                            Str_Page = Str_Page & vbCrLf & _
                                        Space(3) & _
                                        LSet(Format(Val(Dv_TaxSum.Item(i).Item("Bill_Vat_Perc") & ""), "#0.00"), 7)

                            ' Taxable value per rate is net less TCS, packing, freight and VAT, so
                            ' charges outside the goods value are left out.
                            Str_Page += RSet(Format(Val(Dv_TaxSum.Item(i).Item("Bill_Net_Amt") & "") - _
                                                    Val(Dv_TaxSum.Item(i).Item("Bill_TCS_Amt") & "") - _
                                                    Val(Dv_TaxSum.Item(i).Item("Bill_Packing_Amt") & "") - _
                                                    Val(Dv_TaxSum.Item(i).Item("Bill_Freight_Amt") & "") - _
                                                    Val(Dv_TaxSum.Item(i).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise), 9)

                            Str_Page += RSet(Format(Val(Dv_TaxSum.Item(i).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise), 10)

                            ' For Bill_Type 2, 5, 6 and 7 the first two slots are blank and the
                            ' whole VAT goes in the third. Other types put SGST and CGST in the
                            ' first two and leave the third blank.
                            If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or _
                                Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or _
                                Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or _
                                Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then
                                Str_Page = Str_Page & Space(1) & Space(9)
                                Str_Page = Str_Page & Space(1) & Space(9)
                                Str_Page = Str_Page & Space(1) & RSet(Format(Val(Dv_TaxSum.Item(i).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise), 9)
                            Else
                                Str_Page = Str_Page & Space(1) & RSet(Format(Val(Dv_TaxSum.Item(i).Item("bill_sgst_amt") & ""), Format_AmtWithPaise), 9)
                                Str_Page = Str_Page & Space(1) & RSet(Format(Val(Dv_TaxSum.Item(i).Item("bill_cgst_amt") & ""), Format_AmtWithPaise), 9)
                                Str_Page = Str_Page & Space(1) & Space(9)
                            End If
                            If i = 0 Then
                                Str_Page = Str_Page & Space(PrinterItems - 69) & RSet(Format(Bill_VatAmt, Format_AmtWithPaise), 10)
                            End If
                        Next i

                    Else
                        ' With no tax summary rows, or when the summary is turned off, only the
                        ' bill VAT total is printed, right-aligned.
                        Str_Page = Str_Page & vbCrLf & _
                            Space(PrinterItems - 10) & RSet(Format(Bill_VatAmt, Format_AmtWithPaise), 10)
                    End If
                Else

                    Str_Page = Str_Page & vbCrLf & _
                                                Space(PrinterItems - 10) & RSet(Format(Bill_VatAmt, Format_AmtWithPaise), 10)

                End If

                ' Adds 3 breaks when Dv_TaxSum is empty, 2 for one row, 1 for two, and none for
                ' three or more.
                For I = Dv_TaxSum.Count To 2 'to print empty 2 line of top vat details after bottom array
                    Str_Page = Str_Page & vbCrLf
                Next


                Dim objAmount_2_Words As New Cls_Amount_2_Words()
                Dim Amt_2_Word_1, Amt_2_Word_2 As String

                Amt_2_Word_1 = "" : Amt_2_Word_2 = ""

                ' ConvertNumberToWords gets the net amount as text from CStr, so the words follow
                ' the same value that is printed beside them.
                Amt_2_Word_1 = objAmount_2_Words.ConvertNumberToWords(CStr(Bill_NetAmt), True)

                ' Words are split by character count at 52 (76 - 24). The first 52 go on line one
                ' and the next 52 on line two; anything past 104 is not printed. Line one is 2 +
                ' 52 + 12 = 66 columns, and the 10-wide amount brings it to 76.
                If Len(Amt_2_Word_1) > PrinterItems - 24 Then
                    Amt_2_Word_2 = "  " & Mid(Amt_2_Word_1, PrinterItems - 24 + 1, PrinterItems - 24) & Space(12)
                    Amt_2_Word_1 = "  " & Mid(Amt_2_Word_1, 1, PrinterItems - 24) & Space(12)
                Else
                    Amt_2_Word_1 = "  " & LSet(Amt_2_Word_1, PrinterItems - 24) & Space(12)
                    Amt_2_Word_2 = ""
                End If


                Str_Page = Str_Page & vbCrLf & Amt_2_Word_1 & RSet(Format(Bill_NetAmt, Format_AmtWithPaise), 10)
                ' The second line is appended even when empty, which keeps a blank row so the rows
                ' below stay in place.
                Str_Page = Str_Page & vbCrLf & Amt_2_Word_2

                If Dv_Note.Count > 0 Then
                    If Dv_Note.Item(0).Item("Bill_Note").ToString() <> String.Empty Then
                        ' LSet cuts the note to its first 20 characters, or pads it to 20.
                        Str_Page = Str_Page & vbCrLf & LSet(Dv_Note.Item(0).Item("Bill_Note").ToString, 20)
                    End If
                End If

                ' Runs Bottom_Skip + 1 times, so a Bottom_Skip of 0 still adds one line break.
                For i = 0 To Sales_Print_Ini.Bottom_Skip
                    Str_Page = Str_Page & vbCrLf
                Next

                ' The auto-cut and cash-drawer sequences from the ini are appended as text after
                ' the page. The drawer one is sent only when both the property and the ini value
                ' are set.
                If Sales_Print_Ini.Auto_Cut <> String.Empty Then
                    Str_Page = Str_Page & vbCrLf & Sales_Print_Ini.Auto_Cut
                End If

                If Prop_Open_CashDraw <> String.Empty And Sales_Print_Ini.Open_CashDraw <> String.Empty Then
                    Str_Page = Str_Page & vbCrLf & Sales_Print_Ini.Open_CashDraw
                End If


                Dim Path As String = MyappPath & "\BillPrint.txt"
                Dim oWriter As System.IO.StreamWriter
                ' CreateText replaces any earlier BillPrint.txt. The file is written even in
                ' preview mode; only the send step below is skipped.
                oWriter = System.IO.File.CreateText(Path)
                oWriter.WriteLine(Str_Page)
                oWriter.Close()
                oWriter.Dispose()

                If Prop_Preview = False Then
                    If Sales_Print_Ini.RawPrint = True Then
                        ' Sends the file to the printer chosen at the start, which is the ini name
                        ' when set and otherwise the system default.
                        Me.DosPrint.SendFileToPrinter(PrintDlg.PrinterSettings.PrinterName, Path)
                    Else
                        CmdPromopt_Process.StartInfo.FileName = """" & MyappPath & "\BillPrint.bat"""
                        CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        ' Close right after Start frees the Process handle without waiting for the
                        ' batch file to finish.
                        CmdPromopt_Process.Start()
                        CmdPromopt_Process.Close()
                    End If
                End If

            Catch ex As Exception
                ' Every failure above lands here, including a payment mode too long for BlankSp
                ' and a tender code missing from Dv_Tender.
                ShowErrorMsg("Printing", "Sales_DosPrint_Job_12", ex, "", MsgBoxStyle.Critical)
            Finally
                ' The PrintDialog is disposed whether the build succeeds or fails.
                .Dispose()
            End Try
        End With

    End Sub

#End Region

End Class
