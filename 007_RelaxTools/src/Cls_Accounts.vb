' Turns one source transaction into an accounting voucher, using ledger and transaction settings
' held in the class. Callers set the transaction number and type through the properties, then call
' Accounts_Execute, which picks a posting routine from the stored type. The distributor payment
' routine loads rows through a stored procedure into a table in the shared dataset, builds
' comma-separated ledger and amount lists, and fills and posts the shared voucher object. It then
' writes the voucher number back onto the outstanding and cheque records and saves the reference
' counter, returning any error as message text.
Partial Public Class Cls_Accounts
    ''' <summary>
    ''' Sql_FullQuery is scratch text reused for the procedure name and then for each update
    ''' statement, so its value is only meaningful right after it is set.
    ''' </summary>
    Dim Sql_InsertQuery, Sql_ValueQuery, Sql_FullQuery As String
    ''' <summary>
    ''' One voucher object serves every posting made by this instance, so a property left unset in a
    ''' later posting keeps the value from the earlier one.
    ''' </summary>
    Dim Voucher_Tran As New Cls_Tran_AccVoucher
    ''' <summary>
    ''' Set before calling Accounts_Execute; this value alone decides which posting routine runs.
    ''' </summary>
    Dim Prop_Acc_Tran_Type As ClsTransaction.Transaction
    Dim Prop_Acc_Tran_No, Prop_Acc_Ledger_Code, Prop_Acc_Ledger_Parent_Code As Long
    Dim Prop_Acc_Ledger_Name, Prop_Acc_Ledger_Parent, Prop_Acc_Ledger_Division As String
    Dim Prop_Acc_Ledger_Post_date As Date
    Dim Prop_Acc_Ledger_Type, Prop_Acc_Ledger_Status As Integer
    Dim Prop_Acc_Ledger_PayableName As String

    Property Accounts_Tran_No() As Long
        Get
            Accounts_Tran_No = Prop_Acc_Tran_No
        End Get
        Set(value As Long)
            Prop_Acc_Tran_No = value
        End Set
    End Property

    Property Accounts_Tran_Type() As ClsTransaction.Transaction
        Get
            Accounts_Tran_Type = Prop_Acc_Tran_Type
        End Get
        Set(value As ClsTransaction.Transaction)
            Prop_Acc_Tran_Type = value
        End Set
    End Property

    Property Accounts_Ledger_Code() As Long
        Get
            Accounts_Ledger_Code = Prop_Acc_Ledger_Code
        End Get
        Set(value As Long)
            Prop_Acc_Ledger_Code = value
        End Set
    End Property

    Property Accounts_Ledger_Name() As String
        Get
            Accounts_Ledger_Name = Prop_Acc_Ledger_Name
        End Get
        Set(value As String)
            Prop_Acc_Ledger_Name = value
        End Set
    End Property
    Property Accounts_Payable_Name() As String
        Get
            Accounts_Payable_Name = Prop_Acc_Ledger_PayableName
        End Get
        Set(value As String)
            Prop_Acc_Ledger_PayableName = value
        End Set
    End Property
    Property Accounts_Ledger_Parent_Code() As Long
        Get
            Accounts_Ledger_Parent_Code = Prop_Acc_Ledger_Parent_Code
        End Get
        Set(value As Long)
            Prop_Acc_Ledger_Parent_Code = value
        End Set
    End Property

    Property Accounts_Ledger_Parent() As String
        Get
            Accounts_Ledger_Parent = Prop_Acc_Ledger_Parent
        End Get
        Set(value As String)
            Prop_Acc_Ledger_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' The property is typed String but stores into an Integer field, so the value is converted on
    ''' each set and get; a non-numeric string fails on assignment.
    ''' </summary>
    Property Accounts_Ledger_Type() As String
        Get
            Accounts_Ledger_Type = Prop_Acc_Ledger_Type
        End Get
        Set(value As String)
            Prop_Acc_Ledger_Type = value
        End Set
    End Property

    Property Accounts_Ledger_Division() As String
        Get
            Accounts_Ledger_Division = Prop_Acc_Ledger_Division
        End Get
        Set(value As String)
            Prop_Acc_Ledger_Division = value
        End Set
    End Property

    Public Property Accounts_Ledger_Status() As Integer
        Get
            Accounts_Ledger_Status = Prop_Acc_Ledger_Status
        End Get
        Set(value As Integer)
            Prop_Acc_Ledger_Status = value
        End Set
    End Property

    Property Accounts_Ledger_Posting_Date() As Date
        Get
            Accounts_Ledger_Posting_Date = Prop_Acc_Ledger_Post_date
        End Get
        Set(value As Date)
            Prop_Acc_Ledger_Post_date = value
        End Set
    End Property


    Public Event Status As StatusEventHandler
    Public Event Process_Completed As Process_CompletedEventHandler
    '==================================== Accounts Posting Tables ==============================================================
    '*****************************************DataPost*****************************************************************
    Public Function Accounts_Execute(ByVal Integrated_Accounts As Boolean, Optional ByVal Start_Date As String = "", Optional ByVal End_Date As String = "") As String
        ' Starts empty so that integrated accounts being off, or a transaction type with no case
        ' below, both return an empty string.
        Accounts_Execute = String.Empty
        If Integrated_Accounts = False Then Exit Function

        ' Each case hands back the chosen routine's result unchanged, e.g. a type of Nt_Expenses
        ' returns whatever Process_Expenses returns.
        Select Case Prop_Acc_Tran_Type
            Case ClsTransaction.Transaction.Nt_DistributorPayment
                Accounts_Execute = Process_Dist_Payment()
            Case ClsTransaction.Transaction.Nt_Agent_Payment
                Accounts_Execute = Process_Agent_Payment()
            Case ClsTransaction.Transaction.Nt_CustomerReceipt
                Accounts_Execute = Process_Cust_Receipt()
            Case ClsTransaction.Transaction.Nt_DueReceipt
                Accounts_Execute = Process_Cust_DueReceipt()
            Case ClsTransaction.Transaction.Nt_Expenses
                Accounts_Execute = Process_Expenses()
            Case ClsTransaction.Transaction.Nt_Income
                Accounts_Execute = Process_Income()
            Case ClsTransaction.Transaction.Nt_Purchase
                Accounts_Execute = Process_Purchase()
            Case ClsTransaction.Transaction.Nt_Purchase_Return
                Accounts_Execute = Process_Purchase_Return()
            Case ClsTransaction.Transaction.nt_sales
                Accounts_Execute = Process_Sales(True, Start_Date, End_Date)
            Case ClsTransaction.Transaction.Nt_Sales_Return
                Accounts_Execute = Process_Sales_Return()
            Case ClsTransaction.Transaction.Nt_Scrap_Return
                Accounts_Execute = Process_Scrap_Return()
            Case ClsTransaction.Transaction.Nt_Cheque_Deposit
                Accounts_Execute = Process_cheque_deposit()
            Case ClsTransaction.Transaction.Nt_Sales_Order
                Accounts_Execute = Process_Sales_Order()
            Case ClsTransaction.Transaction.Nt_ExpenseEntry_out
                Accounts_Execute = Process_ExpensesWith_Outstanding()
            Case ClsTransaction.Transaction.Nt_Cheque_Bounce
                Accounts_Execute = Process_cheque_Bounce()

        End Select

    End Function

    '************************************ Distributor Payment Posting ******************************************************
    Private Function Process_Dist_Payment() As Object

        Dim Tran_Date As Date
        Dim Dist_Code, Bill_Paym_Ledger, Ref_entry As Long
        Dim Bill_Paym_Ref_Date, Bill_Paym_Ref_Num, Bill_Paym_User_Id, Bill_Paym_CtrCode As String
        Dim Bill_Paym_Comp_Code, Bill_Paym_Loca_Code As Integer
        Dim Err_Status As String = String.Empty, Out_Dis_Ref_Amt, Out_Dis_Ref_Name As String
        Dim Out_Dis_RefNum As Long, Out_Tran_Type, Out_Book_Type As Integer

        Dim Dt_Dist_Payment As New DataView
        Dim i, j As Integer
        ' An empty string means success; any non-empty result is an error message.
        Process_Dist_Payment = String.Empty

        Try
            '=================================================================================================================================
            'Payment Posting
            '=================================================================================================================================
            Sql_FullQuery = "sp_acc_payment"
            ' Drops any earlier copy of the table so the fill below holds only rows for this
            ' transaction number.
            Con.Remove_DataTable("Acc_Dist_Payment", False)
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Dist_Payment", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)

            ' Holds one row per payment line. Header fields repeat on every row, which is why they
            ' are read from row 0 only.
            Dt_Dist_Payment = New DataView(Con_DataSet.Tables("Acc_Dist_Payment"), "", "", System.Data.DataViewRowState.CurrentRows)

            ' With no rows nothing is posted or updated, and the result stays empty.
            If Dt_Dist_Payment.Count > 0 Then
                Dist_Code = Val(Dt_Dist_Payment.Item(0).Item("out_dist_code") & "")
                Bill_Paym_Ledger = Val(Dt_Dist_Payment.Item(0).Item("bill_paym_ledger") & "")
                ' Assigned without conversion, so a null Out_Date raises an exception that the
                ' Catch returns as the message.
                Tran_Date = Dt_Dist_Payment.Item(0).Item("Out_Date")
                Out_Tran_Type = Val(Dt_Dist_Payment.Item(0).Item("Out_Tran_Type") & "")
                Out_Book_Type = Val(Dt_Dist_Payment.Item(0).Item("Out_Book_Type") & "")
                Bill_Paym_Comp_Code = Val(Dt_Dist_Payment.Item(0).Item("Out_Comp") & "")
                Bill_Paym_Loca_Code = Val(Dt_Dist_Payment.Item(0).Item("Out_Loca") & "")
                Bill_Paym_User_Id = Dt_Dist_Payment.Item(0).Item("User_Id") & ""
                Bill_Paym_CtrCode = Dt_Dist_Payment.Item(0).Item("Ctr_Code") & ""
                Bill_Paym_Ref_Date = Dt_Dist_Payment.Item(0).Item("Bill_Paym_Ref_Date") & ""
                ' A missing reference date becomes 1900-01-01, which then feeds both the voucher's
                ' cheque date and the cheque-book update.
                If Bill_Paym_Ref_Date = "" Then Bill_Paym_Ref_Date = "1900-01-01"
                Bill_Paym_Ref_Num = Dt_Dist_Payment.Item(0).Item("Bill_Paym_Ref_Number") & ""
                j = 1
                ' Takes the next voucher number now. The counter is only written back by
                ' Set_RefNum at the end, after the voucher and both updates have gone through.
                Ref_entry = ModCommon.Get_RefNum("Voucher Transaction", True)
                Out_Dis_RefNum = Val(Dt_Dist_Payment.Item(0).Item("Out_Ref_No") & "")
                Out_Dis_Ref_Name = ""
                Out_Dis_Ref_Amt = ""
                ' The lists start with the distributor code and its total Out_Ref_Amt. Because
                ' both strings are already non-empty, every later item gets a comma.
                Out_Dis_Ref_Name = Val(Dist_Code)
                Out_Dis_Ref_Amt = Val(Dt_Dist_Payment.Item(0).Item("Out_Ref_Amt") & "")
                ' Appends each row's ledger and line amount. For example, distributor 501 with
                ' total 300 and rows (20, 100) and (21, 200) gives names "501,20,21" and amounts
                ' "300,100,200".
                For i = 0 To Dt_Dist_Payment.Count - 1
                    If Out_Dis_Ref_Name <> "" Then Out_Dis_Ref_Name = Out_Dis_Ref_Name & ","
                    If Out_Dis_Ref_Amt <> "" Then Out_Dis_Ref_Amt = Out_Dis_Ref_Amt & ","
                    Out_Dis_Ref_Name = Out_Dis_Ref_Name & Val(Dt_Dist_Payment.Item(i).Item("bill_paym_ledger") & "")
                    Out_Dis_Ref_Amt = Out_Dis_Ref_Amt & Val(Dt_Dist_Payment.Item(i).Item("Bill_Paym_Amount") & "")
                Next
                ' A non-zero discount adds one more pair with the fixed ledger 10000006.
                ' Continuing the example, a discount of 15 gives "501,20,21,10000006" and
                ' "300,100,200,15".
                If Val(Dt_Dist_Payment.Item(0).Item("Out_Dis_Amt") & "") <> 0 Then
                    If Out_Dis_Ref_Name <> "" Then Out_Dis_Ref_Name = Out_Dis_Ref_Name & ","
                    If Out_Dis_Ref_Amt <> "" Then Out_Dis_Ref_Amt = Out_Dis_Ref_Amt & ","
                    Out_Dis_Ref_Name = Out_Dis_Ref_Name & Val(10000006)
                    Out_Dis_Ref_Amt = Out_Dis_Ref_Amt & Val(Dt_Dist_Payment.Item(0).Item("Out_Dis_Amt") & "")
                End If

                ' INSERT INTO THE VOUCHER TABLE
                With Voucher_Tran
                    ' Every row of the payment goes into one voucher with serial 1; the individual
                    ' lines travel only in the two list strings.
                    .Voucher_No = Ref_entry
                    .Voucher_SNo = j
                    .Voucher_Date = Tran_Date
                    .Voucher_Tran_Type = Out_Tran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Out_Dis_RefNum
                    .Voucher_Ledger_Code_List = Out_Dis_Ref_Name
                    .Voucher_Amt_List = Out_Dis_Ref_Amt
                    ' The distributor is the plus side and the payment ledger the minus side, and
                    ' the same pair is repeated in the single ledger and opposite-ledger fields.
                    .Voucher_Opp_Ledger_Code_Plus = Val(Dist_Code)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Bill_Paym_Ledger)
                    .Voucher_DefEntry_Status = -1
                    .Voucher_Ledger_Code = Val(Dist_Code)
                    .Voucher_Opp_Ledger_Code = Val(Bill_Paym_Ledger)
                    .Voucher_Amt = Val(Dt_Dist_Payment.Item(0).Item("Out_Ref_Amt") & "")
                    .Voucher_DefEntry = 0
                    .Voucher_Remarks = Dt_Dist_Payment.Item(0).Item("Out_Paym_Ref_Name") & ""
                    ' Cheque details are filled only when a reference number exists; otherwise a
                    ' placeholder date and a blank number are stored.
                    If Bill_Paym_Ref_Num <> "" Then
                        .Voucher_ChequeDate = CDate(Bill_Paym_Ref_Date)
                        .Voucher_ChequeNumber = Bill_Paym_Ref_Num
                    Else
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = Bill_Paym_Comp_Code
                    .Voucher_Loca_Code = Bill_Paym_Loca_Code
                    .Voucher_User_ID = Bill_Paym_User_Id
                    .Voucher_Ctr_Code = Bill_Paym_CtrCode
                    ' A non-empty reply stops the routine before the record updates and the
                    ' counter save, though the Finally block still clears the table.
                    Err_Status = .Post_AccVoucher(Con)
                    If Err_Status <> "" Then
                        Process_Dist_Payment = Err_Status : Exit Function
                    End If
                End With
                '....Update AccVoucher No.
                Sql_FullQuery = "Update Out_Distributor set Out_AccVouc_No = " & Ref_entry & " where Out_No = " & Prop_Acc_Tran_No & " and (Out_Tran_Type = 10 or Out_Tran_Type = 32)"
                Con.Execute(Sql_FullQuery)

                '....Update Cheque Details
                Sql_FullQuery = "Update Tran_ChqBook_Dtl set Chq_Vouch_No = " & Ref_entry & ", " & _
                                "Chq_Date = '" & Replace(Bill_Paym_Ref_Date, "'", "''") & "', " & _
                                "Chq_Status = " & 1 & ", " & _
                                "Chq_Party_code=" & Dist_Code & " " & _
                                "where Chq_Ledger = " & Bill_Paym_Ledger & " and Chq_No = '" & Replace(Bill_Paym_Ref_Num, "'", "''") & "' and Chq_Book_No > 0"
                ' Marks the matching cheque with status 1 and records the voucher and distributor
                ' against it. Rows are matched by payment ledger and cheque number, limited to
                ' those with a book number above zero.
                Con.Execute(Sql_FullQuery)

                ' Saves the voucher counter only once the posting and both updates have completed
                ' without an exception.
                ModCommon.Set_RefNum("Voucher Transaction", Ref_entry)
            End If
            '=================================================================================================================================
            '*****************************************DataPost*****************************************************************
            Process_Dist_Payment = Err_Status

        Catch ex As Exception
            ' Any exception, including a failed update, becomes the returned text. In that case
            ' the counter is not saved.
            Process_Dist_Payment = ex.Message
        Finally
            ' Runs on success, early exit or error, so the loaded table never carries over into
            ' the next call.
            Dt_Dist_Payment.Dispose()
            Con.Remove_DataTable("Acc_Dist_Payment", False)
        End Try


    End Function
End Class
