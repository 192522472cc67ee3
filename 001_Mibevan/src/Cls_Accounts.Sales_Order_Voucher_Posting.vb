' Posts the accounting vouchers for one sales order, reading the order's payment rows through a
' stored procedure keyed on Prop_Acc_Tran_No. Each payment row adds ledger and amount pairs to
' comma-separated lists that begin with the customer. The lists are posted as one voucher through
' the shared Voucher_Tran object. A second voucher then pairs the customer with the advance ledger
' for the same net total. Both vouchers take consecutive numbers, and the "Voucher Transaction"
' counter and the order head are updated only after both post. Errors come back as text, and an
' empty string means success or no rows.
Imports System.Data.SqlClient
Imports Newtonsoft.Json.Linq
Partial Public Class Cls_Accounts

    ''' <summary>
    ''' Shared voucher object that the sales order and cheque bounce postings fill field by field
    ''' before calling Post_AccVoucher.
    ''' </summary>
    Dim Voucher_Tran As Cls_Tran_AccVoucher


    ''' <summary>
    ''' Screen code of the transaction being posted. The voucher transaction type for it is looked
    ''' up in tran_ref_master.
    ''' </summary>
    Dim Prop_Acc_Tran_Type As ClsTransaction.Transaction

    ''' <summary>
    ''' Number of the transaction to post, set before a posting routine runs: the sales order number
    ''' here and the Out_No of the bounce outstanding in Process_cheque_Bounce.
    ''' </summary>
    Dim Prop_Acc_Tran_No As Long


    ''' <summary>
    ''' Returns the empty string when the procedure yields no rows, so nothing is posted, and
    ''' otherwise the error text of the first failing step.
    ''' </summary>
    Private Function Process_Sales_Order() As Object
        Dim Existing_VoucherNo As Long
        Dim LogInErr As String = String.Empty
        Dim VouDt As DataView = New DataView
        Dim Tot_Amt As Double
        Dim OppledgerCode As Long
        Dim count As Integer
        Dim SlNo As Integer
        Dim Oppacc_code As Long, Oppcc_code As Long
        Try
            Sql_FullQuery = "[Sp_Acc_SalesOrder]"
            Con.Remove_DataTable("[Sp_Acc_SalesOrder]")
            ' Head values such as customer, date, company, location, user and counter are read
            ' from row 0 only, and payment values from every row.
            Con.Fill_DataSet_Sp(Sql_FullQuery, "[Sp_Acc_SalesOrder]", "@Tran_No", "int", CStr(Val(Prop_Acc_Tran_No)))
            VouDt = New DataView(Con_DataSet.Tables("[Sp_Acc_SalesOrder]"), "", "", DataViewRowState.CurrentRows)
            If VouDt.Count > 0 Then
                Dim Cust_Code As Long
                Dim Vouch_Date As Date, VouchTranType As Integer, SlNo1 As Integer
                Dim Paymode As String, CompCode As Integer, Lcoacode As Integer, Userid As String
                Dim Counterno As String, chqnumber As String, chqdate As String
                Dim Scrollno As Long
                Dim Amt_list As String, Acc_Code_list As String
                Cust_Code = Val(VouDt(0).Item("SalOrd_cust_code") & "")
                OppledgerCode = Cust_Code
                Vouch_Date = CDate(VouDt(0).Item("SalOrd_Date"))
                ' The voucher type is the Tran_Ref_Tran_Id of book type 1 for this screen. With no
                ' such row, Val of the empty text gives 0.
                Sql_FullQuery = "select Tran_Ref_Tran_Id from tran_ref_master where Tran_Ref_Screen_Code = " & Prop_Acc_Tran_Type & " and Tran_Ref_Book_Type = 1"
                VouchTranType = Val(Con.GetValue(Sql_FullQuery) & "")
                SlNo = 1
                CompCode = Val(VouDt(0).Item("SalOrd_Comp") & "")
                Lcoacode = Val(VouDt(0).Item("SalOrd_Loca") & "")
                Userid = VouDt(0).Item("User_Id") & ""
                Counterno = VouDt(0).Item("Ctr_Code") & ""
                chqdate = VouDt(0).Item("Bill_Paym_Ref_Date") & ""
                If chqdate = "" Then
                    chqdate = "1900-01-01"
                End If
                ' The first row's cheque reference is the default. The loop fills it from a later
                ' row only while it is still empty.
                chqnumber = VouDt(0).Item("Bill_Paym_Ref_Number") & ""
                SlNo1 = 1
                ' Scrollno is the first voucher's number and Scrollno + 1 the second's. The
                ' counter is set to the latter only at the end.
                Scrollno = Get_RefNum("Voucher Transaction", True)
                Existing_VoucherNo = Val(VouDt(0).Item("SalOrd_Ref_No") & "")
                Acc_Code_list = ""
                Amt_list = ""
                Acc_Code_list = CStr(Val(Cust_Code))
                For count = 0 To VouDt.Count - 1
                    Oppacc_code = Val(VouDt(count).Item("Bill_Paym_Ledger"))
                    ' Card and coupon tenders (types 4 and 5) whose stored ledger is below
                    ' 10000000 are posted to the ledger found by the tender's Master_Data_Name
                    ' instead.
                    If (Val(VouDt(count).Item("Bill_Paym_Ledger")) < 10000000) And (Val(VouDt(count).Item("Bill_Paym_TenderType")) = 4 Or Val(VouDt(count).Item("Bill_Paym_TenderType")) = 5) Then
                        Paymode = CStr(VouDt(count).Item("Master_Data_Name"))
                        Oppacc_code = CLng(Get_Ledger_Code(Paymode, "-3"))
                    End If
                    ' The first payment's ledger becomes the first voucher's plus opposite ledger.
                    If count = 0 Then
                        Oppcc_code = Oppacc_code
                    End If
                    If Acc_Code_list <> "" Then
                        Acc_Code_list = Acc_Code_list & ","
                    End If

                    If Amt_list <> "" Then
                        Amt_list = Amt_list & ","
                    End If
                    Acc_Code_list = Acc_Code_list & Oppacc_code
                    ' Payments go in negated while Tot_Amt adds them. Service charges and balances
                    ' below go in positive and are taken off the total.
                    Amt_list = Amt_list & Val(VouDt(count).Item("Bill_Paym_Amount") & "") * -1
                    Tot_Amt = Tot_Amt + Val(VouDt(count).Item("Bill_Paym_Amount") & "")
                    If Val(VouDt(count).Item("Bill_Paym_SrvAmt")) <> 0 Then
                        Oppacc_code = Val(VouDt(count).Item("Bill_Paym_Ledger"))

                        ' A service charge on any other tender type stays on the row's own
                        ' Bill_Paym_Ledger.
                        If Val(VouDt(count).Item("Bill_Paym_TenderType")) = 4 Then
                            Paymode = "Credit Card service charge"
                            Oppacc_code = CLng(Get_Ledger_Code(Paymode, "-9"))
                        ElseIf Val(VouDt(count).Item("Bill_Paym_TenderType")) = 5 Then
                            Paymode = "Coupon service charge"
                            Oppacc_code = CLng(Get_Ledger_Code(Paymode, "-9"))
                        End If
                        If Acc_Code_list <> "" Then
                            Acc_Code_list = Acc_Code_list & ","
                        End If

                        If Amt_list <> "" Then
                            Amt_list = Amt_list & ","
                        End If
                        Acc_Code_list = Acc_Code_list & Oppacc_code
                        Amt_list = Amt_list & Val(VouDt(count).Item("Bill_Paym_SrvAmt") & "")
                        Tot_Amt = Tot_Amt - Val(VouDt(count).Item("Bill_Paym_SrvAmt") & "")
                    End If
                    If Val(VouDt(count).Item("Bill_Paym_Balance")) <> 0 Then
                        Oppacc_code = Val(VouDt(count).Item("Bill_Paym_Ledger"))
                        If Val(VouDt(count).Item("Bill_Paym_TenderType")) = 5 Then
                            Paymode = "Coupon Excess Received"
                            Oppacc_code = CLng(Get_Ledger_Code(Paymode, "-9"))
                        End If

                        If Acc_Code_list <> "" Then
                            Acc_Code_list = Acc_Code_list & ","
                        End If

                        If Amt_list <> "" Then
                            Amt_list = Amt_list & ","
                        End If
                        Acc_Code_list = Acc_Code_list & Oppacc_code
                        Amt_list = Amt_list & Val(VouDt(count).Item("Bill_Paym_Balance") & "")
                        Tot_Amt = Tot_Amt - Val(VouDt(count).Item("Bill_Paym_Balance") & "")

                    End If
                    ' Once a row supplies a cheque number, later rows no longer change the number
                    ' or its date.
                    If chqnumber = "" Then
                        chqdate = VouDt(count).Item("Bill_Paym_Ref_Date") & ""
                        If chqdate = "" Then
                            chqdate = "1900-01-01"
                        End If
                        chqnumber = VouDt(count).Item("Bill_Paym_Ref_Number") & ""
                    End If
                Next
                ' Prepending the total gives the customer the amount that balances the list. One
                ' card payment of 1000 with service charge 20 gives ledgers "Cust,Card,Charge" and
                ' amounts "980,-1000,20", which sum to zero.
                Amt_list = CStr(Tot_Amt) & "," & Amt_list
                With Voucher_Tran
                    .Voucher_No = Scrollno
                    .Voucher_SNo = SlNo1
                    .Voucher_Date = Vouch_Date
                    .Voucher_Tran_Type = VouchTranType
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Existing_VoucherNo
                    .Voucher_Ledger_Code_List = Acc_Code_list
                    .Voucher_Amt_List = Amt_list
                    .Voucher_Opp_Ledger_Code_Plus = Val(Oppcc_code)
                    .Voucher_Opp_Ledger_Code_Minus = Val(OppledgerCode)
                    .Voucher_DefEntry_Status = 1
                    .Voucher_Ledger_Code = Val(Cust_Code)
                    ' Oppacc_code still holds the last ledger the loop assigned: the last row's
                    ' balance, charge or payment ledger, in that order of precedence.
                    .Voucher_Opp_Ledger_Code = Val(Oppacc_code)
                    .Voucher_Amt = Val(Tot_Amt)
                    .Voucher_DefEntry = 0
                    .Voucher_Remarks = "Ref Number : " & VouDt(0).Item("SalOrd_Ref_No") & "" & ", Ctr : " & VouDt(0).Item("Ctr_Code") & ""
                    If chqnumber <> "" Then
                        .Voucher_ChequeDate = CDate(chqdate)
                        .Voucher_ChequeNumber = chqnumber
                    Else
                        .Voucher_ChequeDate = CDate("1900-01-01")
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = CompCode
                    .Voucher_Loca_Code = Lcoacode
                    .Voucher_User_ID = Userid
                    .Voucher_Ctr_Code = Counterno
                    LogInErr = .Post_AccVoucher(Con)
                    If LogInErr <> "" Then
                        Return LogInErr
                    End If
                End With
                'Credit entry
                Paymode = "Advance from Customers"
                ' The second voucher pairs the customer with the Advance from Customers ledger at
                ' opposite signs of the net total. A net of 980 gives "-980,980", reversing the
                ' customer's 980 from the first voucher.
                Oppacc_code = CLng(Get_Ledger_Code(Paymode, "-28"))
                Acc_Code_list = Cust_Code & "," & Oppacc_code
                Amt_list = Tot_Amt * -1 & "," & Tot_Amt

                ' The opposite ledgers swap roles here: the customer is plus and the advance
                ' ledger minus.
                Oppcc_code = Cust_Code
                OppledgerCode = Oppacc_code

                With Voucher_Tran
                    Scrollno = Scrollno + 1
                    .Voucher_No = Scrollno
                    .Voucher_SNo = SlNo1
                    .Voucher_Date = Vouch_Date
                    .Voucher_Tran_Type = VouchTranType
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Existing_VoucherNo
                    .Voucher_Ledger_Code_List = Acc_Code_list
                    .Voucher_Amt_List = Amt_list
                    .Voucher_Opp_Ledger_Code_Plus = Val(Oppcc_code)
                    .Voucher_Opp_Ledger_Code_Minus = Val(OppledgerCode)
                    .Voucher_DefEntry_Status = 1
                    .Voucher_Ledger_Code = Val(Cust_Code)
                    .Voucher_Opp_Ledger_Code = Val(Oppacc_code)
                    .Voucher_Amt = Val(Tot_Amt)
                    .Voucher_DefEntry = 0
                    .Voucher_Remarks = "Ref Number : " & VouDt(0).Item("SalOrd_Ref_No") & "" & ", Ctr : " & VouDt(0).Item("Ctr_Code") & ""
                    If chqnumber <> "" Then
                        .Voucher_ChequeDate = CDate(chqdate)
                        .Voucher_ChequeNumber = chqnumber
                    Else
                        .Voucher_ChequeDate = CDate("1900-01-01")
                        .Voucher_ChequeNumber = ""
                    End If

                    .Voucher_Comp_Code = CompCode
                    .Voucher_Loca_Code = Lcoacode
                    .Voucher_User_ID = Userid
                    .Voucher_Ctr_Code = Counterno
                    LogInErr = .Post_AccVoucher(Con)
                    If LogInErr <> "" Then
                        Return LogInErr
                    End If
                End With
                ' Reached only after both posts succeed. The order head records the second
                ' voucher's number, and the counter is set past both numbers.
                Sql_FullQuery = "Update Tran_SalesOrd_Head set SalOrd_AccVouc_No = " & Scrollno & " where SalOrd_No = " & Prop_Acc_Tran_No
                Con.Execute(Sql_FullQuery)
                Set_RefNum("Voucher Transaction", Scrollno)
            End If
            Return LogInErr
        Catch ex As Exception
            ' Any exception, such as CDate on a null SalOrd_Date, comes back as its message.
            Return ex.Message
        Finally
            ' Runs on every path, including the early returns, so the procedure's table is never
            ' left in the shared data set.
            VouDt.Dispose()
            Con.Remove_DataTable("[Sp_Acc_SalesOrder]")
        End Try
    End Function

End Class
