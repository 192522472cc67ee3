' Builds and posts the accounting voucher for a purchase return. It loads the return's rows
' through a stored procedure keyed by Prop_Acc_Tran_No and turns them into two parallel
' comma-separated lists of ledger codes and signed amounts. Those lists go, with header fields, to
' Voucher_Tran.Post_AccVoucher. The entries come in a fixed order: per-row purchase ledgers, then
' tax ledgers, then totals for freight, cess, additional cess and TCS, then round-off and
' discounts, and finally the party ledger with the negated net amount. After a successful post,
' the return head is stamped with the new voucher number and the voucher reference counter is
' stored.
Partial Public Class Cls_Accounts

    ''' <summary>
    ''' Reports failure as text rather than throwing. It returns an empty string on success or when
    ''' no rows are found, the Post_AccVoucher error when posting fails, and the exception message
    ''' otherwise.
    ''' </summary>
    Private Function Process_Purchase_Return()
        Dim Voc_Err As String = String.Empty
        Dim Voucher_No As Long, Voucher_System_Ref_No As Long
        Dim Fetch_DvReturn As New DataView
        Dim Voucher_Ledger_Code_List As String, Voucher_Amt_List As String
        Dim Temp_Voucher_Opp_Ledger_Code_Minus As Long
        Try

            Sql_FullQuery = "sp_acc_purchaseRet"
            ' Clears any copy of the table left from an earlier call before refilling it.
            Con.Remove_DataTable("Acc_PurchaseRet", False)
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_PurchaseRet", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)

            Fetch_DvReturn = New DataView(Con_DataSet.Tables("Acc_PurchaseRet"), "", "", DataViewRowState.CurrentRows)
            ' With no rows, nothing is posted and the empty Voc_Err is returned.
            If Fetch_DvReturn.Count > 0 Then

                ' The next voucher number is taken here, but Set_RefNum only runs after both the
                ' post and the head update, so a failed post leaves the stored counter as it was.
                Voucher_No = Get_RefNum("Voucher Transaction", True)
                ' Appending "" turns a DBNull cell into an empty string, so Val yields 0 instead
                ' of throwing. Every field read below uses the same pattern.
                Voucher_System_Ref_No = Val(Fetch_DvReturn(0)("PurRet_Ref_No") & "")
                Dim Distributor_Code As Long, Voucher_Chequedt As String, Voucher_chequeno As String
                Dim Voucher_Date As Date
                Dim Voucher_Tran_Type As Integer, Voucher_Book_No As Integer
                Dim Voucher_Comp_Code As Integer, Voucher_Loca_Code As Integer, Voucher_User_ID As String, Voucher_Ctr_Code As String
                Dim Temp_Diff_Cal_Cgst_Sgst As Double
                Dim Temp_Freight As Long
                Dim Temp_Ledger_Code As Long
                Dim Vat_Type As String
                Dim Temp_Basic_Amt As Double
                Dim Temp_SGST_Amt As Double
                Dim Temp_CGST_Amt As Double
                Dim Temp_Amt As Double

                Voucher_Ledger_Code_List = ""
                Voucher_Amt_List = ""
                ' When Out_Paym_Type is 3, the party ledger is the fixed code 10000001; otherwise
                ' it is the distributor. The closing party entry repeats the same choice.
                If Val(Fetch_DvReturn(0)("Out_Paym_Type") & "") = 3 Then
                    Distributor_Code = 10000001
                Else
                    Distributor_Code = Val(Fetch_DvReturn(0)("PurRet_dist_code") & "")
                End If
                ' Temp_Freight carries this party code into Voucher_Opp_Ledger_Code_Plus.
                Temp_Freight = Distributor_Code

                ' First pass: one purchase-ledger entry per row, named from the row type and tax
                ' percent. Row 0's date alone decides the naming for every row. For example, after
                ' the cutoff date, type 2 at 12% gives "Purchase IGST - 12%" and type 1 at 0%
                ' gives "Purchase non tax"; before the cutoff, type 1 at 5% gives "Purchase - 5%".
                For i As Integer = 0 To Fetch_DvReturn.Count - 1
                    Vat_Type = "Purchase"
                    If CDate(Fetch_DvReturn(0)("PurRet_Date")).Date < New Date(2017, 7, 1) Then
                        If Fetch_DvReturn(i)("PurRet_Type") = 2 Then
                            Vat_Type = Vat_Type & " CST"
                        End If
                    Else
                        If Fetch_DvReturn(i)("PurRet_Type") = 2 Then
                            Vat_Type = Vat_Type & " IGST"
                        End If
                    End If
                    If Val(Fetch_DvReturn(i)("PurRet_Vat_Perc") & "") = 0 Then
                        Vat_Type = Vat_Type & " non tax"
                    Else
                        Vat_Type = Vat_Type & " - " & Val(Fetch_DvReturn(i)("PurRet_Vat_Perc") & "") & "%"
                    End If
                    ' Rows that build the same name produce separate repeated entries with the
                    ' same code, not a merged amount.
                    Temp_Ledger_Code = Get_Ledger_Code(Vat_Type, "-14")

                    ' The first row's purchase ledger becomes Voucher_Opp_Ledger_Code_Minus.
                    If i = 0 Then
                        Temp_Voucher_Opp_Ledger_Code_Minus = Temp_Ledger_Code
                    End If
                    Temp_Diff_Cal_Cgst_Sgst = 0
                    Temp_SGST_Amt = 0
                    Temp_CGST_Amt = 0
                    Temp_Basic_Amt = Val(Fetch_DvReturn(i)("PurRet_Basic_Amt") & "")
                    ' For rows after the cutoff that are not type 2, the second pass posts SGST
                    ' and CGST at their roundedoff values. The rounding difference is therefore
                    ' taken off the basic amount so the row's total is unchanged. For example, if
                    ' rounding raises SGST by 0.01 and CGST by 0.01, the basic amount drops by
                    ' 0.02.
                    If CDate(Fetch_DvReturn(0)("PurRet_Date")).Date >= New Date(2017, 7, 1) And Fetch_DvReturn(i)("PurRet_Type") <> 2 Then
                        Temp_SGST_Amt = Val(Fetch_DvReturn(i)("PurRet_SGST_Amt") & "")
                        Temp_CGST_Amt = Val(Fetch_DvReturn(i)("PurRet_CGST_Amt") & "")
                        Temp_Diff_Cal_Cgst_Sgst = Val(roundedoff(1, Temp_SGST_Amt, 3)) - Val(Temp_SGST_Amt)
                        Temp_Diff_Cal_Cgst_Sgst = Temp_Diff_Cal_Cgst_Sgst + Val(roundedoff(1, Temp_CGST_Amt, 3)) - Val(Temp_CGST_Amt)
                        Temp_Basic_Amt = Temp_Basic_Amt - Val(Temp_Diff_Cal_Cgst_Sgst)
                    End If
                    ' Each list gets a comma only when it is already non-empty, so the two lists
                    ' stay index-aligned and the nth code pairs with the nth amount. Every append
                    ' below follows this rule.
                    If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                    If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                    Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                    Voucher_Amt_List = Voucher_Amt_List & Temp_Basic_Amt
                Next

                ' Second pass: tax entries, only for rows with a nonzero percent. Before the
                ' cutoff, a single VAT or CST ledger takes PurRet_Vat_Amt. After it, type 2 rows
                ' get one IGST entry at the full percent and full tax amount. Other rows split
                ' into SGST and CGST at half the percent each, so 18% gives "SGST - 9%" and "CGST
                ' - 9%".
                For i As Integer = 0 To Fetch_DvReturn.Count - 1
                    If Val(Fetch_DvReturn(i)("PurRet_Vat_Perc") & "") > 0 Then
                        If CDate(Fetch_DvReturn(0)("PurRet_Date")).Date < New Date(2017, 7, 1) Then
                            Vat_Type = "VAT"

                            If Fetch_DvReturn(i)("PurRet_Type") = 2 Then
                                Vat_Type = "CST"
                            End If
                            Vat_Type = Vat_Type & " - " & Val(Fetch_DvReturn(i)("PurRet_Vat_Perc") & "") & "%"
                            Temp_Ledger_Code = Get_Ledger_Code(Vat_Type, "-30")

                            If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                            If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                            Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                            Voucher_Amt_List = Voucher_Amt_List & Val(Fetch_DvReturn(i)("PurRet_Vat_Amt") & "")
                        Else
                            Vat_Type = "SGST"

                            If Fetch_DvReturn(i)("PurRet_Type") = 2 Then
                                Vat_Type = "IGST"
                            End If
                            If Fetch_DvReturn(i)("PurRet_Type") = 2 Then
                                Vat_Type = Vat_Type & " - " & Val(Fetch_DvReturn(i)("PurRet_Vat_Perc") & "") & "%"
                            Else
                                Vat_Type = Vat_Type & " - " & Val(Fetch_DvReturn(i)("PurRet_Vat_Perc") & "") / 2 & "%"
                            End If
                            Temp_Ledger_Code = Get_Ledger_Code(Vat_Type, "-30")


                            If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                            If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                            Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                            If Fetch_DvReturn(i)("PurRet_Type") = 2 Then
                                Voucher_Amt_List = Voucher_Amt_List & Val(Fetch_DvReturn(i)("PurRet_Vat_Amt") & "")
                            Else
                                ' The SGST amount is rounded the same way as in the first-pass
                                ' adjustment of the basic amount, so the two agree.
                                Voucher_Amt_List = Voucher_Amt_List & Val(roundedoff(1, Val(Fetch_DvReturn(i)("PurRet_SGST_Amt") & ""), 3))
                            End If

                            If Fetch_DvReturn(i)("PurRet_Type") = 2 Then
                            Else
                                Vat_Type = "CGST"
                                Vat_Type = Vat_Type & " - " & Val(Fetch_DvReturn(i)("PurRet_Vat_Perc") & "") / 2 & "%"
                                Temp_Ledger_Code = Get_Ledger_Code(Vat_Type, "-30")

                                If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                                If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                                Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                                Voucher_Amt_List = Voucher_Amt_List & Val(roundedoff(1, Val(Fetch_DvReturn(i)("PurRet_CGST_Amt") & ""), 3))

                            End If
                        End If
                    End If
                Next

                ' Freight, cess, additional cess and TCS are each summed over all rows of the
                ' table. Each becomes a single entry, added only when its total is nonzero.
                Temp_Amt = Val(Fetch_DvReturn.Table.Compute("sum(PurRet_Freight_Amt)", "") & "")
                If Val(Temp_Amt) <> 0 Then
                    Temp_Ledger_Code = Get_Ledger_Code("Freight Amount", "-8")
                    If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                    If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                    Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                    Voucher_Amt_List = Voucher_Amt_List & Val(Temp_Amt)
                End If

                Temp_Amt = Val(Fetch_DvReturn.Table.Compute("sum(PurRet_Cess_Amt)", "") & "")
                If Val(Temp_Amt) <> 0 Then
                    Temp_Ledger_Code = Get_Ledger_Code("Cess Amount", "-30")
                    If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                    If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                    Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                    Voucher_Amt_List = Voucher_Amt_List & Val(Temp_Amt)
                End If

                Temp_Amt = Val(Fetch_DvReturn.Table.Compute("sum(PurRet_AddlCess_Amt)", "") & "")
                If Val(Temp_Amt) <> 0 Then
                    Temp_Ledger_Code = Get_Ledger_Code("Additional Cess Amount", "-30")
                    If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                    If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                    Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                    Voucher_Amt_List = Voucher_Amt_List & Val(Temp_Amt)
                End If

                Temp_Amt = Val(Fetch_DvReturn.Table.Compute("sum(Purret_Tcs_Amt)", "") & "")
                If Val(Temp_Amt) <> 0 Then
                    Temp_Ledger_Code = Get_Ledger_Code("Tcs Amount", "-30")
                    If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                    If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                    Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                    Voucher_Amt_List = Voucher_Amt_List & Val(Temp_Amt)
                End If

                ' Round-off and the three manual discounts are read from row 0 only, unlike the
                ' summed columns above.
                If Val(Fetch_DvReturn(0)("PurRet_Round_Off_Amt") & "") <> 0 Then
                    Temp_Ledger_Code = Get_Ledger_Code("Purchase RoundOff", "-9")
                    If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                    If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                    Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                    Voucher_Amt_List = Voucher_Amt_List & Val(Fetch_DvReturn(0)("PurRet_Round_Off_Amt") & "")
                End If

                ' Discounts are negated, which puts them on the same sign as the party entry
                ' rather than with the purchase and tax entries.
                Temp_Amt = Val(Fetch_DvReturn.Table.Compute("sum(PurRet_Disc_Amt)", "") & "")
                If Val(Temp_Amt) <> 0 Then
                    Temp_Ledger_Code = Get_Ledger_Code("Discount Received", "-9")
                    If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                    If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                    Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                    Voucher_Amt_List = Voucher_Amt_List & Val(Temp_Amt) * -1
                End If

                Temp_Amt = Val(Fetch_DvReturn(0)("PurRet_Manual_Disc1_Amt") & "")
                If Val(Temp_Amt) <> 0 Then
                    Temp_Ledger_Code = Get_Ledger_Code("Manual Discount_1 Amount", "-9")
                    If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                    If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                    Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                    Voucher_Amt_List = Voucher_Amt_List & Val(Temp_Amt) * -1
                End If

                Temp_Amt = Val(Fetch_DvReturn(0)("PurRet_Manual_Disc2_Amt") & "")
                If Val(Temp_Amt) <> 0 Then
                    Temp_Ledger_Code = Get_Ledger_Code("Manual Discount_2 Amount", "-9")
                    If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                    If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                    Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                    Voucher_Amt_List = Voucher_Amt_List & Val(Temp_Amt) * -1
                End If

                Temp_Amt = Val(Fetch_DvReturn(0)("PurRet_Manual_Disc3_Amt") & "")
                If Val(Temp_Amt) <> 0 Then
                    Temp_Ledger_Code = Get_Ledger_Code("Manual Discount_3 Amount", "-9")
                    If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                    If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                    Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                    Voucher_Amt_List = Voucher_Amt_List & Val(Temp_Amt) * -1
                End If

                ' The party entry always goes last, carrying the net amount negated against the
                ' positive entries above.
                If Val(Fetch_DvReturn(0)("Out_Paym_Type") & "") = 3 Then
                    Temp_Ledger_Code = 10000001
                Else
                    Temp_Ledger_Code = Val(Fetch_DvReturn(0)("PurRet_dist_code") & "")
                End If

                If Voucher_Ledger_Code_List <> "" Then Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & ","
                If Voucher_Amt_List <> "" Then Voucher_Amt_List = Voucher_Amt_List & ","

                Voucher_Ledger_Code_List = Voucher_Ledger_Code_List & Temp_Ledger_Code
                Voucher_Amt_List = Voucher_Amt_List & Val(Fetch_DvReturn(0)("PurRet_Net_Amt") & "") * -1

                ' Date, type, book, company, location, user and counter all come from row 0.
                Voucher_Date = Fetch_DvReturn(0)("PurRet_Date")
                Voucher_Tran_Type = Val(Fetch_DvReturn(0)("Out_Tran_Type") & "")
                Voucher_Book_No = Val(Fetch_DvReturn(0)("PurRet_Book_Type") & "")
                Voucher_Comp_Code = Val(Fetch_DvReturn(0)("PurRet_Comp") & "")
                Voucher_Loca_Code = Val(Fetch_DvReturn(0)("PurRet_Loca") & "")
                Voucher_User_ID = Fetch_DvReturn(0)("User_Id") & ""
                Voucher_Ctr_Code = Fetch_DvReturn(0)("Ctr_Code") & ""


                If Voucher_Chequedt = "" Then Voucher_Chequedt = "1900-01-01"
                Voucher_chequeno = ""

                With Voucher_Tran
                    .Voucher_No = Voucher_No
                    .Voucher_Date = Voucher_Date
                    .Voucher_Tran_Type = Voucher_Tran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Voucher_System_Ref_No
                    .Voucher_Ledger_Code_List = Voucher_Ledger_Code_List
                    .Voucher_Amt_List = Voucher_Amt_List
                    .Voucher_Opp_Ledger_Code_Plus = Val(Temp_Freight)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Temp_Voucher_Opp_Ledger_Code_Minus)
                    .Voucher_DefEntry_Status = -1
                    .Voucher_Remarks = ""
                    ' Remarks are trimmed, and a blank remark leaves Voucher_Remarks empty.
                    If Trim(Fetch_DvReturn(0)("PurRet_Remarks") & "") <> "" Then
                        If .Voucher_Remarks <> "" Then .Voucher_Remarks += vbLf
                        .Voucher_Remarks += Trim(Fetch_DvReturn(0)("PurRet_Remarks") & "")
                    End If
                    If Voucher_chequeno <> "" Then
                        .Voucher_ChequeDate = CDate(Voucher_Chequedt)
                        .Voucher_ChequeNumber = Voucher_chequeno
                    Else
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = Voucher_Comp_Code
                    .Voucher_Loca_Code = Voucher_Loca_Code
                    .Voucher_User_ID = Voucher_User_ID
                    .Voucher_Ctr_Code = Voucher_Ctr_Code
                    ' A non-empty result returns at once and skips the head update and the counter
                    ' store. Finally still disposes the view and removes the table.
                    Voc_Err = .Post_AccVoucher(Con)
                    If Voc_Err <> "" Then Return Voc_Err
                End With
                ' Records the posted voucher number on the return head.
                Sql_FullQuery = "Update Tran_PurcRet_Head set PurRet_AccVouc_No = " & Voucher_No & _
                                " where PurRet_No = " & Prop_Acc_Tran_No
                Con.Execute(Sql_FullQuery)
                ' Stores the voucher number used, reached only after the post and the update both
                ' completed without an exception.
                Set_RefNum("Voucher Transaction", Voucher_No)
            End If
            Return Voc_Err
        Catch Ex As Exception
            ' Any exception becomes the returned message, so callers see failures only through the
            ' string.
            Return Ex.Message
        Finally
            ' Runs on every path, including the early return after a posting error.
            Fetch_DvReturn.Dispose()
            Con.Remove_DataTable("Acc_PurchaseRet", False)
        End Try
    End Function

End Class
