' Builds one accounting voucher from a sales bill, or from a day's summary of bills, and posts it
' through Voucher_Tran. Process_Sales_Sub reads the detail rows for sales ledgers, then for tax
' ledgers, then the tender rows, then the bill-level charges. For each entry it adds a ledger code
' to tmp_chg_flag and a signed amount to tmp_tax_flag at the same position, so the two comma lists
' stay parallel. Any gap between the positive and negative totals goes to a difference ledger so
' the voucher balances. After a successful post, the voucher reference number is saved and the
' matching Tran_Sales_Head rows are stamped with it.
Partial Public Class Cls_Accounts

    ''' <summary>
    ''' Only row RowIndex of Tmp_Dv_Head is read, and every row of Tmp_Dv_Dtl and Tmp_Dv_Tender goes
    ''' into the voucher, so the caller must filter both views to the same bill or day. Returns an
    ''' empty string on success, otherwise the text from Post_AccVoucher or an exception message;
    ''' the declaration has no return type, so the value comes back as Object.
    ''' </summary>
    Private Function Process_Sales_Sub(Post_Summary As Boolean, Max_BillNo As Long, RowIndex As Integer, Tmp_Dv_Head As DataView, Tmp_Dv_Dtl As DataView, Tmp_Dv_Tender As DataView)
        Dim Srl_No As Integer, Vouc_RefNum As Long
        Dim Vouc_Date As Date, Vouc_Tran_Type As Integer, Vouc_Tran_Code As Integer, Vouc_Comp_Code As Integer
        Dim Vouc_Chq_Date As String, Vouc_Chq_Num As String
        Dim Vouc_Refno As Long, Vouc_Book_Type As Integer
        Dim Vouc_Head_Summ As String, Vouc_Head_User As String
        Dim Tmp_LNam As String
        Dim Tmp_Coup_Amt As Double = 0, Tmp_Cred_Amt As Double = 0, Tmp_coupexc_amt As Double = 0
        Dim Tmp_Cod As Long, Tmp_Cod1 As Long, Tmp_Cod2 As Long
        Dim Tmp_Fin1 As Double, Tmp_Fin2 As Double, Tmp_Fin5 As Double, Tmp_Fin6 As Double
        Dim Bsql As String = String.Empty
        Try
            ' The reference number is written back with Set_RefNum only after Post_AccVoucher
            ' returns empty, so a failed post never stores it.
            Vouc_RefNum = Get_RefNum("Voucher Transaction", True)
            ' The bill date is formatted as yyyyMMdd and converted implicitly to Long. This gives
            ' an eight-digit number that serves as the reference, and as the transaction number in
            ' summary mode.
            Vouc_Refno = Format(Tmp_Dv_Head(RowIndex).Item("Bill_Date"), "yyyyMMdd")
            ' tmp_chg_flag holds ledger codes and tmp_tax_flag holds the matching amounts; the Nth
            ' code pairs with the Nth amount. Every append below first adds a comma when the list
            ' is not empty, which keeps the positions aligned.
            Dim tmp_chg_flag As String = "" : Dim tmp_tax_flag As String = ""
            Dim i As Integer
            For i = 0 To Tmp_Dv_Dtl.Count - 1
                Srl_No = i + 1
                ' Detail rows with a zero basic amount add no sales entry; they can still add tax
                ' entries in the next loop.
                If Val(Tmp_Dv_Dtl(i).Item("Bill_Basic_Amt") & "") <> 0 Then
                    Tmp_LNam = "Sales"
                    ' The sales ledger name depends on the bill date, the head's Bill_Type and the
                    ' rate. For example, a row at 18% with Bill_Type 1 after the cut-over becomes
                    ' "Sales - 18%". With Bill_Type 2 it becomes "Sales IGST - 18%", and a zero
                    ' rate gives "Sales non tax".
                    If CDate(Tmp_Dv_Head(RowIndex).Item("Bill_Date")).Date < New Date(2017, 7, 1) Then
                        If Tmp_Dv_Head(RowIndex).Item("Bill_Type") = 2 Then Tmp_LNam = Tmp_LNam & " CST"
                    Else
                        If Tmp_Dv_Head(RowIndex).Item("Bill_Type") = 2 Then Tmp_LNam = Tmp_LNam & " IGST"
                    End If
                    If Val(Tmp_Dv_Dtl(i).Item("Bill_Vat_Perc") & "") = 0 Then
                        Tmp_LNam = Tmp_LNam & " non tax"
                    Else
                        Tmp_LNam = Tmp_LNam & " - " & Val(Tmp_Dv_Dtl(i).Item("Bill_Vat_Perc") & "") & "%"
                    End If
                    Tmp_Cod = Get_Ledger_Code(Tmp_LNam, "-15")
                    ' Tmp_Cod2 is set only when the first detail row has a nonzero basic amount;
                    ' otherwise it stays 0 and is posted that way as the minus-side opposite
                    ' ledger.
                    If i = 0 Then Tmp_Cod2 = Tmp_Cod
                    Tmp_Fin1 = 0 : Tmp_Fin5 = 0 : Tmp_Fin6 = 0
                    Tmp_Fin2 = Val(Tmp_Dv_Dtl(i).Item("Bill_Basic_Amt") & "")
                    ' This test takes the date from the first detail row and Bill_Type from the
                    ' current detail row, not from the head row used elsewhere.
                    If CDate(Tmp_Dv_Dtl(0).Item("Bill_Date")).Date >= New Date(2017, 7, 1) And Tmp_Dv_Dtl(i).Item("Bill_Type") <> 2 Then
                        Tmp_Fin5 = Val(Tmp_Dv_Dtl(i).Item("Bill_SGST_Amt") & "")
                        Tmp_Fin6 = Val(Tmp_Dv_Dtl(i).Item("Bill_CGST_Amt") & "")
                        ' Tmp_Fin1 is the total change that roundedoff makes to the SGST and CGST
                        ' amounts, and it is taken off the basic amount. For example, if 4.49
                        ' rounds to 4.5 for each tax, Tmp_Fin1 is 0.02 and a basic amount of 100
                        ' is posted as 99.98. The rounded tax amounts posted in the next loop then
                        ' leave the total unchanged.
                        Tmp_Fin1 = Val(roundedoff(1, Tmp_Fin5, 3)) - Val(Tmp_Fin5)
                        Tmp_Fin1 += Val(roundedoff(1, Tmp_Fin6, 3)) - Val(Tmp_Fin6)
                        Tmp_Fin2 -= Val(Tmp_Fin1)
                    End If
                    If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                    If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                    tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                    tmp_tax_flag = tmp_tax_flag & Tmp_Fin2
                End If
            Next
            ' Second pass, for tax. Before the cut-over, one VAT entry is made per row. After it,
            ' Bill_Type 2 makes one IGST entry at the full rate and full Bill_Vat_Amt. Any other
            ' type makes an SGST and a CGST entry, each at half the rate and with its own rounded
            ' amount.
            For i = 0 To Tmp_Dv_Dtl.Count - 1
                If Val(Tmp_Dv_Dtl(i).Item("Bill_Vat_Amt") & "") <> 0 Then
                    If CDate(Tmp_Dv_Head(RowIndex).Item("Bill_Date")).Date < New Date(2017, 7, 1) Then
                        Tmp_LNam = "VAT"
                        If Tmp_Dv_Head(RowIndex).Item("Bill_Type") = 2 Then Tmp_LNam = Tmp_LNam & " CST"
                        Tmp_LNam = Tmp_LNam & " - " & Val(Tmp_Dv_Dtl(i).Item("Bill_Vat_Perc") & "") & "%"
                        Tmp_Cod = Get_Ledger_Code(Tmp_LNam, "-30")
                        If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                        If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                        tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                        tmp_tax_flag = tmp_tax_flag & Val(Tmp_Dv_Dtl(i).Item("Bill_Vat_Amt") & "")
                    Else
                        Tmp_LNam = "SGST"
                        If Tmp_Dv_Head(RowIndex).Item("Bill_Type") = 2 Then
                            Tmp_LNam = "IGST"
                        End If
                        If Tmp_Dv_Head(RowIndex).Item("Bill_Type") = 2 Then
                            Tmp_LNam = Tmp_LNam & " - " & Val(Tmp_Dv_Dtl(i).Item("Bill_Vat_Perc") & "") & "%"
                        Else
                            ' The rate is halved for the ledger name, so an 18% row looks up "SGST
                            ' - 9%" here and "CGST - 9%" below.
                            Tmp_LNam = Tmp_LNam & " - " & Val(Tmp_Dv_Dtl(i).Item("Bill_Vat_Perc") & "") / 2 & "%"
                        End If

                        Tmp_Cod = Get_Ledger_Code(Tmp_LNam, "-30")
                        If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                        If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                        tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                        If Tmp_Dv_Head(RowIndex).Item("Bill_Type") = 2 Then
                            tmp_tax_flag = tmp_tax_flag & Val(Tmp_Dv_Dtl(i).Item("Bill_Vat_Amt") & "")
                        Else
                            tmp_tax_flag = tmp_tax_flag & Val(roundedoff(1, Val(Tmp_Dv_Dtl(i).Item("Bill_SGST_Amt") & ""), 3))
                        End If
                        ' The empty Then branch leaves Bill_Type 2 with its single IGST entry;
                        ' only other types get the CGST entry as well.
                        If Tmp_Dv_Head(RowIndex).Item("Bill_Type") = 2 Then
                        Else
                            Tmp_LNam = "CGST"
                            Tmp_LNam = Tmp_LNam & " - " & Val(Tmp_Dv_Dtl(i).Item("Bill_Vat_Perc") & "") / 2 & "%"
                            Tmp_Cod = Get_Ledger_Code(Tmp_LNam, "-30")
                            If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                            If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                            tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                            tmp_tax_flag = tmp_tax_flag & Val(roundedoff(1, Val(Tmp_Dv_Dtl(i).Item("Bill_CGST_Amt") & ""), 3))
                        End If
                    End If
                End If
            Next
            ' Tender amounts are negated, so they count against the positive sales and tax amounts
            ' in the balance check.
            For i = 0 To Tmp_Dv_Tender.Count - 1
                Tmp_Cod = Val(Tmp_Dv_Tender(i).Item("Bill_Paym_Ledger"))
                ' By default the tender's own Bill_Paym_Ledger value is the ledger code. For
                ' tender types 4, 5 and 14 with a value below 10000000, the code is instead looked
                ' up by the Master_Data_Name text.
                If Val(Tmp_Dv_Tender(i).Item("Bill_Paym_Ledger")) < 10000000 And (Val(Tmp_Dv_Tender(i).Item("Bill_Paym_TenderType")) = 4 Or Val(Tmp_Dv_Tender(i).Item("Bill_Paym_TenderType")) = 5 Or Val(Tmp_Dv_Tender(i).Item("Bill_Paym_TenderType")) = 14) Then
                    Tmp_LNam = Tmp_Dv_Tender(i).Item("Master_Data_Name")
                    Tmp_Cod = Get_Ledger_Code(Tmp_LNam, "-3")
                End If
                ' Tender type 6 posts against the customer code from the head row, overriding
                ' either of the values above.
                If Val(Tmp_Dv_Tender(i).Item("Bill_Paym_TenderType")) = 6 Then Tmp_Cod = Tmp_Dv_Head(RowIndex).Item("Bill_Cust_Code")
                ' The ledger of the first tender row becomes the plus-side opposite ledger of the
                ' voucher.
                If i = 0 Then Tmp_Cod1 = Tmp_Cod
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & Val(Tmp_Dv_Tender(i).Item("Bill_Paym_Amount") & "") * -1
                ' Service amounts on types 4 and 5 are summed and posted once each after the loop.
                ' Any other type adds its service amount right away, against its own
                ' Bill_Paym_Ledger value, without the name lookup.
                If Val(Tmp_Dv_Tender(i).Item("Bill_Paym_SrvAmt")) <> 0 Then
                    If Val(Tmp_Dv_Tender(i).Item("Bill_Paym_TenderType")) = 4 Then
                        Tmp_Cred_Amt += Val(Val(Tmp_Dv_Tender(i).Item("Bill_Paym_SrvAmt") & ""))
                    ElseIf Val(Tmp_Dv_Tender(i).Item("Bill_Paym_TenderType")) = 5 Then
                        Tmp_Coup_Amt += Val(Val(Tmp_Dv_Tender(i).Item("Bill_Paym_SrvAmt") & ""))
                    Else
                        Tmp_Cod = Val(Tmp_Dv_Tender(i).Item("Bill_Paym_Ledger"))
                        If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                        If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                        tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                        tmp_tax_flag = tmp_tax_flag & Val(Tmp_Dv_Tender(i).Item("Bill_Paym_SrvAmt") & "")
                    End If
                End If
                ' Nonzero balances from all tender rows are summed into one "Coupon Excess
                ' Received" entry below.
                If Val(Tmp_Dv_Tender(i).Item("Bill_Paym_Balance")) <> 0 Then
                    Tmp_coupexc_amt += Val(Tmp_Dv_Tender(i).Item("Bill_Paym_Balance") & "")
                End If
            Next
            ' Each summed charge is added only when nonzero, so an empty total adds no zero-amount
            ' line.
            If Val(Tmp_Cred_Amt) <> 0 Then
                Tmp_LNam = "Credit Card service charge"
                Tmp_Cod = Get_Ledger_Code(Tmp_LNam, "-9")
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & Val(Tmp_Cred_Amt)
            End If
            If Val(Tmp_Coup_Amt) <> 0 Then
                Tmp_LNam = "Coupon service charge"
                Tmp_Cod = Get_Ledger_Code(Tmp_LNam, "-9")
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & Val(Tmp_Coup_Amt)
            End If
            If Val(Tmp_coupexc_amt) <> 0 Then
                Tmp_LNam = "Coupon Excess Received"
                Tmp_Cod = Get_Ledger_Code(Tmp_LNam, "-9")
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & Val(Tmp_coupexc_amt)
            End If
            ' Bill-level packing, freight, TCS, cess, additional cess and round-off amounts are
            ' posted as stored. Only the loyalty redeem discount below is negated.
            If Val(Tmp_Dv_Head(RowIndex).Item("Bill_Packing_Amt") & "") <> 0 Then
                Tmp_Cod = Get_Ledger_Code("Sales Packing", "-9")
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & Val(Tmp_Dv_Head(RowIndex).Item("Bill_Packing_Amt") & "")
            End If
            If Val(Tmp_Dv_Head(RowIndex).Item("Bill_Freight_Amt") & "") <> 0 Then
                Tmp_Cod = Get_Ledger_Code("Sales Freight", "-9")
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & Val(Tmp_Dv_Head(RowIndex).Item("Bill_Freight_Amt") & "")
            End If
            If Val(Tmp_Dv_Head(RowIndex).Item("Bill_Tcs_Amt") & "") <> 0 Then
                Tmp_Cod = Get_Ledger_Code("Tcs Amount", "-30")
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & Val(Tmp_Dv_Head(RowIndex).Item("Bill_Tcs_Amt") & "")
            End If
            If Val(Tmp_Dv_Head(RowIndex).Item("Bill_Redeem_Dis_amt") & "") <> 0 Then
                Tmp_Cod = Get_Ledger_Code("Loyalty Redeem Discount", "-8")
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & Val(Tmp_Dv_Head(RowIndex).Item("Bill_Redeem_Dis_amt") & "") * -1
            End If
            If Val(Tmp_Dv_Head(RowIndex).Item("Bill_Cess_Amt") & "") <> 0 Then
                Tmp_Cod = Get_Ledger_Code("Cess Amount", "-30")
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & Val(Tmp_Dv_Head(RowIndex).Item("Bill_Cess_Amt") & "")
            End If
            If Val(Tmp_Dv_Head(RowIndex).Item("Bill_AddlCess_Amt") & "") <> 0 Then
                Tmp_Cod = Get_Ledger_Code("Additional Cess Amount", "-30")
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & Val(Tmp_Dv_Head(RowIndex).Item("Bill_AddlCess_Amt") & "")
            End If
            If Val(Tmp_Dv_Head(RowIndex).Item("Bill_Round_Off_Amt") & "") <> 0 Then
                Tmp_Cod = Get_Ledger_Code("Sales RoundOff", "-9")
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & Val(Tmp_Dv_Head(RowIndex).Item("Bill_Round_Off_Amt") & "")
            End If
            ' Positive amounts are summed in Deb_amt and all others, zero included, in Credit_amt
            ' as absolute values. If the lists are empty, the split yields one empty string, CDbl
            ' raises an error and the Catch returns its message.
            Dim Deb_amt As Double = 0, Credit_amt As Double = 0
            For i = 0 To tmp_tax_flag.Split(",").ToArray.Count - 1
                If Val(tmp_tax_flag.Split(",").ToArray(i) & "") > 0 Then
                    Deb_amt = Deb_amt + (tmp_tax_flag.Split(",").ToArray(i) & "")
                Else
                    Credit_amt = Credit_amt + Math.Abs(CDbl(tmp_tax_flag.Split(",").ToArray(i) & ""))
                End If
            Next
            ' The two sides are compared at two decimals. For example, 118.00 against 117.99 adds
            ' -0.01 to the difference ledger, which makes the credit side 118.00 as well.
            If Math.Round(Deb_amt, 2) <> Math.Round(Credit_amt, 2) Then
                Tmp_Cod = Get_Ledger_Code("Sales Amount Difference", "-9")
                If tmp_chg_flag <> "" Then tmp_chg_flag = tmp_chg_flag & ","
                If tmp_tax_flag <> "" Then tmp_tax_flag = tmp_tax_flag & ","
                tmp_chg_flag = tmp_chg_flag & Tmp_Cod
                tmp_tax_flag = tmp_tax_flag & (Math.Round(Deb_amt, 2) - Math.Round(Credit_amt, 2)) * -1
            End If
            Vouc_Date = Tmp_Dv_Head(RowIndex).Item("Bill_Date")
            Vouc_Book_Type = Val(Tmp_Dv_Head(RowIndex).Item("Bill_Book_Type") & "")
            ' Book type 1 maps to transaction type 3; every other value, including 0 from a blank
            ' field, maps to 4.
            If Val(Vouc_Book_Type) = 1 Then Vouc_Tran_Type = 3 Else Vouc_Tran_Type = 4
            Vouc_Comp_Code = Val(Tmp_Dv_Head(RowIndex).Item("Bill_Comp") & "")
            Vouc_Tran_Code = Val(Tmp_Dv_Head(RowIndex).Item("Bill_Loca") & "")
            Vouc_Book_Type = Val(Tmp_Dv_Head(RowIndex).Item("Bill_Book_Type") & "")
            ' A summary voucher carries the session's login and till name. A single-bill voucher
            ' carries the bill's own user and counter.
            If Post_Summary = True Then
                Vouc_Head_User = Login_Id
                Vouc_Head_Summ = Till_Name
            Else
                Vouc_Head_User = Tmp_Dv_Head(RowIndex).Item("User_Id") & ""
                Vouc_Head_Summ = Tmp_Dv_Head(RowIndex).Item("Ctr_Code") & ""
            End If
            If Vouc_Chq_Date = "" Then Vouc_Chq_Date = "1900-01-01"
            Vouc_Chq_Num = ""
            With Voucher_Tran
                .Voucher_No = Vouc_RefNum
                .Voucher_Date = Vouc_Date
                .Voucher_Tran_Type = Vouc_Tran_Type
                ' In summary mode the voucher's transaction number is the eight-digit date value;
                ' otherwise it is Max_BillNo, the single bill being posted.
                If Post_Summary = True Then
                    .Voucher_Tran_No = Vouc_Refno
                Else
                    .Voucher_Tran_No = Max_BillNo
                End If

                .Voucher_RefNo = Vouc_Refno
                .Voucher_Ledger_Code_List = tmp_chg_flag
                .Voucher_Amt_List = tmp_tax_flag
                .Voucher_Opp_Ledger_Code_Plus = Val(Tmp_Cod1)
                .Voucher_Opp_Ledger_Code_Minus = Val(Tmp_Cod2)
                .Voucher_DefEntry_Status = -1
                If Post_Summary = True Then
                    .Voucher_Remarks = "Sales for the date " & Format(Tmp_Dv_Head(RowIndex).Item("Bill_Date"), "dd/MM/yyyy")
                Else
                    .Voucher_Remarks = "Ref Number : " & Tmp_Dv_Head(RowIndex).Item("Bill_Ref_No") & "/" & Tmp_Dv_Head(RowIndex).Item("Ctr_Code")
                End If
                If Vouc_Chq_Num <> "" Then
                    .Voucher_ChequeDate = CDate(Vouc_Chq_Date)
                    .Voucher_ChequeNumber = Vouc_Chq_Num
                Else
                    .Voucher_ChequeDate = CDate("1900-01-01")
                    .Voucher_ChequeNumber = ""
                End If
                .Voucher_Comp_Code = Vouc_Comp_Code
                .Voucher_Loca_Code = Vouc_Tran_Code
                .Voucher_User_ID = Vouc_Head_User
                .Voucher_Ctr_Code = Vouc_Head_Summ
                ' Any non-empty text from Post_AccVoucher counts as failure and is returned at
                ' once, so the reference number is not saved and no sales rows are stamped.
                Bsql = .Post_AccVoucher(Con)
                If Bsql <> "" Then
                    Return Bsql
                End If
            End With
            Set_RefNum("Voucher Transaction", Vouc_RefNum)
            ' Summary mode stamps every pending bill on the voucher date with a number up to
            ' Max_BillNo whose Bill_AccVouc_No is still 0. The other branch stamps only the bill
            ' numbered Max_BillNo. The zero test keeps bills that already have a voucher from
            ' being stamped again.
            If Post_Summary = True Then
                Sql_FullQuery = "Update Tran_Sales_Head set Bill_AccVouc_No = " & Vouc_RefNum
                Sql_FullQuery += " from View_Acc_Pending_Sales v"
                Sql_FullQuery += " where Bill_Paym_Tran_No = Bill_No"
                Sql_FullQuery += " and Bill_AccVouc_No = 0 and Bill_No <= " & Val(Max_BillNo)
                Sql_FullQuery += " and v.Bill_date = '" & Format(Vouc_Date, "MM/dd/yyyy") & "'"
                Con.Execute(Sql_FullQuery)
            Else
                Sql_FullQuery = "Update Tran_Sales_Head set Bill_AccVouc_No = " & Vouc_RefNum
                Sql_FullQuery += " where Bill_AccVouc_No = 0 and Bill_No = " & Val(Max_BillNo)
                Con.Execute(Sql_FullQuery)
            End If
            ' On success Bsql is still the empty string returned by Post_AccVoucher.
            Return Bsql

        Catch ex As Exception
            ' Errors are not thrown to the caller; the message comes back as the return value, as
            ' with a posting failure.
            Return ex.Message
        End Try
    End Function

End Class
