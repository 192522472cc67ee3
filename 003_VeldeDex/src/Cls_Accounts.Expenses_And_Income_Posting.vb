' Turns one transaction number (Prop_Acc_Tran_No) into posted accounting vouchers for expense,
' outstanding-expense and income entries. Each method runs a stored procedure into a named table
' of the shared Con_DataSet, takes header values from the first row and builds comma-separated
' ledger-code and amount lists. It fills the shared Voucher_Tran object, posts it with
' Post_AccVoucher(Con) and writes the voucher number back to Tran_Voucher. A non-empty return
' string is an error message, and an empty string means success or no rows. The Finally block
' always disposes the view and drops its table from the dataset.
Partial Public Class Cls_Accounts
    'Prop Process Expenses'
    Private Function Process_Expenses()
        Dim Ldr_Tracking As New Cls_Tran_Tracking
        Dim Trans_List_Ledger_Code, Crt_Ledger_Code As Integer
        Dim Chq_Date, Chq_No As String, Voucher_Slno As Integer
        Dim Ledger_Gst_PercCst, Cgst_Amt, Sgst_Amt, Igst_Amt As Double
        Dim Expense_Amount As Double
        Dim Error_Str As String = String.Empty
        Dim Voucher_no_Expense, Voucher_Ref_No_Expense As Long
        Dim DV_Expense As New DataView
        Try

            Sql_FullQuery = "sp_acc_expenses"

            ' Dropping any leftover table first means the view below holds only this transaction's
            ' rows and not rows from an earlier call.
            Con.Remove_DataTable("Acc_Expenses", False)
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Expenses", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)
            DV_Expense = New DataView(Con_DataSet.Tables("Acc_Expenses"), "", "", DataViewRowState.CurrentRows)
            If DV_Expense.Count > 0 Then


                Dim Cashledger_Code, Chqledger_Code As Long
                Dim Voucher_Date As DateTime
                Dim Tran_Type, BookType, Entrycomp, Entryloca As Integer
                Dim Useid, Countercode As String

                ' All header values come from row 0; only bill_paym_ledger and Bill_Paym_Amount
                ' are read per row in the loop below.
                Cashledger_Code = Val(DV_Expense.Item(0).Item("Vouch_ledger_code") & "")
                Chqledger_Code = Val(DV_Expense.Item(0).Item("bill_paym_ledger") & "")
                Voucher_Date = DV_Expense.Item(0).Item("Vouch_Date")
                Tran_Type = Val(DV_Expense.Item(0).Item("Vouch_Tran_Type") & "")
                BookType = Val(DV_Expense.Item(0).Item("Vouch_Book_Type") & "")

                Entrycomp = Val(DV_Expense.Item(0).Item("Vouch_Comp") & "")
                Entryloca = Val(DV_Expense.Item(0).Item("Vouch_Loca") & "")
                Useid = DV_Expense.Item(0).Item("User_Id") & ""
                Countercode = DV_Expense.Item(0).Item("Ctr_Code") & ""
                Chq_Date = DV_Expense.Item(0).Item("Bill_Paym_Ref_Date")
                ' An empty reference date becomes the 1900-01-01 placeholder, which later decides
                ' whether the cheque-book update runs.
                If Chq_Date = "" Then Chq_Date = "1900-01-01"
                Chq_No = DV_Expense.Item(0).Item("Bill_Paym_Ref_Number") & ""
                Voucher_Slno = 1
                Ledger_Gst_PercCst = Val(DV_Expense.Item(0).Item("Ledger_Gst_Perc"))
                ' The next voucher number is taken here but stored back with Set_RefNum only after
                ' a successful post, so a failed post leaves the counter unchanged.
                Voucher_no_Expense = Get_RefNum("Voucher Transaction", True)
                Voucher_Ref_No_Expense = Val(DV_Expense.Item(0).Item("Vouch_Ref_No") & "")

                Dim Ledger_Code_list As String = ""
                Dim Amt_List As String = ""

                ' Both lists start with the cash ledger and the negated voucher amount, so
                ' position 0 of each list describes the same entry.
                Ledger_Code_list = Val(Cashledger_Code)
                Amt_List = Val(DV_Expense.Item(0).Item("Vouch_Amt") & "") * -1

                ' The ledger list is never empty after seeding, so a comma is always added; with
                ' Vouch_Amt 500 and rows of 300 and 200 the lists become "cash,L1,L2" and
                ' "-500,300,200", which sum to zero.
                For j As Integer = 0 To DV_Expense.Count - 1
                    If Ledger_Code_list <> "" Then
                        Ledger_Code_list = Ledger_Code_list & ","
                    End If

                    If Amt_List <> "" Then
                        Amt_List = Amt_List & ","
                    End If
                    Ledger_Code_list = Ledger_Code_list & Val(DV_Expense.Item(j).Item("bill_paym_ledger") & "")
                    Amt_List = Amt_List & Val(DV_Expense.Item(j).Item("Bill_Paym_Amount") & "")
                Next


                With Voucher_Tran
                    .Voucher_No = Voucher_no_Expense
                    .Voucher_SNo = Voucher_Slno
                    .Voucher_Date = Voucher_Date
                    .Voucher_Tran_Type = Tran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Voucher_Ref_No_Expense
                    .Voucher_Ledger_Code_List = Ledger_Code_list
                    .Voucher_Amt_List = Amt_List
                    ' The cash ledger is the plus side and the row-0 payment ledger the minus
                    ' side; the income method reverses them.
                    .Voucher_Opp_Ledger_Code_Plus = Val(Cashledger_Code)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Chqledger_Code)
                    .Voucher_DefEntry_Status = True

                    .Voucher_Remarks = Till_Name & "/" & DV_Expense.Item(0).Item("Vouch_Remarks") & ""
                    If Chq_No <> "" Then
                        .Voucher_ChequeDate = Chq_Date
                        .Voucher_ChequeNumber = Chq_No
                    Else
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = Entrycomp
                    .Voucher_Loca_Code = Entryloca
                    .Voucher_User_ID = Useid
                    .Voucher_Ctr_Code = Countercode
                    ' A non-empty result is returned at once, before Tran_Voucher, the cheque book
                    ' or the reference counter are touched.
                    Error_Str = .Post_AccVoucher(Con)
                    If Error_Str <> "" Then
                        Return Error_Str
                    End If

                End With
                ' Links the source transaction to the accounting voucher number just posted.
                Sql_FullQuery = "Update Tran_Voucher set Vouch_AccVouc_No = " & Voucher_no_Expense & " where Vouch_No = " & Prop_Acc_Tran_No
                Call Con.Execute(Sql_FullQuery)

                ' Runs only when a reference date was present; the placeholder date skips it.
                If Chq_Date <> "1900-01-01" Then
                    ' Single quotes are doubled so the date and cheque number stay inside their
                    ' SQL string literals; only rows with Chq_Book_No > 0 for that ledger and
                    ' number are set to status 1.
                    Sql_FullQuery = "Update Tran_ChqBook_Dtl set Chq_Vouch_No = " & Voucher_no_Expense & ", Chq_Date = '" & Replace(Chq_Date, "'", "''") & "', Chq_Status = " & 1 & " where Chq_Ledger = " & Chqledger_Code & " and Chq_No = '" & Replace(Chq_No, "'", "''") & "' and Chq_Book_No > 0"
                    Call Con.Execute(Sql_FullQuery)
                End If
                Call Set_RefNum("Voucher Transaction", Voucher_no_Expense)

                ' The GST voucher is posted only for a positive rate, and it always takes its own
                ' new voucher number.
                If Val(Ledger_Gst_PercCst) > 0 Then

                    Voucher_no_Expense = Get_RefNum("Voucher Transaction", True)
                    Voucher_Ref_No_Expense = Val(DV_Expense.Item(0).Item("Vouch_Ref_No") & "")

                    Ledger_Code_list = ""
                    Amt_List = ""

                    Ledger_Code_list = Val(Cashledger_Code)
                    ' Here the cash ledger gets the positive amount, the reverse of the first
                    ' voucher, and the following lines are debited against it.
                    Amt_List = Val(DV_Expense.Item(0).Item("Vouch_Amt") & "")

                    Sgst_Amt = Val(DV_Expense.Item(0).Item("Ledger_Sgst_Amt"))
                    Cgst_Amt = Val(DV_Expense.Item(0).Item("Ledger_Cgst_Amt"))
                    Igst_Amt = Val(DV_Expense.Item(0).Item("Ledger_Igst_Amt"))

                    'Insert Gst Perc expense Ledger Dr Voucher'
                    Crt_Ledger_Code = Get_Ledger_Code("Expenses - " & Ledger_Gst_PercCst & "%", "-5") ' Group by Expense'
                    ' Chqledger_Code now holds the rate-specific expense ledger, so it is the plus
                    ' side of the GST voucher.
                    Chqledger_Code = Crt_Ledger_Code

                    Ledger_Code_list = Ledger_Code_list & "," & Crt_Ledger_Code
                    ' Net expense is the voucher amount less all three taxes, negated: 1180 with
                    ' SGST 90 and CGST 90 gives (1180 - 180) * -1 = -1000.
                    Expense_Amount = ((Val(DV_Expense.Item(0).Item("Vouch_Amt") & "")) - (Sgst_Amt + Cgst_Amt + Igst_Amt)) * -1

                    Amt_List = Amt_List & "," & Expense_Amount

                    ' A positive IGST selects one IGST line; otherwise the rate is halved for SGST
                    ' and CGST ledgers, so 18% gives "SGST - 9%" and "CGST - 9%" and the list
                    ' "1180,-1000,-90,-90".
                    If Val(DV_Expense.Item(0).Item("Ledger_Igst_Amt")) > 0 Then
                        'Insert Igst Ledger Dr Voucher'
                        Crt_Ledger_Code = Get_Ledger_Code("IGST - " & Ledger_Gst_PercCst & "%", "-30") ' Group by Duties & Taxes'

                        Ledger_Code_list = Ledger_Code_list & "," & Crt_Ledger_Code
                        Amt_List = Amt_List & "," & Igst_Amt * -1
                    Else
                        'Insert Sgst Ledger Dr Voucher'
                        Crt_Ledger_Code = Get_Ledger_Code("SGST - " & (Ledger_Gst_PercCst / 2) & "%", "-30") ' Group by Duties & Taxes'

                        Ledger_Code_list = Ledger_Code_list & "," & Crt_Ledger_Code
                        Amt_List = Amt_List & "," & Sgst_Amt * -1

                        'Insert Cgst Ledger Dr Voucher'
                        Crt_Ledger_Code = Get_Ledger_Code("CGST - " & (Ledger_Gst_PercCst / 2) & "%", "-30") ' Group by Duties & Taxes'

                        Ledger_Code_list = Ledger_Code_list & "," & Crt_Ledger_Code
                        Amt_List = Amt_List & "," & Cgst_Amt * -1
                    End If

                    With Voucher_Tran
                        .Voucher_No = Voucher_no_Expense
                        .Voucher_SNo = Voucher_Slno
                        .Voucher_Date = Voucher_Date
                        .Voucher_Tran_Type = Tran_Type
                        .Voucher_Tran_No = Prop_Acc_Tran_No
                        .Voucher_RefNo = Voucher_Ref_No_Expense
                        .Voucher_Ledger_Code_List = Ledger_Code_list
                        .Voucher_Amt_List = Amt_List
                        ' The opposite ledgers are swapped relative to the first voucher: expense
                        ' ledger plus, cash ledger minus.
                        .Voucher_Opp_Ledger_Code_Plus = Val(Chqledger_Code)
                        .Voucher_Opp_Ledger_Code_Minus = Val(Cashledger_Code)
                        .Voucher_DefEntry_Status = True

                        ' Unlike the first voucher, these remarks carry no Till_Name prefix.
                        .Voucher_Remarks = DV_Expense.Item(0).Item("Vouch_Remarks") & ""

                        If Chq_No <> "" Then
                            .Voucher_ChequeDate = Chq_Date
                            .Voucher_ChequeNumber = Chq_No
                        Else
                            .Voucher_ChequeDate = "1900-01-01"
                            .Voucher_ChequeNumber = ""
                        End If
                        .Voucher_Comp_Code = Entrycomp
                        .Voucher_Loca_Code = Entryloca
                        .Voucher_User_ID = Useid
                        .Voucher_Ctr_Code = Countercode
                        ' A failure here returns its message after the first voucher, its
                        ' Tran_Voucher link and its reference number are already written.
                        Error_Str = .Post_AccVoucher(Con)
                        If Error_Str <> "" Then
                            Return Error_Str
                        End If
                        ' The counter is stored again with the second number, so each voucher
                        ' consumes one number.
                        Call Set_RefNum("Voucher Transaction", Voucher_no_Expense)
                    End With
                End If
            End If
            ' Empty when nothing failed, including when the procedure returned no rows and nothing
            ' was posted.
            Return Error_Str
        Catch ex As Exception
            ' Any exception, including a failed cast of a row value, becomes the returned message
            ' instead of propagating.
            Return ex.Message
        Finally
            ' Runs on every exit path, including the early error returns, so the table never stays
            ' in the shared dataset.
            Call DV_Expense.Dispose()
            Call Con.Remove_DataTable("Acc_Expenses", False)
        End Try
    End Function

    'Prop Process Expense Outstanding'
    Private Function Process_ExpensesWith_Outstanding()
        ' Posts one voucher that moves the amount from the row's ledger to a ledger named "Expense
        ' Purchase", using the voucher number already on the row instead of a new reference
        ' number.
        Dim Ldr_Tracking As New Cls_Tran_Tracking
        Dim Trans_List_Ledger_Code As Integer
        Dim Crt_Ledger_Code As String
        Dim Cbpl_List As Long
        Dim Chq_Date, Chq_No As String, Voucher_Slno As Integer
        Dim Ledger_Gst_PercCst, Cgst_Amt, Sgst_Amt, Igst_Amt, Amount_Percent As Double
        Dim Error_Str As String = String.Empty
        Dim DV_Expense As New DataView

        Dim Ovcr_tran_Ledger_list As Long
        Dim Ovcr_tran_type, OvcrBookType As Integer
        Dim Ovcr_Voucher_no, Ovcr_Voucher_Ref_No As Long
        Dim Ovcr_Voucher_Date As DateTime
        Dim Ovcr_Entrycomp, Ovcr_Entryloca As Integer
        Dim Ovcr_Useid, Ovcr_Countercode As String

        Try

            Sql_FullQuery = "Sp_Acc_Expenses_With_Out"

            Con.Remove_DataTable("Sp_Acc_Expenses_With_Out", False)
            ' The rows are loaded under the name "Acc_Expenses_Out", and that is the name the
            ' Finally block removes.
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Expenses_Out", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)
            DV_Expense = New DataView(Con_DataSet.Tables("Acc_Expenses_Out"), "", "", DataViewRowState.CurrentRows)
            If DV_Expense.Count > 0 Then

                ' Ledger, date, type, company, location, user and counter all come from row 0.
                Ovcr_tran_Ledger_list = Val(DV_Expense.Item(0).Item("ledger_code") & "")
                Ovcr_Voucher_Date = DV_Expense.Item(0).Item("Vouch_Date")
                Ovcr_tran_type = Val(DV_Expense.Item(0).Item("Out_Tran_Type") & "")
                OvcrBookType = Val(DV_Expense.Item(0).Item("Vouch_Book_Type") & "")

                Ovcr_Entrycomp = Val(DV_Expense.Item(0).Item("Vouch_Comp") & "")
                Ovcr_Entryloca = Val(DV_Expense.Item(0).Item("Vouch_Loca") & "")
                Ovcr_Useid = DV_Expense.Item(0).Item("Vouch_User_Id") & ""
                Ovcr_Countercode = DV_Expense.Item(0).Item("Vouch_Ctr_Code") & ""

                Voucher_Slno = 1

                'Insert outstanding ledger for expense liability'
                Crt_Ledger_Code = "Expense Purchase"
                ' Get_Ledger_Code is given the ledger name and a group code; the returned code is
                ' the minus side of this voucher.
                Cbpl_List = Get_Ledger_Code(Crt_Ledger_Code, -15) ' Group by Sundry'

                ' The voucher number comes from Vouch_No on the row, not from Get_RefNum.
                Ovcr_Voucher_no = Val(DV_Expense.Item(0).Item("Vouch_No") & "")
                Ovcr_Voucher_Ref_No = Val(DV_Expense.Item(0).Item("Vouch_Ref_No") & "")

                Dim Ledger_Code_list As String = ""
                Dim Amt_List As String = ""
                Ledger_Code_list = Val(Ovcr_tran_Ledger_list)
                Amt_List = Val(DV_Expense.Item(0).Item("Vouch_Amt") & "")

                ' Each pass appends the "Expense Purchase" ledger with row 0's Vouch_Amt negated;
                ' with one row of 500 the lists are "L,E" and "500,-500".
                For j As Integer = 0 To DV_Expense.Count - 1
                    If Ledger_Code_list <> "" Then
                        Ledger_Code_list = Ledger_Code_list & ","
                    End If

                    If Amt_List <> "" Then
                        Amt_List = Amt_List & ","
                    End If
                    Ledger_Code_list = Ledger_Code_list & Cbpl_List
                    Amt_List = Amt_List & Val(DV_Expense.Item(0).Item("Vouch_Amt") & "") * -1
                Next

                With Voucher_Tran
                    .Voucher_No = Ovcr_Voucher_no
                    .Voucher_SNo = Voucher_Slno
                    .Voucher_Date = Ovcr_Voucher_Date
                    .Voucher_Tran_Type = Ovcr_tran_type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Ovcr_Voucher_Ref_No
                    .Voucher_Ledger_Code_List = Ledger_Code_list
                    .Voucher_Amt_List = Amt_List
                    ' The row's ledger is the plus side and the "Expense Purchase" ledger the
                    ' minus side.
                    .Voucher_Opp_Ledger_Code_Plus = Val(Ovcr_tran_Ledger_list)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Cbpl_List)
                    .Voucher_DefEntry_Status = True

                    ' Remarks are prefixed with "Expense " and the till name to mark this voucher.
                    .Voucher_Remarks = "Expense " & Till_Name & "/" & DV_Expense.Item(0).Item("Vouch_Remarks") & ""
                    .Voucher_ChequeDate = "1900-01-01"
                    .Voucher_ChequeNumber = ""
                    .Voucher_Comp_Code = Ovcr_Entrycomp
                    .Voucher_Loca_Code = Ovcr_Entryloca
                    .Voucher_User_ID = Ovcr_Useid
                    .Voucher_Ctr_Code = Ovcr_Countercode
                    ' On failure the message is returned before Tran_Voucher or the reference
                    ' counter are updated.
                    Error_Str = .Post_AccVoucher(Con)
                    If Error_Str <> "" Then
                        Return Error_Str
                    End If

                End With
                ' Writes the row's voucher number back as the accounting voucher of this
                ' transaction.
                Sql_FullQuery = "Update Tran_Voucher set Vouch_AccVouc_No = " & Ovcr_Voucher_no & " where Vouch_No = " & Prop_Acc_Tran_No
                Call Con.Execute(Sql_FullQuery)

                ' The counter is set to the row's voucher number, not to a number taken from
                ' Get_RefNum.
                Call Set_RefNum("Voucher Transaction", Ovcr_Voucher_no)

            End If
            ' Empty on success or when the procedure returned no rows.
            Return Error_Str
        Catch ex As Exception
            Return ex.Message
        Finally
            ' Always disposes the view and drops "Acc_Expenses_Out" from the shared dataset, even
            ' after an early return or exception.
            Call DV_Expense.Dispose()
            Call Con.Remove_DataTable("Acc_Expenses_Out", False)
        End Try
    End Function

    'Prop Process Income'
    Private Function Process_Income()
        ' Posts a receipt voucher from the same procedure the expense method uses, with the signs
        ' reversed; it does no cheque-book update and no GST split.
        Dim Chq_Date, Chq_No As String, Voucher_Slno As Integer
        Dim Error_Str As String = String.Empty
        Dim Voucher_no_Income, Voucher_Ref_No_Income As Long
        Dim DV_Income As New DataView

        Try

            ' The expense procedure is reused; the rows are loaded under the separate table name
            ' "Acc_Income".
            Sql_FullQuery = "sp_acc_expenses"

            Con.Remove_DataTable("Acc_Income", False)
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Income", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)
            DV_Income = New DataView(Con_DataSet.Tables("Acc_Income"), "", "", DataViewRowState.CurrentRows)
            If DV_Income.Count > 0 Then

                Dim Cashledger_Code, Chqledger_Code As Long
                Dim Voucher_Date As DateTime
                Dim Tran_Type, BookType, Entrycomp, Entryloca As Integer
                Dim Useid, Countercode As String

                ' Header values come from row 0 only; the loop reads only the per-row ledger and
                ' amount.
                Cashledger_Code = Val(DV_Income.Item(0).Item("Vouch_ledger_code") & "")
                Chqledger_Code = Val(DV_Income.Item(0).Item("bill_paym_ledger") & "")
                Voucher_Date = DV_Income.Item(0).Item("Vouch_Date")
                Tran_Type = Val(DV_Income.Item(0).Item("Vouch_Tran_Type") & "")
                BookType = Val(DV_Income.Item(0).Item("Vouch_Book_Type") & "")

                Entrycomp = Val(DV_Income.Item(0).Item("Vouch_Comp") & "")
                Entryloca = Val(DV_Income.Item(0).Item("Vouch_Loca") & "")
                Useid = DV_Income.Item(0).Item("User_Id") & ""
                Countercode = DV_Income.Item(0).Item("Ctr_Code") & ""

                Chq_Date = DV_Income.Item(0).Item("Bill_Paym_Ref_Date")
                ' The placeholder date is only passed to the voucher when a cheque number exists;
                ' no cheque-book row is updated here.
                If Chq_Date = "" Then Chq_Date = "1900-01-01"
                Chq_No = DV_Income.Item(0).Item("Bill_Paym_Ref_Number") & ""
                Voucher_Slno = 1

                ' Taken before posting and stored back with Set_RefNum only after success.
                Voucher_no_Income = Get_RefNum("Voucher Transaction", True)
                Voucher_Ref_No_Income = Val(DV_Income.Item(0).Item("Vouch_Ref_No") & "")

                Dim Ledger_Code_list As String = ""
                Dim Amt_List As String = ""

                Ledger_Code_list = Val(Cashledger_Code)
                ' The cash ledger starts positive here, the opposite of the expense voucher.
                Amt_List = Val(DV_Income.Item(0).Item("Vouch_Amt") & "")

                For j As Integer = 0 To DV_Income.Count - 1
                    If Ledger_Code_list <> "" Then
                        Ledger_Code_list = Ledger_Code_list & ","
                    End If

                    If Amt_List <> "" Then
                        Amt_List = Amt_List & ","
                    End If
                    Ledger_Code_list = Ledger_Code_list & Val(DV_Income.Item(j).Item("bill_paym_ledger") & "")
                    ' Each row's amount is negated, so Vouch_Amt 500 with rows of 300 and 200
                    ' gives "500,-300,-200".
                    Amt_List = Amt_List & Val(DV_Income.Item(j).Item("Bill_Paym_Amount") & "") * -1
                Next

                With Voucher_Tran
                    .Voucher_No = Voucher_no_Income
                    .Voucher_SNo = Voucher_Slno
                    .Voucher_Date = Voucher_Date
                    .Voucher_Tran_Type = Tran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Voucher_Ref_No_Income
                    .Voucher_Ledger_Code_List = Ledger_Code_list
                    .Voucher_Amt_List = Amt_List
                    ' The row-0 receipt ledger is the plus side and the cash ledger the minus
                    ' side.
                    .Voucher_Opp_Ledger_Code_Plus = Val(Chqledger_Code)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Cashledger_Code)
                    ' Set with 1 where the expense methods use True.
                    .Voucher_DefEntry_Status = 1

                    .Voucher_Remarks = DV_Income.Item(0).Item("Vouch_Remarks") & ""

                    If Chq_No <> "" Then
                        .Voucher_ChequeDate = Chq_Date
                        .Voucher_ChequeNumber = Chq_No
                    Else
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = Entrycomp
                    .Voucher_Loca_Code = Entryloca
                    .Voucher_User_ID = Useid
                    .Voucher_Ctr_Code = Countercode
                    ' A non-empty result is returned before Tran_Voucher or the counter are
                    ' updated.
                    Error_Str = .Post_AccVoucher(Con)
                    If Error_Str <> "" Then
                        Return Error_Str
                    End If

                End With
                ' Links the source transaction to the income voucher number.
                Sql_FullQuery = "Update Tran_Voucher set Vouch_AccVouc_No = " & Voucher_no_Income & " where Vouch_No = " & Prop_Acc_Tran_No
                Call Con.Execute(Sql_FullQuery)

                ' Stores the used number so the next Get_RefNum call moves past it.
                Call Set_RefNum("Voucher Transaction", Voucher_no_Income)

            End If

            ' Empty when posting succeeded or when no rows came back.
            Return Error_Str
        Catch ex As Exception
            Return ex.Message
        Finally
            ' Always runs, so the "Acc_Income" table is removed from the shared dataset on every
            ' exit path.
            Call DV_Income.Dispose()
            Call Con.Remove_DataTable("Acc_Income", False)
        End Try
    End Function

End Class
