' Turns one customer receipt or due-receipt transaction, identified by Prop_Acc_Tran_No, into a
' posted accounting voucher. Each method fills a named table in the shared Con_DataSet from a
' stored procedure and takes the header fields from the first row. It then builds two parallel
' comma-separated lists, one of ledger codes and one of signed amounts, from the customer, an
' optional discount and every payment row. It loads these into the shared Voucher_Tran object and
' posts it through Post_AccVoucher. On success it stamps the source row with the voucher number
' and passes that number to Set_RefNum; the result is an empty string on success or when no rows
' come back, and error text otherwise.
Imports System.Data.SqlClient
Partial Public Class Cls_Accounts
#Region "A/c Functionality"
#Region "Customer Receipt And Tran Debit"
    ''' <summary>
    ''' Has no declared return type, so it returns Object, though every path assigns a String.
    ''' Callers get an empty string for success or an absent transaction, and a message for a failed
    ''' post or any exception.
    ''' </summary>
    Private Function Process_Cust_Receipt()
        Dim Ledger_Code, Coy_Cash, Acc_VouchNo, RefNo, Opp_Ledget As Int64
        Process_Cust_Receipt = String.Empty
        Dim Voucher_ErrStr As String = String.Empty
        Dim Voucher_No As Long
        Dim Voucher_SNo As Integer
        Dim Voucher_TranType As Int32
        Dim Voucher_BookType As Int32
        Dim Voucher_Date As Date
        Dim LedgerCodeList, AmtList As String
        Dim CustID As Int64
        Dim Coy_ID, loca_ID As Integer
        Dim User_Id, Ctr_Code As String
        Dim View_AccCustInv As DataView = New DataView
        Try
            Sql_FullQuery = "Sp_Acc_Receipt"
            ' Drops any table of this name left in the shared dataset before refilling it, so the
            ' view below holds only rows returned for this transaction number.
            ModCommon_Variables.Con.Remove_DataTable("Acc_Cust_Receipt")
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Cust_Receipt", "@Tran_No", "int", Val(Prop_Acc_Tran_No))
            ' The view has no filter or sort. Row 0 supplies the header fields, which repeat on
            ' every row, while the loop below reads one payment line per row.
            View_AccCustInv = New DataView(Con_DataSet.Tables("Acc_Cust_Receipt"), "", "", DataViewRowState.CurrentRows)
            ' With no rows, nothing is posted and the empty Voucher_ErrStr is returned.
            If View_AccCustInv.Count > 0 Then
                CustID = Val(View_AccCustInv(0)("out_cust_code") & "")
                Coy_Cash = CustID
                Voucher_Date = View_AccCustInv(0)("Out_Date")
                Voucher_TranType = Val(View_AccCustInv(0)("Out_Tran_Type") & "")
                Voucher_BookType = Val(View_AccCustInv(0)("Out_Book_Type") & "")
                Coy_ID = Val(View_AccCustInv(0)("Out_Comp") & "")
                loca_ID = Val(View_AccCustInv(0)("Out_Loca") & "")
                User_Id = View_AccCustInv(0)("User_Id") & ""
                Ctr_Code = View_AccCustInv(0)("Ctr_Code") & ""
                Dim Strchkdt As String = View_AccCustInv(0)("Bill_Paym_Ref_Date")
                ' An empty reference date becomes the "1900-01-01" placeholder, the same value the
                ' voucher gets when there is no cheque number.
                If Strchkdt = "" Then Strchkdt = "1900-01-01"
                Dim ChkNo As String = View_AccCustInv(0)("Bill_Paym_Ref_Number") & ""
                Voucher_SNo = 1
                ' The voucher number is fetched here, before any posting, and is only passed to
                ' Set_RefNum after the post and the source-row update both succeed.
                Voucher_No = Get_RefNum("Voucher Transaction", True)
                RefNo = Val(View_AccCustInv(0)("Out_Ref_No") & "")
                LedgerCodeList = "" : AmtList = ""
                ' The customer ledger is the first entry, with the receipt amount negated. For
                ' example, customer 1001 with Out_Ref_Amt 500 starts the lists as "1001" and
                ' "-500". Later entries are appended to the same positions in both lists, so their
                ' order must stay in step.
                LedgerCodeList = Val(CustID) : AmtList = Val(View_AccCustInv(0)("Out_Ref_Amt") & "") * (-1)

                'Discount
                If Val(View_AccCustInv(0)("Out_Dis_Amt") & "") <> 0 Then
                    Dim desc As String = "Receivable Discount"
                    Ledger_Code = Get_Ledger_Code(desc, "-8")
                    ' The list is never empty at this point, so the comma is always added. The
                    ' guard keeps the same append pattern used everywhere below.
                    If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                    If AmtList <> "" Then AmtList = AmtList & ","
                    ' The multiplication runs before the concatenation, so a discount of 20
                    ' appends "-20". The discount goes to the ledger that Get_Ledger_Code resolves
                    ' for "Receivable Discount" with "-8".
                    LedgerCodeList = LedgerCodeList & Ledger_Code : AmtList = AmtList & Val(View_AccCustInv(0)("Out_Dis_Amt") * -1 & "")
                End If

                ' Each row adds one payment entry, plus one service-charge entry and one excess
                ' entry when those amounts are non-zero. A single row can therefore add up to
                ' three pairs to the lists.
                For I As Integer = 0 To View_AccCustInv.Count - 1
                    'Mode of Payment
                    Ledger_Code = Val(View_AccCustInv(I)("Bill_Paym_Ledger"))
                    ' For credit card (4) or coupon (5) tenders whose stored ledger is below
                    ' 10000000, the payment ledger is resolved by the tender's Master_Data_Name
                    ' with "-3". Every other tender posts straight to Bill_Paym_Ledger. VB's
                    ' And/Or evaluate both sides here.
                    If Val(View_AccCustInv(I)("Bill_Paym_Ledger")) < 10000000 And (Val(View_AccCustInv(I)("Bill_Paym_TenderType")) = 4 Or Val(View_AccCustInv(I)("Bill_Paym_TenderType")) = 5) Then
                        ' 4 tender id for credit card, 5 tender id for coupon
                        Dim Ledger_Des As String = View_AccCustInv(I)("Master_Data_Name")
                        Ledger_Code = Get_Ledger_Code(Ledger_Des, "-3")
                    End If
                    ' Only the first row's payment ledger becomes Voucher_Opp_Ledger_Code_Plus.
                    ' Later rows change Ledger_Code but not Opp_Ledget.
                    If I = 0 Then Opp_Ledget = Ledger_Code
                    If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                    If AmtList <> "" Then AmtList = AmtList & ","
                    ' Payment amounts are negated like the customer amount. Continuing the
                    ' example, a cash payment of 480 on ledger 2001 makes the lists
                    ' "1001,<discount>,2001" and "-500,-20,-480".
                    LedgerCodeList = LedgerCodeList & Ledger_Code : AmtList = AmtList & Val(View_AccCustInv(I)("Bill_Paym_Amount") & "") * (-1)

                    'Service Charge
                    If Val(View_AccCustInv(I)("Bill_Paym_SrvAmt")) <> 0 Then
                        Ledger_Code = Val(View_AccCustInv(I)("Bill_Paym_Ledger"))
                        If Val(View_AccCustInv(I)("Bill_Paym_TenderType")) = 4 Then
                            Dim Ledger_Des As String = "Credit Card service charge"
                            Ledger_Code = Get_Ledger_Code(Ledger_Des, "-9")
                        ElseIf Val(View_AccCustInv(I)("Bill_Paym_TenderType")) = 5 Then
                            Dim Ledger_Des As String = "Coupon service charge"
                            Ledger_Code = Get_Ledger_Code(Ledger_Des, "-9")
                        End If
                        If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                        If AmtList <> "" Then AmtList = AmtList & ","
                        LedgerCodeList = LedgerCodeList & Ledger_Code : AmtList = AmtList & Val(View_AccCustInv(I)("Bill_Paym_SrvAmt") & "")
                    End If

                    'Excess Received - Credit balance
                    If Val(View_AccCustInv(I)("Bill_Paym_Balance")) <> 0 Then
                        Ledger_Code = Val(View_AccCustInv(I)("Bill_Paym_Ledger"))
                        If Val(View_AccCustInv(I)("Bill_Paym_TenderType")) = 5 Then
                            Dim Ledger_Des As String = "Coupon Excess Received"
                            Ledger_Code = Get_Ledger_Code(Ledger_Des, "-9")
                        End If
                        If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                        If AmtList <> "" Then AmtList = AmtList & ","
                        LedgerCodeList = LedgerCodeList & Ledger_Code : AmtList = AmtList & Val(View_AccCustInv(I)("Bill_Paym_Balance") & "")
                    End If
                    ' Cheque Details
                    If ChkNo = "" Then
                        Strchkdt = View_AccCustInv(I)("Bill_Paym_Ref_Date")
                        If Strchkdt = "" Then Strchkdt = "1900-01-01"
                        ChkNo = View_AccCustInv(I)("Bill_Paym_Ref_Number") & ""
                    End If

                Next
                ' Voucher_Tran is shared state on the class. Every field used by Post_AccVoucher
                ' is set here before posting, so nothing from a previous voucher is relied on.
                With Voucher_Tran
                    .Voucher_No = Voucher_No
                    .Voucher_SNo = Voucher_SNo : .Voucher_Date = Voucher_Date : .Voucher_Tran_Type = Voucher_TranType : .Voucher_Tran_No = Prop_Acc_Tran_No : .Voucher_RefNo = RefNo
                    .Voucher_Ledger_Code_List = LedgerCodeList : .Voucher_Amt_List = AmtList
                    ' Coy_Cash was set equal to CustID, so the minus-side opposite ledger is the
                    ' customer itself.
                    .Voucher_Opp_Ledger_Code_Plus = Val(Opp_Ledget) : .Voucher_Opp_Ledger_Code_Minus = Val(Coy_Cash)
                    .Voucher_DefEntry_Status = 1
                    ' Ledger_Code holds whatever the last loop pass assigned. That is the last
                    ' row's excess, service-charge or payment ledger, whichever was set last.
                    .Voucher_Ledger_Code = Val(CustID) : .Voucher_Opp_Ledger_Code = Val(Ledger_Code)
                    .Voucher_Amt = Val(View_AccCustInv(0)("Out_Ref_Amt") & "")
                    ' Trim is applied only to the payment reference name. The reference number and
                    ' counter code are appended as stored.
                    .Voucher_DefEntry = 0 : .Voucher_Remarks = Trim(View_AccCustInv(0)("Out_Paym_Ref_Name")) & "   Ref Number : " & View_AccCustInv(0)("Out_Ref_No") & "" & ", Ctr : " & View_AccCustInv(0)("Ctr_Code") & ""
                    If ChkNo <> "" Then
                        .Voucher_ChequeDate = Strchkdt
                        .Voucher_ChequeNumber = ChkNo
                    Else
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = Coy_ID : .Voucher_Loca_Code = loca_ID : .Voucher_User_ID = User_Id : .Voucher_Ctr_Code = Ctr_Code
                    ' A non-empty return from Post_AccVoucher ends the method at once. The
                    ' source-row update and Set_RefNum are skipped, and the Finally block still
                    ' runs.
                    Voucher_ErrStr = .Post_AccVoucher(Con)
                    If Voucher_ErrStr <> "" Then
                        Process_Cust_Receipt = Voucher_ErrStr : Exit Function
                    End If
                End With
                'Update the Voucher
                Sql_FullQuery = "Update Out_Customer set Out_AccVouc_No = " & Voucher_No & " where Out_No = " & Prop_Acc_Tran_No & " and (Out_Tran_Type = 9 or Out_Tran_Type = 31)"
                Con.Execute(Sql_FullQuery)
                Set_RefNum("Voucher Transaction", Voucher_No)
            End If
            Process_Cust_Receipt = Voucher_ErrStr
        Catch ex As Exception
            ' Any exception, including a missing column or a failed update, is returned as its
            ' message text rather than rethrown.
            Return ex.Message
        Finally
            ' Runs on every exit, including the early Exit Function, so the named table never
            ' outlives the call.
            View_AccCustInv.Dispose()
            ModCommon_Variables.Con.Remove_DataTable("Acc_Cust_Receipt")
        End Try
    End Function
    ''' <summary>
    ''' Mirrors Process_Cust_Receipt step for step, with these differences. It reads Due_ columns
    ''' from Sp_Acc_DueReceipt and posts with Voucher_DefEntry_Status -1 instead of 1. Its remarks
    ''' omit the payment reference name, and it stamps Due_Customer for transaction types 11 or 33.
    ''' </summary>
    Private Function Process_Cust_DueReceipt()
        Dim Ledger_Code, Coy_Cash, Acc_VouchNo, RefNo, Opp_Ledget As Int64
        Process_Cust_DueReceipt = String.Empty
        Dim Voucher_ErrStr As String = String.Empty
        Dim Voucher_No As Long
        Dim Voucher_SNo As Integer
        Dim Voucher_TranType As Int32
        Dim Voucher_BookType As Int32
        Dim Voucher_Date As Date
        Dim LedgerCodeList, AmtList As String
        Dim CustID As Int64
        Dim Coy_ID, loca_ID As Integer
        Dim User_Id, Ctr_Code As String
        Dim View_AccCustInv As DataView = New DataView
        Try
            Sql_FullQuery = "Sp_Acc_DueReceipt"
            ' Uses its own table name, so it cannot pick up rows left by the receipt method.
            ModCommon_Variables.Con.Remove_DataTable("Acc_Cust_DueReceipt")
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Cust_DueReceipt", "@Tran_No", "int", Val(Prop_Acc_Tran_No))
            View_AccCustInv = New DataView(Con_DataSet.Tables("Acc_Cust_DueReceipt"), "", "", DataViewRowState.CurrentRows)
            If View_AccCustInv.Count > 0 Then
                CustID = Val(View_AccCustInv(0)("Due_cust_code") & "")
                Coy_Cash = CustID
                Voucher_Date = View_AccCustInv(0)("Due_Date")
                Voucher_TranType = Val(View_AccCustInv(0)("Due_Tran_Type") & "")
                Voucher_BookType = Val(View_AccCustInv(0)("Due_Book_Type") & "")
                Coy_ID = Val(View_AccCustInv(0)("Due_Comp") & "")
                loca_ID = Val(View_AccCustInv(0)("Due_Loca") & "")
                User_Id = View_AccCustInv(0)("User_Id") & ""
                Ctr_Code = View_AccCustInv(0)("Ctr_Code") & ""
                Dim Strchkdt As String = View_AccCustInv(0)("Bill_Paym_Ref_Date")
                If Strchkdt = "" Then Strchkdt = "1900-01-01"
                Dim ChkNo As String = View_AccCustInv(0)("Bill_Paym_Ref_Number") & ""
                Voucher_SNo = 1
                Voucher_No = Get_RefNum("Voucher Transaction", True)
                RefNo = Val(View_AccCustInv(0)("Due_Ref_No") & "")
                LedgerCodeList = "" : AmtList = ""
                ' Seeds the lists with the customer ledger and the negated Due_Ref_Amt, exactly as
                ' in the receipt method.
                LedgerCodeList = Val(CustID) : AmtList = Val(View_AccCustInv(0)("Due_Ref_Amt") & "") * (-1)

                'Discount
                If Val(View_AccCustInv(0)("Due_Dis_Amt") & "") <> 0 Then
                    Dim desc As String = "Receivable Discount"
                    Ledger_Code = Get_Ledger_Code(desc, "-8")
                    If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                    If AmtList <> "" Then AmtList = AmtList & ","
                    ' As in the receipt method, a Due_Dis_Amt of 20 appends "-20" against the
                    ' "Receivable Discount" ledger.
                    LedgerCodeList = LedgerCodeList & Ledger_Code : AmtList = AmtList & Val(View_AccCustInv(0)("Due_Dis_Amt") * -1 & "")
                End If

                For I As Integer = 0 To View_AccCustInv.Count - 1
                    'Mode of Payment
                    Ledger_Code = Val(View_AccCustInv(I)("Bill_Paym_Ledger"))
                    If Val(View_AccCustInv(I)("Bill_Paym_Ledger")) < 10000000 And (Val(View_AccCustInv(I)("Bill_Paym_TenderType")) = 4 Or Val(View_AccCustInv(I)("Bill_Paym_TenderType")) = 5) Then
                        ' 4 tender id for credit card, 5 tender id for coupon
                        Dim Ledger_Des As String = View_AccCustInv(I)("Master_Data_Name")
                        Ledger_Code = Get_Ledger_Code(Ledger_Des, "-3")
                    End If
                    ' The first row's payment ledger again becomes Voucher_Opp_Ledger_Code_Plus.
                    If I = 0 Then Opp_Ledget = Ledger_Code
                    If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                    If AmtList <> "" Then AmtList = AmtList & ","
                    LedgerCodeList = LedgerCodeList & Ledger_Code : AmtList = AmtList & Val(View_AccCustInv(I)("Bill_Paym_Amount") & "") * (-1)

                    'Service Charge
                    If Val(View_AccCustInv(I)("Bill_Paym_SrvAmt")) <> 0 Then
                        Ledger_Code = Val(View_AccCustInv(I)("Bill_Paym_Ledger"))
                        If Val(View_AccCustInv(I)("Bill_Paym_TenderType")) = 4 Then
                            Dim Ledger_Des As String = "Credit Card service charge"
                            Ledger_Code = Get_Ledger_Code(Ledger_Des, "-9")
                        ElseIf Val(View_AccCustInv(I)("Bill_Paym_TenderType")) = 5 Then
                            Dim Ledger_Des As String = "Coupon service charge"
                            Ledger_Code = Get_Ledger_Code(Ledger_Des, "-9")
                        End If
                        If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                        If AmtList <> "" Then AmtList = AmtList & ","
                        LedgerCodeList = LedgerCodeList & Ledger_Code : AmtList = AmtList & Val(View_AccCustInv(I)("Bill_Paym_SrvAmt") & "")
                    End If

                    'Excess Received - Credit balance
                    If Val(View_AccCustInv(I)("Bill_Paym_Balance")) <> 0 Then
                        Ledger_Code = Val(View_AccCustInv(I)("Bill_Paym_Ledger"))
                        If Val(View_AccCustInv(I)("Bill_Paym_TenderType")) = 5 Then
                            Dim Ledger_Des As String = "Coupon Excess Received"
                            Ledger_Code = Get_Ledger_Code(Ledger_Des, "-9")
                        End If
                        If LedgerCodeList <> "" Then LedgerCodeList = LedgerCodeList & ","
                        If AmtList <> "" Then AmtList = AmtList & ","
                        LedgerCodeList = LedgerCodeList & Ledger_Code : AmtList = AmtList & Val(View_AccCustInv(I)("Bill_Paym_Balance") & "")
                    End If
                    ' Cheque Details
                    If ChkNo = "" Then
                        Strchkdt = View_AccCustInv(I)("Bill_Paym_Ref_Date")
                        If Strchkdt = "" Then Strchkdt = "1900-01-01"
                        ChkNo = View_AccCustInv(I)("Bill_Paym_Ref_Number") & ""
                    End If

                Next
                With Voucher_Tran
                    .Voucher_No = Voucher_No
                    .Voucher_SNo = Voucher_SNo : .Voucher_Date = Voucher_Date : .Voucher_Tran_Type = Voucher_TranType : .Voucher_Tran_No = Prop_Acc_Tran_No : .Voucher_RefNo = RefNo
                    .Voucher_Ledger_Code_List = LedgerCodeList : .Voucher_Amt_List = AmtList
                    .Voucher_Opp_Ledger_Code_Plus = Val(Opp_Ledget) : .Voucher_Opp_Ledger_Code_Minus = Val(Coy_Cash)
                    ' This sign is the only posting flag that differs from the receipt method,
                    ' which uses 1.
                    .Voucher_DefEntry_Status = -1
                    .Voucher_Ledger_Code = Val(CustID) : .Voucher_Opp_Ledger_Code = Val(Ledger_Code)
                    .Voucher_Amt = Val(View_AccCustInv(0)("Due_Ref_Amt") & "")
                    ' Unlike the receipt remarks, these start directly with the reference number
                    ' and carry no payment reference name.
                    .Voucher_DefEntry = 0 : .Voucher_Remarks = "Ref Number : " & View_AccCustInv(0)("Due_Ref_No") & "" & ", Ctr : " & View_AccCustInv(0)("Ctr_Code") & ""
                    If ChkNo <> "" Then
                        .Voucher_ChequeDate = Strchkdt
                        .Voucher_ChequeNumber = ChkNo
                    Else
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = Coy_ID : .Voucher_Loca_Code = loca_ID : .Voucher_User_ID = User_Id : .Voucher_Ctr_Code = Ctr_Code
                    ' A failed post returns its text immediately, and the Due_Customer stamp and
                    ' Set_RefNum are skipped.
                    Voucher_ErrStr = .Post_AccVoucher(Con)
                    If Voucher_ErrStr <> "" Then
                        Process_Cust_DueReceipt = Voucher_ErrStr : Exit Function
                    End If
                End With
                'Update the Voucher
                Sql_FullQuery = "Update Due_Customer set Due_AccVouc_No = " & Voucher_No & " where Due_No = " & Prop_Acc_Tran_No & " and (Due_Tran_Type = 11 or Due_Tran_Type = 33)"
                Con.Execute(Sql_FullQuery)
                ' The voucher number is passed to Set_RefNum only after both the post and the
                ' stamp have succeeded.
                Set_RefNum("Voucher Transaction", Voucher_No)
            End If
            Process_Cust_DueReceipt = Voucher_ErrStr
        Catch ex As Exception
            Return ex.Message
        Finally
            ' Always disposes the view and removes the due-receipt table, even after an early
            ' return or an exception.
            View_AccCustInv.Dispose()
            ModCommon_Variables.Con.Remove_DataTable("Acc_Cust_DueReceipt")
        End Try
    End Function
#End Region
#End Region
End Class
