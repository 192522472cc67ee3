' Posts one purchase return as an accounting voucher. The stored procedure sp_acc_purchaseRet
' loads the return's rows for Prop_Acc_Tran_No into the Acc_PurchaseRet table of Con_DataSet. The
' code then builds two parallel comma-separated lists, one of ledger codes and one of amounts. The
' entries come in this order: purchase ledgers per row, tax ledgers per row, the header-level
' extras and discounts, and last the party ledger carrying the negated net amount.
' Voucher_Tran.Post_AccVoucher receives both lists with the two opposite ledgers. After a
' successful post, the voucher number is written back to Tran_PurcRet_Head and Set_RefNum is
' called, and the temporary table is always dropped.
Imports Bp_Panel
Partial Public Class Cls_Accounts

#Region "Purchase Return Source Memo"
    ''' <summary>
    ''' Declared without a return type, it returns text: an empty string when there are no rows or
    ''' posting returns nothing, otherwise the posting message or the caught exception's message.
    ''' </summary>
    Private Function Process_Purchase_Return()

        Dim Vou_SubAmount As Double
        Dim Vou_SubSum_Amt As Double
        Dim Vou_SubSGST_Amt As Double
        Dim Vou_SubCGST_Amt As Double
        Dim Vou_CST_RoundOff_Amt As Double
        Dim Vou_DB_CR As Long
        Dim Vou_Date As Date
        Dim Vou_tran_Type As Integer
        Dim Vou_Book_Type As Integer
        Dim Vou_comp_code As Integer
        Dim Vou_Loca_Code As Integer
        Dim Vou_User_ID As String
        Dim Vou_Ctr_Code As String
        Dim Acc_Table_ID As String
        Dim Vou_ChequeDate As String
        Dim Vou_ChequeNumber As String
        Dim Vou_no As Long
        Dim Vou_RefNo As Long
        Dim I As Integer
        Dim vOu_Dr_Cr As Integer
        Dim Vou_Str As String
        Dim Vouchar_Led_Amount_Str As String
        Dim Pur_Acc_Code As Long
        Dim Pur_OppLed As Long
        Dim Create_OppLed As Long
        Dim Str_Val As String = String.Empty

        Dim DV_AccVou As New DataView

        Try

            Sql_FullQuery = "sp_acc_purchaseRet"

            ' Drops any leftover Acc_PurchaseRet table before it is refilled with the rows the
            ' stored procedure returns for this transaction number.
            Con.Remove_DataTable("Acc_PurchaseRet", False)
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_PurchaseRet", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)

            ' Unfiltered, unsorted view over the loaded rows. Row 0 supplies header values such as
            ' date, party, net amount, round off and the manual discounts, and each row adds its
            ' own purchase and tax entries.
            DV_AccVou = New DataView(Con_DataSet.Tables("Acc_PurchaseRet"), "", "", DataViewRowState.CurrentRows)

            ' With no rows nothing is posted, and the empty Str_Val falls through to the return.
            If DV_AccVou.Count > 0 Then

                'Voucher Posting

                Vou_no = Get_RefNum("Voucher Transaction", True)

                ' Appending "" before Val turns a DBNull column into 0 instead of raising an
                ' error. The same pattern guards every numeric read below.
                Vou_RefNo = Val(DV_AccVou.Item(0).Item("PurRet_Ref_No") & "")
                Vou_Str = ""
                Vouchar_Led_Amount_Str = ""

                ' When Out_Paym_Type is 3, the fixed code 10000001 replaces the row's
                ' PurRet_dist_code. The same choice is made again before the final entry, and
                ' Create_OppLed keeps it as the plus-side opposite ledger.
                If Val(DV_AccVou.Item(0).Item("Out_Paym_Type") & "") = 3 Then
                    Vou_DB_CR = 10000001
                Else
                    Vou_DB_CR = Val(DV_AccVou.Item(0).Item("PurRet_dist_code") & "")
                End If

                Create_OppLed = Vou_DB_CR

                ' First pass: one purchase-ledger entry per row, with the ledger looked up by a
                ' name composed from the row's type and rate.
                For I = 0 To DV_AccVou.Count - 1

                    Acc_Table_ID = "Purchase"
                    ' The tax regime comes from row 0's date for every row, compared against the
                    ' cutoff date fixed in the code. For PurRet_Type 2, " CST" is appended before
                    ' the cutoff and " IGST" on or after it.
                    If CDate(DV_AccVou.Item(0).Item("PurRet_Date")).Date < New Date(2017, 7, 1) Then
                        If DV_AccVou.Item(I).Item("PurRet_Type") = 2 Then Acc_Table_ID = Acc_Table_ID & " CST"
                    Else
                        If DV_AccVou.Item(I).Item("PurRet_Type") = 2 Then Acc_Table_ID = Acc_Table_ID & " IGST"
                    End If


                    ' For example, type 2 at 12% after the cutoff gives "Purchase IGST - 12%", and
                    ' any other type at 0% gives "Purchase non tax".
                    If Val(DV_AccVou.Item(I).Item("PurRet_Vat_Perc") & "") = 0 Then
                        Acc_Table_ID = Acc_Table_ID & " non tax"
                    Else
                        Acc_Table_ID = Acc_Table_ID & " - " & Val(DV_AccVou.Item(I).Item("PurRet_Vat_Perc") & "") & "%"
                    End If

                    ' The name must match an existing ledger exactly, so any change to the
                    ' composed text changes which ledger Get_Ledger_Code resolves.
                    Pur_Acc_Code = Get_Ledger_Code(Acc_Table_ID, "-14")

                    ' The first row's purchase ledger becomes the minus-side opposite ledger
                    ' passed to the voucher.
                    If I = 0 Then Pur_OppLed = Pur_Acc_Code

                    Vou_CST_RoundOff_Amt = 0
                    Vou_SubSGST_Amt = 0
                    Vou_SubCGST_Amt = 0

                    ' By default the line posts its basic amount unchanged. This holds before the
                    ' cutoff and for type 2 rows, where no rounding adjustment applies.
                    Vou_SubSum_Amt = Val(DV_AccVou.Item(I).Item("PurRet_Basic_Amt") & "")

                    ' On or after the cutoff, for non-type-2 rows, the purchase amount absorbs the
                    ' rounding of SGST and CGST, whose entries are posted rounded in the second
                    ' pass. Example: basic 100 with SGST and CGST of 4.56 each, and roundedoff
                    ' returning R for each. The line then posts 100 - 2(R - 4.56) and the tax
                    ' entries post R twice, so together they still total 109.12.
                    If CDate(DV_AccVou.Item(0).Item("PurRet_Date")).Date >= New Date(2017, 7, 1) And DV_AccVou.Item(I).Item("PurRet_Type") <> 2 Then
                        Vou_SubSGST_Amt = Val(DV_AccVou.Item(I).Item("PurRet_SGST_Amt") & "")
                        Vou_SubCGST_Amt = Val(DV_AccVou.Item(I).Item("PurRet_CGST_Amt") & "")

                        Vou_CST_RoundOff_Amt = Val(roundedoff(1, Vou_SubSGST_Amt, 3)) - Val(Vou_SubSGST_Amt)
                        Vou_CST_RoundOff_Amt = Vou_CST_RoundOff_Amt + Val(roundedoff(1, Vou_SubCGST_Amt, 3)) - Val(Vou_SubCGST_Amt)

                        Vou_SubSum_Amt = Vou_SubSum_Amt - Val(Vou_CST_RoundOff_Amt)
                    End If


                    ' Each append adds a separator only after the first item and always writes one
                    ' code and one amount together. This keeps the nth code paired with the nth
                    ' amount, which the posting relies on.
                    If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                    If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                    Vou_Str = Vou_Str & Pur_Acc_Code
                    Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & Vou_SubSum_Amt
                Next

                ' Second pass: tax entries, only for rows with a positive rate, placed after all
                ' purchase entries.
                For vOu_Dr_Cr = 0 To DV_AccVou.Count - 1

                    If Val(DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Vat_Perc") & "") > 0 Then

                        ' Before the cutoff, one VAT or CST ledger per row is named with the full
                        ' rate and receives PurRet_Vat_Amt as stored.
                        If CDate(DV_AccVou.Item(0).Item("PurRet_Date")).Date < New Date(2017, 7, 1) Then

                            Acc_Table_ID = "VAT"
                            If DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Type") = 2 Then Acc_Table_ID = "CST"
                            Acc_Table_ID = Acc_Table_ID & " - " & Val(DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Vat_Perc") & "") & "%"

                            Pur_Acc_Code = Get_Ledger_Code(Acc_Table_ID, "-30")

                            If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                            If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                            Vou_Str = Vou_Str & Pur_Acc_Code
                            Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & Val(DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Vat_Amt") & "")
                        Else
                            ' On or after the cutoff, type 2 rows get one IGST entry at the full
                            ' rate carrying PurRet_Vat_Amt. Other rows get SGST and CGST entries,
                            ' each named at half the rate, for example 18% gives "SGST - 9%" and
                            ' "CGST - 9%".
                            Acc_Table_ID = "SGST"
                            If DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Type") = 2 Then Acc_Table_ID = "IGST"

                            If DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Type") = 2 Then
                                Acc_Table_ID = Acc_Table_ID & " - " & Val(DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Vat_Perc") & "") & "%"
                            Else
                                Acc_Table_ID = Acc_Table_ID & " - " & Val(DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Vat_Perc") & "") / 2 & "%"
                            End If

                            Pur_Acc_Code = Get_Ledger_Code(Acc_Table_ID, "-30")

                            If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                            If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                            Vou_Str = Vou_Str & Pur_Acc_Code
                            If DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Type") = 2 Then
                                Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & Val(DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Vat_Amt") & "")
                            Else
                                ' The rounding uses the same roundedoff call as the first pass, so
                                ' the compensation there and this amount stay consistent.
                                Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & Val(roundedoff(1, Val(DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_SGST_Amt") & ""), 3))
                            End If

                            If DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Type") = 2 Then
                                'Don't add CGST
                            Else
                                Acc_Table_ID = "CGST"
                                Acc_Table_ID = Acc_Table_ID & " - " & Val(DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_Vat_Perc") & "") / 2 & "%"

                                Pur_Acc_Code = Get_Ledger_Code(Acc_Table_ID, "-30")

                                If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                                If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                                Vou_Str = Vou_Str & Pur_Acc_Code
                                Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & Val(roundedoff(1, Val(DV_AccVou.Item(vOu_Dr_Cr).Item("PurRet_CGST_Amt") & ""), 3))
                            End If
                        End If
                    End If
                Next

                '================ Insert Freight Rs.==========================
                Vou_SubAmount = Val(DV_AccVou.Table.Compute("sum(PurRet_Freight_Amt)", "") & "")
                ' Compute sums the column over the whole table, which equals the view since the
                ' view has no filter. A column that is all null gives DBNull, which becomes 0, and
                ' a zero total adds no entry. Freight, cess, additional cess and TCS are added as
                ' positive amounts.
                If Val(Vou_SubAmount) <> 0 Then
                    Pur_Acc_Code = Get_Ledger_Code("Freight Amount", "-8")
                    If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                    If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                    Vou_Str = Vou_Str & Pur_Acc_Code
                    Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & Val(Vou_SubAmount)
                End If
                '================ Insert Cess Rs.==========================
                Vou_SubAmount = Val(DV_AccVou.Table.Compute("sum(PurRet_Cess_Amt)", "") & "")
                If Val(Vou_SubAmount) <> 0 Then
                    Pur_Acc_Code = Get_Ledger_Code("Cess Amount", "-30")
                    If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                    If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                    Vou_Str = Vou_Str & Pur_Acc_Code
                    Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & Val(Vou_SubAmount)
                End If
                '================ Insert Additional Cess Rs.==========================
                Vou_SubAmount = Val(DV_AccVou.Table.Compute("sum(PurRet_AddlCess_Amt)", "") & "")
                If Val(Vou_SubAmount) <> 0 Then
                    Pur_Acc_Code = Get_Ledger_Code("Additional Cess Amount", "-30")
                    If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                    If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                    Vou_Str = Vou_Str & Pur_Acc_Code
                    Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & Val(Vou_SubAmount)
                End If
                '================ Insert TCS Rs.==========================
                Vou_SubAmount = Val(DV_AccVou.Table.Compute("sum(Purret_Tcs_Amt)", "") & "")
                If Val(Vou_SubAmount) <> 0 Then
                    Pur_Acc_Code = Get_Ledger_Code("Tcs Amount", "-30")
                    If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                    If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                    Vou_Str = Vou_Str & Pur_Acc_Code
                    Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & Val(Vou_SubAmount)
                End If

                'INSERTION ROUND OFF AMT
                If Val(DV_AccVou.Item(0).Item("PurRet_Round_Off_Amt") & "") <> 0 Then
                    ' Round off is a header value read from row 0 only and posted with its stored
                    ' sign.
                    Pur_Acc_Code = Get_Ledger_Code("Purchase RoundOff", "-9")
                    If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                    If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                    Vou_Str = Vou_Str & Pur_Acc_Code
                    Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & Val(DV_AccVou.Item(0).Item("PurRet_Round_Off_Amt") & "")
                End If


                'INSERTION OF DISCOUNT AMOUNT 
                Vou_SubAmount = Val(DV_AccVou.Table.Compute("sum(PurRet_Disc_Amt)", "") & "")
                ' Discounts are posted negated, opposite in sign to the purchase and tax entries.
                If Val(Vou_SubAmount) <> 0 Then
                    Pur_Acc_Code = Get_Ledger_Code("Discount Received", "-9")
                    If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                    If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                    Vou_Str = Vou_Str & Pur_Acc_Code
                    Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & (Val(Vou_SubAmount) * -1)
                End If

                'INSERTION OF MANUAL DISCOUNT AMOUNT 1
                Vou_SubAmount = Val(DV_AccVou.Item(0).Item("PurRet_Manual_Disc1_Amt") & "")
                ' Each manual discount is a header value taken from row 0 rather than summed
                ' across rows, and it is negated like the discount total.
                If Val(Vou_SubAmount) <> 0 Then
                    Pur_Acc_Code = Get_Ledger_Code("Manual Discount_1 Amount", "-9")
                    If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                    If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                    Vou_Str = Vou_Str & Pur_Acc_Code
                    Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & (Val(Vou_SubAmount) * -1)
                End If

                'INSERTION OF MANUAL DISCOUNT AMOUNT 2
                Vou_SubAmount = Val(DV_AccVou.Item(0).Item("PurRet_Manual_Disc2_Amt") & "")
                If Val(Vou_SubAmount) <> 0 Then
                    Pur_Acc_Code = Get_Ledger_Code("Manual Discount_2 Amount", "-9")
                    If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                    If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                    Vou_Str = Vou_Str & Pur_Acc_Code
                    Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & (Val(Vou_SubAmount) * -1)
                End If

                'INSERTION OF MANUAL DISCOUNT AMOUNT 3
                Vou_SubAmount = Val(DV_AccVou.Item(0).Item("PurRet_Manual_Disc3_Amt") & "")
                If Val(Vou_SubAmount) <> 0 Then
                    Pur_Acc_Code = Get_Ledger_Code("Manual Discount_3 Amount", "-9")
                    If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                    If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","

                    Vou_Str = Vou_Str & Pur_Acc_Code
                    Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & (Val(Vou_SubAmount) * -1)
                End If

                ' The closing entry is the party or fixed ledger chosen as at the start, carrying
                ' PurRet_Net_Amt negated against the amounts listed before it.
                If Val(DV_AccVou.Item(0).Item("Out_Paym_Type") & "") = 3 Then
                    Pur_Acc_Code = 10000001
                Else
                    Pur_Acc_Code = Val(DV_AccVou.Item(0).Item("PurRet_dist_code") & "")
                End If

                If Vou_Str <> "" Then Vou_Str = Vou_Str & ","
                If Vouchar_Led_Amount_Str <> "" Then Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & ","
                Vou_Str = Vou_Str & Pur_Acc_Code
                ' After this append both lists are complete. Adding an entry after this point
                ' would move the party entry off the end.
                Vouchar_Led_Amount_Str = Vouchar_Led_Amount_Str & (Val(DV_AccVou.Item(0).Item("PurRet_Net_Amt") & "") * -1)


                ' The voucher's date, types, company, location, user and counter all come from row
                ' 0.
                Vou_Date = DV_AccVou.Item(0).Item("PurRet_Date")
                Vou_tran_Type = Val(DV_AccVou.Item(0).Item("Out_Tran_Type") & "")
                Vou_Book_Type = Val(DV_AccVou.Item(0).Item("PurRet_Book_Type") & "")
                Vou_comp_code = Val(DV_AccVou.Item(0).Item("PurRet_Comp") & "")
                Vou_Loca_Code = Val(DV_AccVou.Item(0).Item("PurRet_Loca") & "")
                Vou_User_ID = DV_AccVou.Item(0).Item("User_Id") & ""
                Vou_Ctr_Code = DV_AccVou.Item(0).Item("Ctr_Code") & ""


                If Vou_ChequeDate = "" Then Vou_ChequeDate = "1900-01-01"

                Vou_ChequeNumber = ""

                With Voucher_Tran

                    .Voucher_No = Vou_no
                    .Voucher_Date = Vou_Date
                    .Voucher_Tran_Type = Vou_tran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Vou_RefNo
                    .Voucher_Ledger_Code_List = Vou_Str
                    .Voucher_Amt_List = Vouchar_Led_Amount_Str
                    ' Plus side is the party ledger and minus side is the first purchase ledger,
                    ' both fixed before the lists were built.
                    .Voucher_Opp_Ledger_Code_Plus = Val(Create_OppLed)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Pur_OppLed)
                    .Voucher_DefEntry_Status = -1
                    .Voucher_Remarks = ""

                    ' Trimmed remarks from row 0 are copied only when they are not blank.
                    If Trim(DV_AccVou.Item(0).Item("PurRet_Remarks") & "") <> "" Then
                        If .Voucher_Remarks <> "" Then .Voucher_Remarks = .Voucher_Remarks + Chr(10)
                        .Voucher_Remarks = .Voucher_Remarks + Trim(DV_AccVou.Item(0).Item("PurRet_Remarks") & "")
                    End If

                    If Vou_ChequeNumber <> "" Then
                        .Voucher_ChequeDate = Vou_ChequeDate
                        .Voucher_ChequeNumber = Vou_ChequeNumber
                    Else
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                    End If

                    .Voucher_Comp_Code = Vou_comp_code
                    .Voucher_Loca_Code = Vou_Loca_Code
                    .Voucher_User_ID = Vou_User_ID
                    .Voucher_Ctr_Code = Vou_Ctr_Code

                    ' A non-empty result ends the method here. The head update and Set_RefNum are
                    ' then skipped, while the Finally block still runs.
                    Str_Val = .Post_AccVoucher(Con)

                    If Str_Val <> "" Then
                        Return Str_Val
                    End If

                End With

                'Update Vouch No in Purchase Return Head Table and Assign used RefNo

                Sql_FullQuery = "Update Tran_PurcRet_Head set PurRet_AccVouc_No = " & Vou_no & " where PurRet_No = " & Prop_Acc_Tran_No

                ' Links the posted voucher number to the purchase return head row identified by
                ' the transaction number.
                Con.Execute(Sql_FullQuery)

                ' Reached only after both the post and the head update have succeeded, so a
                ' failure earlier leaves the reference counter untouched.
                Set_RefNum("Voucher Transaction", Vou_no)

            End If

            Return Str_Val

        Catch ex As Exception
            ' The exception is caught rather than rethrown, so callers see its message as text in
            ' the same form as a posting message.
            Return ex.Message
        Finally
            ' Runs on every exit, including the early return after a failed post, so the view is
            ' disposed and the shared table removed each time.
            DV_AccVou.Dispose()
            Con.Remove_DataTable("Acc_PurchaseRet", False)
        End Try
    End Function
#End Region

End Class
