' Turns one saved purchase, read through the sp_acc_purchase procedure for Prop_Acc_Tran_No, into
' accounting vouchers posted through Voucher_Tran.Post_AccVoucher. Each voucher is described by
' two parallel comma-separated strings, one of ledger codes and one of signed amounts, which must
' stay aligned entry for entry, together with a plus-side and a minus-side opposite ledger. The
' main voucher holds the purchase, tax, charge, discount, addition/deduction and supplier entries.
' Separate vouchers follow for freight or packing routed to a payable ledger, and for the payment
' type 3 case. A voucher number is taken from the reference counter at the start and is written
' back to the purchase header and the counter only when every post succeeds; the function returns
' an empty string on success, otherwise the first posting error or the exception message.
Partial Public Class Cls_Accounts

    Private Function Process_Purchase() As Object
        Dim vCashBuyerTransactiion As String
        Dim Err_Msg As String = String.Empty
        Dim Temp_VoucherNo As Long
        Dim vVoucherRefNo As Long
        Dim vLedCode As Long
        Dim vLedPlusCode As Long
        Dim vLedMinusCode As Long
        Dim vAmtist As String
        Dim View_Acc_Tran As New DataView

        Dim vSno As Integer
        Dim VGenLedCode As Integer
        Dim vOutTranType As Integer
        Dim vBookType As Integer
        Dim vSchDate As Date
        Dim vCheqDate As String
        Dim vCompCode As Integer
        Dim vLocaCode As Integer
        Dim vUserId As String
        Dim vCtrCode As String
        Dim VLedDetail As String
        Dim vOppLedCode As Long
        Dim vCessAmt As Double
        Dim VLeadName As String
        Dim VCalcAmt As Double
        Dim VCalcCgstAmt As Double
        Dim VCalcSgstAmt As Double
        Dim VCalcRoundOffAmt As Double
        Dim View_Add_Ded As New DataView
        Try

            ' The cached table is dropped before the fill so that rows left from an earlier call
            ' cannot mix into this purchase's rows.
            Sql_FullQuery = "sp_acc_purchase"
            Con.Remove_DataTable("Acc_Purchase", False)
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Purchase", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)

            ' Each row of the view is one purchase line. Header fields such as the date, supplier
            ' and net amount are read from row 0 and treated as common to every row.
            View_Acc_Tran = New DataView(Con_DataSet.Tables("Acc_Purchase"), "", "", DataViewRowState.CurrentRows)
            ' When the procedure returns no rows, nothing is posted and the function returns the
            ' still empty Err_Msg.
            If View_Acc_Tran.Count > 0 Then
                ' The voucher number is reserved here, but it is stored back with Set_RefNum only
                ' at the end. A failed post therefore leaves the counter unchanged.
                Temp_VoucherNo = Get_RefNum("Voucher Transaction", True)
                ' Concatenating "" turns a DBNull column into an empty string, so Val yields 0
                ' instead of throwing. Every Val(... & "") read below relies on this.
                vVoucherRefNo = Val(View_Acc_Tran.Item(0).Item("Purc_Ref_No") & "")


                VLedDetail = ""
                vAmtist = ""
                ' The supplier ledger (purc_dist_code) becomes the minus-side opposite ledger of
                ' the main voucher.
                vOppLedCode = Val(View_Acc_Tran.Item(0).Item("purc_dist_code") & "")
                vLedMinusCode = vOppLedCode

                ' The first pass adds one purchase ledger entry per line. Its name is built from
                ' the tax type and rate, and its amount is the line's basic amount, made negative.
                For VGenLedCode = 0 To View_Acc_Tran.Count - 1
                    vSno = VGenLedCode + 1
                    VleadName = "Purchase"
                    ' Only the header date is compared with the cutoff, so every line of one
                    ' purchase falls on the same side of it.
                    If CDate(Format(View_Acc_Tran.Item(0).Item("Purc_Date"), "MM/dd/yyyy")) < CDate("07/01/2017") Then
                        If View_Acc_Tran.Item(VGenLedCode).Item("Purc_Type") = 2 Then
                            VleadName = VleadName & " CST"
                        End If
                    Else
                        If View_Acc_Tran.Item(VGenLedCode).Item("Purc_Type") = 2 Then
                            VleadName = VleadName & " IGST"
                        End If
                    End If


                    ' Ledger names are built like this: after the cutoff, Purc_Type 2 at 18 gives
                    ' "Purchase IGST - 18%", another type at 12 gives "Purchase - 12%", and a zero
                    ' rate gives "Purchase non tax" or "Purchase IGST non tax".
                    If Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_Vat_Perc") & "") = 0 Then
                        VleadName = VleadName & " non tax"
                    Else
                        VleadName = VleadName & " - " & Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_Vat_Perc") & "") & "%"
                    End If

                    ' Get_Ledger_Code resolves the ledger by the built name. The second argument
                    ' is passed through as it stands.
                    vLedCode = Get_Ledger_Code(VleadName, "-14")
                    ' The ledger of the first line becomes the plus-side opposite ledger of the
                    ' main voucher.
                    If VGenLedCode = 0 Then vLedPlusCode = vLedCode
                    VCalcRoundOffAmt = 0
                    VCalcSgstAmt = 0
                    VCalcCgstAmt = 0
                    VCalcAmt = Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_Basic_Amt") & "")
                    ' Split-tax lines after the cutoff move their tax rounding difference out of
                    ' the basic amount. The tax entries in the second pass are posted rounded, and
                    ' this keeps the voucher total equal to basic plus unrounded tax.
                    If CDate(Format(View_Acc_Tran.Item(0).Item("Purc_Date"), "MM/dd/yyyy")) >= CDate("07/01/2017") And View_Acc_Tran.Item(VGenLedCode).Item("Purc_Type") <> 2 Then
                        VCalcSgstAmt = Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_SGST_Amt") & "")
                        VCalcCgstAmt = Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_CGST_Amt") & "")
                        ' The adjustment is the sum of (rounded minus raw) for SGST and CGST. If
                        ' roundedoff turned 45.004 into 45.01 for both, the adjustment would be
                        ' 0.012, and a basic amount of 1000 would post as -999.988.
                        VCalcRoundOffAmt = Val(roundedoff(1, VCalcSgstAmt, 3)) - Val(VCalcSgstAmt)
                        VCalcRoundOffAmt = VCalcRoundOffAmt + Val(roundedoff(1, VCalcCgstAmt, 3)) - Val(VCalcCgstAmt)
                        VCalcAmt = VCalcAmt - Val(VCalcRoundOffAmt)
                    End If
                    ' The separator is added only when the list already has content, so the first
                    ' entry has no leading comma. Each block below repeats this for both lists to
                    ' keep them aligned.
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    ' Purchase lines are entered with a negative sign, while the supplier entry
                    ' further down is positive.
                    vAmtist = vAmtist & (VCalcAmt * -1)
                Next

                ' The second pass adds tax entries, but only for lines with a positive rate.
                ' Zero-rate lines produced a purchase entry above and no tax entry here.
                For VGenLedCode = 0 To View_Acc_Tran.Count - 1
                    If Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_Vat_Perc") & "") > 0 Then
                        ' Before the cutoff, one entry named "VAT - n%" or, for Purc_Type 2, "CST
                        ' - n%" is posted with the line's whole Purc_Vat_Amt.
                        If CDate(Format(View_Acc_Tran.Item(0).Item("Purc_Date"), "MM/dd/yyyy")) < CDate("07/01/2017") Then
                            VleadName = "VAT"
                            If View_Acc_Tran.Item(VGenLedCode).Item("Purc_Type") = 2 Then
                                VleadName = "CST"
                            End If
                            VleadName = VleadName & " - " & Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_Vat_Perc") & "") & "%"

                            vLedCode = Get_Ledger_Code(VleadName, "-30")

                            If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                            If vAmtist <> "" Then vAmtist = vAmtist & ","
                            VLedDetail = VLedDetail & vLedCode
                            vAmtist = vAmtist & (Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_Vat_Amt") & "") * -1)
                        Else

                            ' After the cutoff, Purc_Type 2 gets a single "IGST - n%" entry at the
                            ' full rate and full Purc_Vat_Amt. Other types get an SGST entry and a
                            ' CGST entry, each named at half the rate.
                            VleadName = "SGST"
                            If View_Acc_Tran.Item(VGenLedCode).Item("Purc_Type") = 2 Then
                                VleadName = "IGST"
                            End If
                            If View_Acc_Tran.Item(VGenLedCode).Item("Purc_Type") = 2 Then
                                VleadName = VleadName & " - " & Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_Vat_Perc") & "") & "%"
                            Else
                                ' Halving the rate uses Val, so 12 gives "6%" and 5 gives "2.5%".
                                ' The name must match the ledger's name exactly for
                                ' Get_Ledger_Code to find it.
                                VleadName = VleadName & " - " & Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_Vat_Perc") & "") / 2 & "%"
                            End If
                            vLedCode = Get_Ledger_Code(VleadName, "-30")

                            If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                            If vAmtist <> "" Then vAmtist = vAmtist & ","
                            VLedDetail = VLedDetail & vLedCode
                            If View_Acc_Tran.Item(VGenLedCode).Item("Purc_Type") = 2 Then
                                vAmtist = vAmtist & (Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_Vat_Amt") & "") * -1)
                            Else
                                ' SGST and CGST are posted rounded by roundedoff. The matching
                                ' difference was already taken out of the purchase entry in the
                                ' first pass.
                                vAmtist = vAmtist & (Val(roundedoff(1, Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_SGST_Amt") & ""), 3)) * -1)
                            End If
                            ' The empty Then branch leaves IGST lines with only the single entry
                            ' added above.
                            If View_Acc_Tran.Item(VGenLedCode).Item("Purc_Type") = 2 Then
                            Else
                                VleadName = "CGST"
                                VleadName = VleadName & " - " & Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_Vat_Perc") & "") / 2 & "%"
                                vLedCode = Get_Ledger_Code(VleadName, "-30")
                                If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                                If vAmtist <> "" Then vAmtist = vAmtist & ","
                                VLedDetail = VLedDetail & vLedCode
                                vAmtist = vAmtist & (Val(roundedoff(1, Val(View_Acc_Tran.Item(VGenLedCode).Item("Purc_CGST_Amt") & ""), 3)) * -1)
                            End If

                        End If
                    End If
                Next


                ' Table.Compute sums the column over the whole underlying table, not the view. A
                ' sum over only DBNull values becomes 0 through the & "" conversion, so the entry
                ' is skipped.
                vCessAmt = Val(View_Acc_Tran.Table.Compute("sum(Purc_Cess_Amt)", "") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("Cess Amount", "-30")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                End If

                vCessAmt = Val(View_Acc_Tran.Table.Compute("sum(Purc_AddlCess_Amt)", "") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("Additional Cess Amount", "-30")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                End If

                vCessAmt = Val(View_Acc_Tran.Table.Compute("sum(Purc_LevyTax_Amt)", "") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("LevyTax Amount", "-30")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                End If

                vCessAmt = Val(View_Acc_Tran.Table.Compute("sum(Purc_Freight_Amt)", "") & "")
                ' Freight goes into the main voucher only when no freight payable ledger is set.
                ' Otherwise it is posted as its own voucher after the main one.
                If Val(vCessAmt) <> 0 And Val(View_Acc_Tran.Item(0).Item("Purc_Freight_Payable") & "") = 0 Then
                    vLedCode = Get_Ledger_Code("Freight Amount", "-8")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                End If

                vCessAmt = Val(View_Acc_Tran.Table.Compute("sum(Purc_Packing_Amt)", "") & "")
                If Val(vCessAmt) <> 0 And Val(View_Acc_Tran.Item(0).Item("Purc_Packing_Payable") & "") = 0 Then
                    vLedCode = Get_Ledger_Code("Packing Amount", "-8")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                End If

                ' The round-off amount is read from row 0 only and is negated like the other
                ' charges.
                If Val(View_Acc_Tran.Item(0).Item("Purc_Round_Off_Amt") & "") <> 0 Then
                    vLedCode = Get_Ledger_Code("Purchase RoundOff", "-9")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(View_Acc_Tran.Item(0).Item("Purc_Round_Off_Amt") & "") * -1)
                End If

                ' Discounts are entered positive, the opposite sign of purchases, taxes and
                ' additions.
                vCessAmt = Val(View_Acc_Tran.Table.Compute("sum(Purc_Disc_Amt)", "") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("Discount Received", "-9")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt))
                End If


                ' Manual discounts and additions are read from row 0 only, not summed over the
                ' lines as the cess, freight and discount columns are.
                vCessAmt = Val(View_Acc_Tran.Item(0).Item("Purc_Manual_Disc1_Amt") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("Manual Discount_1 Amount", "-9")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt))
                End If

                vCessAmt = Val(View_Acc_Tran.Item(0).Item("Purc_Manual_Disc2_Amt") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("Manual Discount_2 Amount", "-9")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt))
                End If

                vCessAmt = Val(View_Acc_Tran.Item(0).Item("Purc_Manual_Disc3_Amt") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("Gondola Discount Amount", "-9")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt))
                End If

                ' Manual additions carry the negative sign of a charge.
                vCessAmt = Val(View_Acc_Tran.Item(0).Item("Purc_Manual_Add1_Amt") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("Manual Addition1 Amount", "-8")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                End If

                vCessAmt = Val(View_Acc_Tran.Item(0).Item("Purc_Manual_Add2_Amt") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("Manual Addition2 Amount", "-8")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                End If

                vCessAmt = Val(View_Acc_Tran.Item(0).Item("Purc_Manual_Add3_Amt") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("Manual Addition3 Amount", "-8")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                End If

                ' TCS and excise duty follow the same summed, negated pattern as cess.
                vCessAmt = Val(View_Acc_Tran.Table.Compute("sum(Purc_Tcs_Amt)", "") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("Tcs Amount", "-30")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                End If

                vCessAmt = Val(View_Acc_Tran.Table.Compute("sum(Purc_ExDuty_Amt)", "") & "")
                If Val(vCessAmt) <> 0 Then
                    vLedCode = Get_Ledger_Code("ExciseDuty Amount", "-30")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                End If


                ' The supplier entry always comes after the charges, so it is added even when some
                ' optional entries were skipped.
                vLedCode = Val(View_Acc_Tran.Item(0).Item("purc_dist_code") & "")
                If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                If vAmtist <> "" Then vAmtist = vAmtist & ","
                VLedDetail = VLedDetail & vLedCode
                ' When header-level additions or deductions exist, Add_Amount is included in the
                ' supplier's positive amount. The individual addition and deduction entries below
                ' then bring the voucher back into balance.
                If Val(View_Acc_Tran.Item(0).Item("Add_Amount") & "") <> 0 Then
                    vAmtist = vAmtist & (Val(View_Acc_Tran.Item(0).Item("Purc_Net_Amt") & "") + Val(View_Acc_Tran.Item(0).Item("Add_Amount") & ""))
                Else
                    vAmtist = vAmtist & (Val(View_Acc_Tran.Item(0).Item("Purc_Net_Amt") & ""))
                End If
                If Val(View_Acc_Tran.Item(0).Item("Add_Amount") & "") <> 0 Then

                    ' Each addition or deduction row is joined to its ledger so that the ledger's
                    ' parent group name decides the sign.
                    Sql = "Select Mad_Purc_no,Mad_Amount,Ledger_code,Ledger_NAme,LEdger_Parent_Name,MAd_IsAdd From Tran_Purc_Head_Add_Deduction With (nolock)"
                    Sql = Sql & " inner join mast_Acc_Ledger With (nolock) on Ledger_code=Mad_Code"
                    Sql = Sql & " Where Mad_Purc_No=" & Val(Prop_Acc_Tran_No)
                    Con.Remove_DataTable("Acc_Purc_Add_Ded", False)
                    Con.Fill_DataSet(Sql, "Acc_Purc_Add_Ded", False)
                    View_Add_Ded = New DataView(Con.Con_DataSet.Tables("Acc_Purc_Add_Ded"), "", "", DataViewRowState.CurrentRows)
                    If View_Add_Ded.Count > 0 Then
                        For vLoopPrintIndex = 0 To View_Add_Ded.Count - 1
                            vLedCode = Val(View_Add_Ded(vLoopPrintIndex).Item("Ledger_Code") & "")
                            If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                            If vAmtist <> "" Then vAmtist = vAmtist & ","
                            VLedDetail = VLedDetail & vLedCode
                            ' The parent name is compared in upper case, so differences of letter
                            ' case in the ledger master do not change the sign. A deduction is
                            ' entered positive and an addition negative.
                            If View_Add_Ded(vLoopPrintIndex).Item("Ledger_Parent_NAme").ToString.ToUpper = "Purchase Deduction".ToUpper Then
                                vAmtist = vAmtist & Val(View_Add_Ded(vLoopPrintIndex).Item("Mad_Amount") & "")
                            ElseIf View_Add_Ded(vLoopPrintIndex).Item("Ledger_Parent_NAme").ToString.ToUpper = "Purchase Addition".ToUpper Then
                                vAmtist = vAmtist & Val(View_Add_Ded(vLoopPrintIndex).Item("Mad_Amount") & "") * -1
                            End If
                        Next
                    End If
                End If

                ' The header values below are read once and reused, so the freight, packing and
                ' cash vouchers inherit the date, company, location, user and counter of the main
                ' voucher.
                vSchDate = CDate(View_Acc_Tran.Item(0).Item("Purc_Date"))
                vOutTranType = Val(View_Acc_Tran.Item(0).Item("Out_Tran_Type") & "")
                vBookType = Val(View_Acc_Tran.Item(0).Item("Purc_Book_Type") & "")
                vCompCode = Val(View_Acc_Tran.Item(0).Item("Purc_Comp") & "")
                vLocaCode = Val(View_Acc_Tran.Item(0).Item("Purc_Loca") & "")
                vUserId = View_Acc_Tran.Item(0).Item("User_Id") & ""
                vCtrCode = View_Acc_Tran.Item(0).Item("Ctr_Code") & ""


                If vCheqDate = "" Then vCheqDate = "1900-01-01"
                vCashBuyerTransactiion = ""
                ' Voucher_Tran is a shared object whose fields stay set between posts. Later
                ' vouchers overwrite only the fields they change.
                Voucher_Tran.Voucher_No = Temp_VoucherNo
                Voucher_Tran.Voucher_Date = vSchDate
                Voucher_Tran.Voucher_Tran_Type = vOutTranType
                Voucher_Tran.Voucher_Tran_No = Prop_Acc_Tran_No
                Voucher_Tran.Voucher_RefNo = vVoucherRefNo
                ' VB names are not case sensitive, so VLedDetail and vLedDetail are the same
                ' variable throughout this method.
                Voucher_Tran.Voucher_Ledger_Code_List = VLedDetail
                Voucher_Tran.Voucher_Amt_List = vAmtist
                Voucher_Tran.Voucher_Opp_Ledger_Code_Plus = Val(vLedPlusCode)
                Voucher_Tran.Voucher_Opp_Ledger_Code_Minus = Val(vLedMinusCode)
                Voucher_Tran.Voucher_DefEntry_Status = 1
                ' The remarks carry the invoice date as dd/MM/yyyy, the invoice number and the GRN
                ' number (Purc_Ref_No), with any purchase remarks on a second line after a line
                ' feed.
                Voucher_Tran.Voucher_Remarks = "Inv Dt : " & Format(View_Acc_Tran.Item(0).Item("Purc_Inv_Dt"), "dd/MM/yyyy") & ", Inv_No : " & View_Acc_Tran.Item(0).Item("Purc_Inv_No") & ", Grn_No : " & View_Acc_Tran.Item(0).Item("Purc_Ref_No") & ""
                If Trim(View_Acc_Tran.Item(0).Item("Purc_Remarks") & "") <> "" Then
                    Voucher_Tran.Voucher_Remarks = Voucher_Tran.Voucher_Remarks & vbLf & Trim(View_Acc_Tran.Item(0).Item("Purc_Remarks") & "")
                End If
                If vCashBuyerTransactiion <> "" Then
                    Voucher_Tran.Voucher_ChequeDate = vCheqDate
                    Voucher_Tran.Voucher_ChequeNumber = vCashBuyerTransactiion
                Else
                    Voucher_Tran.Voucher_ChequeDate = CDate("1900-01-01")
                    Voucher_Tran.Voucher_ChequeNumber = ""
                End If
                Voucher_Tran.Voucher_Comp_Code = vCompCode
                Voucher_Tran.Voucher_Loca_Code = vLocaCode
                Voucher_Tran.Voucher_User_ID = vUserId
                Voucher_Tran.Voucher_Ctr_Code = vCtrCode
                ' A non-empty return from Post_AccVoucher stops the process at once. The header
                ' update and counter update at the end are then skipped, and Finally still clears
                ' the cached table.
                Err_Msg = Voucher_Tran.Post_AccVoucher(Con)
                If Err_Msg <> "" Then
                    Process_Purchase = Err_Msg
                    Exit Function
                End If


                ' This voucher moves the freight amount between the freight ledger (negative, plus
                ' side) and the payable ledger (positive, minus side). For a freight total of 250,
                ' the lists end up as the freight ledger code and the payable code with amounts
                ' "-250,250".
                vCessAmt = Val(View_Acc_Tran.Table.Compute("sum(Purc_Freight_Amt)", "") & "")
                If Val(vCessAmt) <> 0 And Val(View_Acc_Tran.Item(0).Item("Purc_Freight_Payable") & "") <> 0 Then
                    ' Both lists are cleared because they still hold the main voucher's entries.
                    vLedDetail = ""
                    vAmtist = ""
                    vOppLedCode = Val(View_Acc_Tran.Item(0).Item("Purc_Freight_Payable") & "")
                    vLedMinusCode = vOppLedCode
                    ' The same "Freight Amount" ledger is used as in the main voucher, so freight
                    ' reaches that ledger along exactly one of the two paths.
                    vLedCode = Get_Ledger_Code("Freight Amount", "-8")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                    vLedPlusCode = vLedCode
                    vLedCode = Val(View_Acc_Tran.Item(0).Item("Purc_Freight_Payable") & "")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt))
                    ' Voucher_No and the other header fields are not changed here, so this voucher
                    ' goes out under the same number as the main voucher.
                    Voucher_Tran.Voucher_Ledger_Code_List = VLedDetail
                    Voucher_Tran.Voucher_Amt_List = vAmtist
                    Voucher_Tran.Voucher_Opp_Ledger_Code_Plus = Val(vLedPlusCode)
                    Voucher_Tran.Voucher_Opp_Ledger_Code_Minus = Val(vLedMinusCode)
                    Voucher_Tran.Voucher_DefEntry_Status = 1
                    Voucher_Tran.Voucher_Remarks = "Inv Dt : " & Format(View_Acc_Tran.Item(0).Item("Purc_Inv_Dt"), "dd/MM/yyyy") & ", Inv_No : " & View_Acc_Tran.Item(0).Item("Purc_Inv_No") & ""
                    Voucher_Tran.Voucher_Remarks = Voucher_Tran.Voucher_Remarks & vbLf & "Freight payable"
                    Voucher_Tran.Voucher_ChequeDate = CDate("1900-01-01")
                    Voucher_Tran.Voucher_ChequeNumber = ""
                    Err_Msg = Voucher_Tran.Post_AccVoucher(Con)
                    If Err_Msg <> "" Then
                        Process_Purchase = Err_Msg
                        Exit Function
                    End If
                End If

                ' Packing payable mirrors the freight payable case, using the packing ledger and
                ' Purc_Packing_Payable.
                vCessAmt = Val(View_Acc_Tran.Table.Compute("sum(Purc_Packing_Amt)", "") & "")
                If Val(vCessAmt) <> 0 And Val(View_Acc_Tran.Item(0).Item("Purc_Packing_Payable") & "") <> 0 Then
                    vLedDetail = ""
                    vAmtist = ""
                    vOppLedCode = Val(View_Acc_Tran.Item(0).Item("Purc_Packing_Payable") & "")
                    vLedMinusCode = vOppLedCode
                    vLedCode = Get_Ledger_Code("Packing Amount", "-8")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                    vLedPlusCode = vLedCode
                    vLedCode = Val(View_Acc_Tran.Item(0).Item("Purc_Packing_Payable") & "")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt))
                    Voucher_Tran.Voucher_Ledger_Code_List = VLedDetail
                    Voucher_Tran.Voucher_Amt_List = vAmtist
                    Voucher_Tran.Voucher_Opp_Ledger_Code_Plus = Val(vLedPlusCode)
                    Voucher_Tran.Voucher_Opp_Ledger_Code_Minus = Val(vLedMinusCode)
                    Voucher_Tran.Voucher_DefEntry_Status = 1
                    Voucher_Tran.Voucher_Remarks = "Inv Dt : " & Format(View_Acc_Tran.Item(0).Item("Purc_Inv_Dt"), "dd/MM/yyyy") & ", Inv_No : " & View_Acc_Tran.Item(0).Item("Purc_Inv_No") & ""
                    Voucher_Tran.Voucher_Remarks = Voucher_Tran.Voucher_Remarks & vbLf & "Packing payable"
                    Voucher_Tran.Voucher_ChequeDate = CDate("1900-01-01")
                    Voucher_Tran.Voucher_ChequeNumber = ""
                    Err_Msg = Voucher_Tran.Post_AccVoucher(Con)
                    If Err_Msg <> "" Then
                        Process_Purchase = Err_Msg
                        Exit Function
                    End If
                End If


                ' The cash voucher reuses vCessAmt to hold the purchase's net amount.
                vCessAmt = Val(View_Acc_Tran.Item(0).Item("Purc_Net_Amt") & "")

                ' Only for Out_Paym_Type 3 is a further voucher posted, with the supplier entered
                ' negative and the fixed ledger 10000001 entered positive for the net amount.
                If Val(View_Acc_Tran.Item(0).Item("Out_Paym_Type") & "") = 3 Then
                    ' This voucher takes the next number. The incremented value is then the one
                    ' stored on the purchase header and in the counter below.
                    Temp_VoucherNo = Temp_VoucherNo + 1
                    vLedDetail = ""
                    vAmtist = ""
                    vOppLedCode = 10000001
                    vLedMinusCode = vOppLedCode
                    vLedCode = Val(View_Acc_Tran.Item(0).Item("purc_dist_code") & "")
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt) * -1)
                    vLedPlusCode = vLedCode
                    vLedCode = 10000001
                    If VLedDetail <> "" Then VLedDetail = VLedDetail & ","
                    If vAmtist <> "" Then vAmtist = vAmtist & ","
                    VLedDetail = VLedDetail & vLedCode
                    vAmtist = vAmtist & (Val(vCessAmt))
                    Voucher_Tran.Voucher_No = Temp_VoucherNo
                    ' The voucher transaction type depends on the purchase's Out_Tran_Type: 1 maps
                    ' to 10 and any other value maps to 32.
                    If vOutTranType = 1 Then
                        Voucher_Tran.Voucher_Tran_Type = 10
                    Else
                        Voucher_Tran.Voucher_Tran_Type = 32
                    End If
                    Voucher_Tran.Voucher_Ledger_Code_List = VLedDetail
                    Voucher_Tran.Voucher_Amt_List = vAmtist
                    Voucher_Tran.Voucher_Opp_Ledger_Code_Plus = Val(vLedPlusCode)
                    Voucher_Tran.Voucher_Opp_Ledger_Code_Minus = Val(vLedMinusCode)
                    ' This is the only voucher posted with DefEntry status -1. The main, freight
                    ' and packing vouchers use 1.
                    Voucher_Tran.Voucher_DefEntry_Status = -1
                    Voucher_Tran.Voucher_Remarks = "Inv Dt : " & Format(View_Acc_Tran.Item(0).Item("Purc_Inv_Dt"), "dd/MM/yyyy") & ", Inv_No : " & View_Acc_Tran.Item(0).Item("Purc_Inv_No") & ""
                    Voucher_Tran.Voucher_Remarks = Voucher_Tran.Voucher_Remarks & vbLf & "Cash Purchase"
                    Voucher_Tran.Voucher_ChequeDate = CDate("1900-01-01")
                    Voucher_Tran.Voucher_ChequeNumber = ""
                    Err_Msg = Voucher_Tran.Post_AccVoucher(Con)
                    If Err_Msg <> "" Then
                        Process_Purchase = Err_Msg
                        Exit Function
                    End If
                End If

                ' The last voucher number used is recorded on the purchase header: the reserved
                ' number, or that number plus one when a cash voucher was posted.
                Sql_FullQuery = "Update Tran_Purc_Head set Purc_AccVouc_No = " & Temp_VoucherNo & " where Purc_No = " & Prop_Acc_Tran_No
                Con.Execute(Sql_FullQuery)
                ' The counter is advanced only here, after all posts succeeded, so the next call
                ' to Get_RefNum continues from the last number used.
                Set_RefNum("Voucher Transaction", Temp_VoucherNo)
            End If

            ' When everything succeeds, Err_Msg is still empty, which signals success to the
            ' caller.
            Process_Purchase = Err_Msg

        Catch ex As Exception
            ' Any exception, including a failed date conversion or a missing column, is returned
            ' as its message text rather than rethrown. Posts that already succeeded are not
            ' reversed here.
            Process_Purchase = ex.Message
        Finally
            ' Finally disposes the view and drops the cached table on every exit path, including
            ' the early returns after a failed post.
            View_Acc_Tran.Dispose()
            Con.Remove_DataTable("Acc_Purchase", False)
        End Try
    End Function

End Class
