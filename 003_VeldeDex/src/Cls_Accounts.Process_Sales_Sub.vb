' Turns one sales bill, or one day's summary of bills, into a single accounting voucher, built
' from three views: bill head, bill detail and tenders. It builds two parallel comma-separated
' lists, one of ledger codes and one of amounts, where position n of each describes the same
' voucher line. Sales and tax lines come from the detail rows, then tender, charge and
' header-level lines follow, and a balancing line is added when the positive and negative totals
' differ. The lists are handed to Voucher_Tran, whose Post_AccVoucher writes through Con. Only
' after that succeeds is the voucher counter saved and the bill head rows stamped with the voucher
' number.
Partial Public Class Cls_Accounts

    ''' <summary>
    ''' Returns an empty string on success or an error message, and never throws. With Post_Summary
    ''' set, the voucher covers a whole bill date: Ref_No becomes the transaction number and the
    ''' login and till become the user and counter. Otherwise it covers the single bill Max_BillNo,
    ''' using that bill's own user and counter.
    ''' </summary>
    Private Function Process_Sales_Sub(ByVal Post_Summary As Boolean, ByVal Max_BillNo As Long, ByVal RowIndex As Integer, ByVal Tmp_Dv_Head As DataView, ByVal Tmp_Dv_Dtl As DataView, ByVal Tmp_Dv_Tender As DataView)
        Dim ErrorMessage As String = String.Empty
        ' Despite their names, these hold ledger codes, not amounts: the ledger of the first
        ' tender row and the ledger of the first sales line. They are later passed as the
        ' voucher's opposite ledgers.
        Dim Ledger1_Amt As Long, Ledger2_Amt As Long
        Dim counter As Integer
        Dim Voucher_No As Long
        Dim Ref_No As Long
        Dim TranType As Integer, TranNo As Long
        Dim Comp_Code As Integer, Loca_Code As Integer
        Dim Voucher_Date As Date
        Dim i As Integer, BookType As Integer
        Dim LedgerCode As Long
        Dim ChequeStatus As String
        Dim ChequeDate As String
        Dim UserId, CtrCode As String
        Dim LedgerPara As String
        Dim CurrentAmt As Double
        Dim LedgerCodeList As String
        Dim LedgerAmtList As String
        Dim COPlus, COMinus As Double
        Dim i1 As Double
        Dim Ctcs, Cvat As Double
        Dim TenderCard As Double = 0
        Dim TenderCoupon As Double = 0
        Dim TenderCouponExcess As Double = 0
        Try
            'Sales
            Voucher_No = Get_RefNum("Voucher Transaction", True)
            ' The bill date is rendered as digits and converted to Long, e.g. a bill dated 15 Aug
            ' 2018 gives 20180815. This is used as the reference number and, in summary mode, as
            ' the transaction number.
            Ref_No = Format(Tmp_Dv_Head.Item(RowIndex)("Bill_Date"), "yyyyMMdd")
            LedgerCodeList = ""
            LedgerAmtList = ""
            ' One sales line per detail row with a nonzero basic amount; rows with a zero basic
            ' amount add nothing here.
            For i = 0 To Tmp_Dv_Dtl.Count - 1
                counter = i + 1
                If Val(Tmp_Dv_Dtl.Item(i)("Bill_Basic_Amt") & "") <> 0 Then
                    ' The ledger name is assembled from the date, the bill type and the rate. For
                    ' example, Bill_Type 2 after 1 July 2017 at 18% gives "Sales IGST - 18%",
                    ' Bill_Type 2 before that date gives "Sales CST - ...", and a 0% row gives
                    ' "Sales non tax".
                    LedgerPara = "Sales"
                    If CDate(Tmp_Dv_Head.Item(RowIndex)("Bill_Date")).Date < New Date(2017, 7, 1) Then
                        If Tmp_Dv_Head.Item(RowIndex)("Bill_Type") = 2 Then LedgerPara = LedgerPara & " CST"
                    Else
                        If Tmp_Dv_Head.Item(RowIndex)("Bill_Type") = 2 Then LedgerPara = LedgerPara & " IGST"
                    End If
                    If Val(Tmp_Dv_Dtl.Item(i)("Bill_Vat_Perc") & "") = 0 Then
                        LedgerPara = LedgerPara & " non tax"
                    Else
                        LedgerPara = LedgerPara & " - " & Val(Tmp_Dv_Dtl.Item(i)("Bill_Vat_Perc") & "") & "%"
                    End If
                    LedgerCode = Get_Ledger_Code(LedgerPara, "-15")
                    ' The code is captured only when row 0 itself passes the nonzero test, so
                    ' Ledger2_Amt stays 0 if the first detail row has no basic amount.
                    If i = 0 Then Ledger2_Amt = LedgerCode
                    Cvat = 0
                    Ctcs = 0
                    i1 = 0
                    CurrentAmt = Val(Tmp_Dv_Dtl.Item(i)("Bill_Basic_Amt") & "")
                    ' The date test reads the first detail row, while the type test reads the
                    ' current detail row's own Bill_Type. For intra-state GST lines, the rounding
                    ' gap of SGST and CGST is taken off the basic amount. For example, if rounding
                    ' lifts each tax by 0.01, i1 is 0.02 and the sales line drops by 0.02, so the
                    ' rounded tax lines from the next loop leave the bill total unchanged.
                    If CDate(Tmp_Dv_Dtl.Item(0)("Bill_Date")).Date >= New Date(2017, 7, 1) And Tmp_Dv_Dtl.Item(i)("Bill_Type") <> 2 Then
                        Ctcs = Val(Tmp_Dv_Dtl.Item(i)("Bill_SGST_Amt") & "")
                        Cvat = Val(Tmp_Dv_Dtl.Item(i)("Bill_CGST_Amt") & "")
                        i1 = Val(roundedoff(1, Ctcs, 3)) - Val(Ctcs)
                        i1 = i1 + Val(roundedoff(1, Cvat, 3)) - Val(Cvat)
                        CurrentAmt = CurrentAmt - Val(i1)
                    End If
                    If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                    If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                    LedgerCodeList = LedgerCodeList & LedgerCode
                    LedgerAmtList = LedgerAmtList & CurrentAmt
                End If
            Next
            'tax
            For i = 0 To Tmp_Dv_Dtl.Count - 1
                If Val(Tmp_Dv_Dtl.Item(i)("Bill_Vat_Amt") & "") <> 0 Then
                    If CDate(Tmp_Dv_Head.Item(RowIndex)("Bill_Date")).Date < New Date(2017, 7, 1) Then
                        LedgerPara = "VAT"
                        If Tmp_Dv_Head.Item(RowIndex)("Bill_Type") = 2 Then LedgerPara = LedgerPara & " CST"
                        LedgerPara = LedgerPara & " - " & Val(Tmp_Dv_Dtl.Item(i)("Bill_Vat_Perc") & "") & "%"
                        LedgerCode = Get_Ledger_Code(LedgerPara, "-30")
                        If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                        If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                        LedgerCodeList = LedgerCodeList & LedgerCode
                        LedgerAmtList = LedgerAmtList & Val(Tmp_Dv_Dtl.Item(i)("Bill_Vat_Amt") & "")
                    Else
                        LedgerPara = "SGST"
                        If Tmp_Dv_Head.Item(RowIndex)("Bill_Type") = 2 Then LedgerPara = "IGST"
                        If Tmp_Dv_Head.Item(RowIndex)("Bill_Type") = 2 Then
                            LedgerPara = LedgerPara & " - " & Val(Tmp_Dv_Dtl.Item(i)("Bill_Vat_Perc") & "") & "%"
                        Else
                            ' Halving the rate gives the per-component name, e.g. 18 becomes "SGST
                            ' - 9%" and 5 becomes "SGST - 2.5%".
                            LedgerPara = LedgerPara & " - " & Val(Tmp_Dv_Dtl.Item(i)("Bill_Vat_Perc") & "") / 2 & "%"
                        End If
                        LedgerCode = Get_Ledger_Code(LedgerPara, "-30")
                        If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                        If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                        LedgerCodeList = LedgerCodeList & LedgerCode
                        If Tmp_Dv_Head.Item(RowIndex)("Bill_Type") = 2 Then
                            LedgerAmtList = LedgerAmtList & Val(Tmp_Dv_Dtl.Item(i)("Bill_Vat_Amt") & "")
                        Else
                            ' The rounding here is the same roundedoff call used when reducing the
                            ' sales line, which is what keeps the sales and tax lines consistent.
                            LedgerAmtList = LedgerAmtList & Val(roundedoff(1, Val(Tmp_Dv_Dtl.Item(i)("Bill_SGST_Amt") & ""), 3))
                        End If
                        ' IGST bills have only the single line added above, so the CGST part is
                        ' skipped.
                        If Tmp_Dv_Head.Item(RowIndex)("Bill_Type") = 2 Then Continue For
                        LedgerPara = "CGST"
                        LedgerPara = LedgerPara & " - " & Val(Tmp_Dv_Dtl.Item(i)("Bill_Vat_Perc") & "") / 2 & "%"
                        LedgerCode = Get_Ledger_Code(LedgerPara, "-30")
                        If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                        If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                        LedgerCodeList = LedgerCodeList & LedgerCode
                        LedgerAmtList = LedgerAmtList & Val(roundedoff(1, Val(Tmp_Dv_Dtl.Item(i)("Bill_CGST_Amt") & ""), 3))
                    End If
                End If
            Next
            'Tender
            For i = 0 To Tmp_Dv_Tender.Count - 1
                ' By default the tender's own ledger code is used. For tender types 4, 5 and 14
                ' with a code below 10000000, the ledger is looked up by the tender's
                ' Master_Data_Name instead. Type 6 posts to the bill's customer code.
                LedgerCode = Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_Ledger"))
                If Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_Ledger")) < 10000000 And (Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_TenderType")) = 4 Or Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_TenderType")) = 5 Or Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_TenderType")) = 14) Then
                    LedgerPara = Tmp_Dv_Tender.Item(i)("Master_Data_Name")
                    LedgerCode = Get_Ledger_Code(LedgerPara, "-3")
                End If
                If Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_TenderType")) = 6 Then LedgerCode = Tmp_Dv_Head.Item(RowIndex)("Bill_Cust_Code")
                If i = 0 Then Ledger1_Amt = LedgerCode
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                ' Tenders are negated so they offset the sales and tax lines, e.g. a 500 payment
                ' is listed as -500.
                LedgerAmtList = LedgerAmtList & Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_Amount") & "") * -1
                ' Service amounts on type 4 and type 5 tenders are pooled into one line each after
                ' the loop. Any other type posts its service amount immediately, against the raw
                ' Bill_Paym_Ledger rather than any name-resolved code.
                If Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_SrvAmt")) <> 0 Then
                    If Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_TenderType")) = 4 Then
                        TenderCard = TenderCard + Val(Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_SrvAmt") & ""))
                    ElseIf Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_TenderType")) = 5 Then
                        TenderCoupon = TenderCoupon + Val(Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_SrvAmt") & ""))
                    Else
                        LedgerCode = Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_Ledger"))
                        If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                        If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                        LedgerCodeList = LedgerCodeList & LedgerCode
                        LedgerAmtList = LedgerAmtList & Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_SrvAmt") & "")
                    End If
                End If
                ' A nonzero balance on any tender row, whatever its type, accumulates into the
                ' single "Coupon Excess Received" line added after the loop.
                If Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_Balance")) <> 0 Then
                    TenderCouponExcess = TenderCouponExcess + Val(Tmp_Dv_Tender.Item(i)("Bill_Paym_Balance") & "")
                End If
            Next
            ' Each pooled total becomes one line, and a zero total adds nothing.
            If Val(TenderCard) <> 0 Then
                LedgerPara = "Credit Card service charge"
                LedgerCode = Get_Ledger_Code(LedgerPara, "-9")
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                LedgerAmtList = LedgerAmtList & Val(TenderCard)
            End If
            If Val(TenderCoupon) <> 0 Then
                LedgerPara = "Coupon service charge"
                LedgerCode = Get_Ledger_Code(LedgerPara, "-9")
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                LedgerAmtList = LedgerAmtList & Val(TenderCoupon)
            End If
            If Val(TenderCouponExcess) <> 0 Then
                LedgerPara = "Coupon Excess Received"
                LedgerCode = Get_Ledger_Code(LedgerPara, "-9")
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                LedgerAmtList = LedgerAmtList & Val(TenderCouponExcess)
            End If
            'other keys
            If Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Packing_Amt") & "") <> 0 Then
                LedgerCode = Get_Ledger_Code("Sales Packing", "-9")
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                LedgerAmtList = LedgerAmtList & Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Packing_Amt") & "")
            End If
            If Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Freight_Amt") & "") <> 0 Then
                LedgerCode = Get_Ledger_Code("Sales Freight", "-9")
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                LedgerAmtList = LedgerAmtList & Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Freight_Amt") & "")
            End If
            If Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Tcs_Amt") & "") <> 0 Then
                LedgerCode = Get_Ledger_Code("Tcs Amount", "-30")
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                LedgerAmtList = LedgerAmtList & Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Tcs_Amt") & "")
            End If
            If Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Redeem_Dis_amt") & "") <> 0 Then
                LedgerCode = Get_Ledger_Code("Loyalty Redeem Discount", "-8")
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                ' The loyalty redeem discount is negated, placing it on the same side as the
                ' tenders.
                LedgerAmtList = LedgerAmtList & Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Redeem_Dis_amt") & "") * -1
            End If
            If Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Cess_Amt") & "") <> 0 Then
                LedgerCode = Get_Ledger_Code("Cess Amount", "-30")
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                LedgerAmtList = LedgerAmtList & Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Cess_Amt") & "")
            End If
            If Val(Tmp_Dv_Head.Item(RowIndex)("Bill_AddlCess_Amt") & "") <> 0 Then
                LedgerCode = Get_Ledger_Code("Additional Cess Amount", "-30")
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                LedgerAmtList = LedgerAmtList & Val(Tmp_Dv_Head.Item(RowIndex)("Bill_AddlCess_Amt") & "")
            End If
            If Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Round_Off_Amt") & "") <> 0 Then
                LedgerCode = Get_Ledger_Code("Sales RoundOff", "-9")
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                LedgerAmtList = LedgerAmtList & Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Round_Off_Amt") & "")
            End If
            ' Every listed amount is split out again; positives are summed into COPlus and zeros
            ' and negatives into COMinus by absolute value. If no line was added at all, the list
            ' splits into one empty entry, CDbl raises, and the Catch returns that message.
            COPlus = 0 : COMinus = 0
            For i = 0 To LedgerAmtList.Split(",").ToArray.Count - 1
                If Val(LedgerAmtList.Split(",").ToArray(i) & "") > 0 Then
                    COPlus = COPlus + (LedgerAmtList.Split(",").ToArray(i) & "")
                Else
                    COMinus = COMinus + Math.Abs(CDbl(LedgerAmtList.Split(",").ToArray(i) & ""))
                End If
            Next
            ' Totals are compared at two decimals, and the difference is appended negated so the
            ' voucher nets to zero. For example, plus 1000.00 and minus 999.98 add a -0.02 "Sales
            ' Amount Difference" line.
            If Math.Round(COPlus, 2) <> Math.Round(COMinus, 2) Then
                LedgerCode = Get_Ledger_Code("Sales Amount Difference", "-9")
                If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                If LedgerAmtList <> "" Then LedgerAmtList = LedgerAmtList & ","
                LedgerCodeList = LedgerCodeList & LedgerCode
                LedgerAmtList = LedgerAmtList & ((Math.Round(COPlus, 2) - Math.Round(COMinus, 2)) * -1)
            End If

            Voucher_Date = Tmp_Dv_Head.Item(RowIndex)("Bill_Date")
            BookType = Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Book_Type") & "")
            ' Bill_Book_Type 1 maps to transaction type 3; every other value, including a blank
            ' one read as 0, maps to 4.
            If Val(BookType) = 1 Then
                TranType = 3
            Else
                TranType = 4
            End If
            Comp_Code = Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Comp") & "")
            Loca_Code = Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Loca") & "")
            BookType = Val(Tmp_Dv_Head.Item(RowIndex)("Bill_Book_Type") & "")
            ' In summary mode the voucher is attributed to the current login and till, because it
            ' spans bills that may come from several users and counters.
            If Post_Summary Then
                UserId = Login_Id
                CtrCode = Till_Name
            Else
                UserId = Tmp_Dv_Head.Item(RowIndex)("User_Id") & ""
                CtrCode = Tmp_Dv_Head.Item(RowIndex)("Ctr_Code") & ""
            End If

            If ChequeDate = "" Then ChequeDate = "1900-01-01"
            ChequeStatus = ""
            With Voucher_Tran
                .Voucher_No = Voucher_No
                .Voucher_Date = Voucher_Date
                .Voucher_Tran_Type = TranType
                ' In summary mode the transaction number is the yyyyMMdd date number; otherwise it
                ' is the bill number.
                If Post_Summary Then
                    .Voucher_Tran_No = Ref_No
                Else
                    .Voucher_Tran_No = Max_BillNo
                End If
                .Voucher_RefNo = Ref_No
                .Voucher_Ledger_Code_List = LedgerCodeList
                .Voucher_Amt_List = LedgerAmtList
                ' Val turns the captured codes into numbers; either is 0 when no tender row, or no
                ' first-row sales line, was seen.
                .Voucher_Opp_Ledger_Code_Plus = Val(Ledger1_Amt)
                .Voucher_Opp_Ledger_Code_Minus = Val(Ledger2_Amt)
                .Voucher_DefEntry_Status = -1
                If Post_Summary Then
                    ' Summary remarks name the date; single-bill remarks combine the bill's
                    ' reference number and counter code.
                    .Voucher_Remarks = "Sales for the date " & Format(Tmp_Dv_Head.Item(RowIndex)("Bill_Date"), "dd/MM/yyyy")
                Else
                    .Voucher_Remarks = "Ref Number : " & Tmp_Dv_Head.Item(RowIndex)("Bill_Ref_No") & "/" & Tmp_Dv_Head.Item(RowIndex)("Ctr_Code")
                End If
                If ChequeStatus <> "" Then
                    .Voucher_ChequeDate = CDate(ChequeDate)
                    .Voucher_ChequeNumber = ChequeStatus
                Else
                    ' ChequeStatus was set blank just above, so this branch runs and the voucher
                    ' gets the 1900-01-01 date with no cheque number.
                    .Voucher_ChequeDate = CDate("1900-01-01")
                    .Voucher_ChequeNumber = ""
                End If
                .Voucher_Comp_Code = Comp_Code
                .Voucher_Loca_Code = Loca_Code
                .Voucher_User_ID = UserId
                .Voucher_Ctr_Code = CtrCode
                ' A non-empty result stops everything here, so neither the counter nor any bill is
                ' updated for a voucher that did not post.
                ErrorMessage = .Post_AccVoucher(Con)
                If ErrorMessage <> "" Then Return ErrorMessage
            End With
            Set_RefNum("Voucher Transaction", Voucher_No)
            If Post_Summary Then
                ' Stamps every bill still marked 0 whose number is at most Max_BillNo and whose
                ' view date equals the voucher date, matched through Bill_Paym_Tran_No = Bill_No.
                ' The Bill_AccVouc_No = 0 test leaves bills already posted under earlier vouchers
                ' untouched.
                Sql_FullQuery = "Update Tran_Sales_Head set Bill_AccVouc_No = " & Voucher_No
                Sql_FullQuery &= " from View_Acc_Pending_Sales v"
                Sql_FullQuery &= " where Bill_Paym_Tran_No = Bill_No"
                Sql_FullQuery &= " and Bill_AccVouc_No = 0 and Bill_No <= " & Val(Max_BillNo)
                ' The date is written as MM/dd/yyyy inside the SQL literal, independent of the
                ' bill's own stored formatting.
                Sql_FullQuery &= " and v.Bill_date = '" & Format(Voucher_Date, "MM/dd/yyyy") & "'"
                Con.Execute(Sql_FullQuery)
            Else
                Sql_FullQuery = "Update Tran_Sales_Head set Bill_AccVouc_No = " & Voucher_No
                ' Single-bill mode stamps only Max_BillNo, and only if it has not already been
                ' stamped.
                Sql_FullQuery &= " where Bill_AccVouc_No = 0 and Bill_No = " & Val(Max_BillNo)
                Con.Execute(Sql_FullQuery)
            End If

            ' Reached only after posting, saving the counter and stamping have all run;
            ' ErrorMessage is still empty at this point.
            Return ErrorMessage
        Catch ex As Exception
            ' Any exception, including bad data in a conversion, is reported as its message text.
            ' Steps after the failing one do not run.
            Return ex.Message
        End Try
    End Function
End Class
