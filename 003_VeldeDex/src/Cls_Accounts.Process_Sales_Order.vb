' Posts the accounting vouchers for one sales order, the one whose number is in Prop_Acc_Tran_No.
' It loads the order's payment rows through a stored procedure into the shared Con_DataSet and
' builds a multi-line voucher that balances the customer against each tender, service charge and
' balance amount. A second two-line voucher then moves the total between the customer and the
' "Advance from Customers" ledger. Both vouchers go out through the shared Voucher_Tran object.
' Afterwards the order head gets the last voucher number and the voucher reference counter is
' updated.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Bp_DBOperation
Partial Public Class Cls_Accounts

    ''' <summary>
    ''' Returns an empty string on success or when the order has no rows, and otherwise the first
    ''' posting error or exception message, so callers must test the text rather than catch
    ''' exceptions.
    ''' </summary>
    Private Function Process_Sales_Order() As Object
        Dim Err_Description As String = ""
        Dim Acc_Ref_No As Long
        Dim Tran_Type As Integer
        Dim Tran_Sno As Integer
        Dim DefVal As Integer
        Dim Comp_Code As Integer
        Dim Loc_Code As Integer
        Dim User_Id As String
        Dim Ctr_Code As String
        Dim Tender_Ref_No As String
        Dim Cust_Code As Long
        Dim Ref_No As Long
        Dim Dt_Date As Date
        Dim Tender_Ref_Date As String
        Dim Cust_Code_Name As String
        Dim Ledger_Code_List As String
        Dim Amount_List As String
        Dim Ledger_Code As Long
        Dim Voucher_Amt As Double = 0


        Dim Opp_Ledger_Code_Plus As Long
        Dim Opp_Ledger_Code_Minus As Long
        Dim So_Dt As New DataView

        Try
            Sql_FullQuery = "[Sp_Acc_SalesOrder]"
            ' Any table left under this name is dropped before the fill, so the view below only
            ' sees rows from this call.
            Con.Remove_DataTable("[Sp_Acc_SalesOrder]", False)
            Con.Fill_DataSet_Sp(Sql_FullQuery, "[Sp_Acc_SalesOrder]", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)

            So_Dt = New DataView(Con_DataSet.Tables("[Sp_Acc_SalesOrder]"), "", "", DataViewRowState.CurrentRows)
            If So_Dt.Count > 0 Then

                ' Appending "" turns a DBNull into an empty string, so Val yields 0 instead of
                ' throwing; the same pattern is used for every column read below.
                Cust_Code = Val(So_Dt(0)("SalOrd_cust_code") & "")
                Opp_Ledger_Code_Minus = Cust_Code
                Dt_Date = So_Dt(0)("SalOrd_Date")
                ' The transaction type comes from tran_ref_master for the current screen code; if
                ' no row matches, Val of the empty result makes Tran_Type 0.
                Sql_FullQuery = "select Tran_Ref_Tran_Id from tran_ref_master where Tran_Ref_Screen_Code = " & Prop_Acc_Tran_Type & " and Tran_Ref_Book_Type = 1"
                Tran_Type = Val(Con.GetValue(Sql_FullQuery) & "")
                Tran_Sno = 1
                Comp_Code = Val(So_Dt(0)("SalOrd_Comp") & "")
                Loc_Code = Val(So_Dt(0)("SalOrd_Loca") & "")
                User_Id = So_Dt(0)("User_Id") & ""
                Ctr_Code = So_Dt(0)("Ctr_Code") & ""

                Tender_Ref_Date = So_Dt(0)("Bill_Paym_Ref_Date") & ""
                ' An empty reference date falls back to the fixed "1900-01-01", which is also used
                ' when the voucher carries no cheque details.
                If Tender_Ref_Date = "" Then Tender_Ref_Date = "1900-01-01"
                Tender_Ref_No = So_Dt(0)("Bill_Paym_Ref_Number") & ""
                DefVal = 1
                Ref_No = Get_RefNum("Voucher Transaction", True)
                Acc_Ref_No = Val(So_Dt(0)("SalOrd_Ref_No") & "")
                Ledger_Code_List = ""
                Amount_List = ""
                ' The customer is the first ledger in the list, and it pairs with Voucher_Amt,
                ' which is put at the front of Amount_List after the loop so both lists stay
                ' aligned position by position.
                Ledger_Code_List = Val(Cust_Code)

                For i As Integer = 0 To So_Dt.Count - 1
                    Ledger_Code = Val(So_Dt(i)("Bill_Paym_Ledger"))

                    ' For tender types 4 and 5 whose stored ledger is below 10000000, the ledger
                    ' is looked up again by the row's Master_Data_Name with group "-3", in place
                    ' of the stored value.
                    If Val(So_Dt(i)("Bill_Paym_Ledger")) < 10000000 And (Val(So_Dt(i)("Bill_Paym_TenderType")) = 4.0 Or Val(So_Dt(i)("Bill_Paym_TenderType")) = 5.0) Then
                        Cust_Code_Name = So_Dt(i)("Master_Data_Name")
                        Ledger_Code = Get_Ledger_Code(Cust_Code_Name, "-3")
                    End If
                    ' Only the first payment row's ledger becomes the opposite "plus" ledger.
                    If i = 0 Then Opp_Ledger_Code_Plus = Ledger_Code

                    If Ledger_Code_List <> "" Then Ledger_Code_List = Ledger_Code_List & ","
                    If Amount_List <> "" Then Amount_List = Amount_List & ","

                    Ledger_Code_List = Ledger_Code_List & Ledger_Code
                    ' Tender amounts are written negative, while Voucher_Amt adds them positive,
                    ' so the customer line offsets them.
                    Amount_List = Amount_List & Val(So_Dt(i)("Bill_Paym_Amount") & "") * -1

                    Voucher_Amt = Voucher_Amt + Val(So_Dt(i)("Bill_Paym_Amount") & "")

                    ' A non-zero service charge adds its own line, positive, and reduces the
                    ' customer total. For tender type 4 or 5 the line goes to a named charge
                    ' ledger; otherwise it reuses the row's ledger.
                    If Not Val(So_Dt(i)("Bill_Paym_SrvAmt")) = 0 Then
                        Ledger_Code = Val(So_Dt(i)("Bill_Paym_Ledger"))

                        If Val(So_Dt(i)("Bill_Paym_TenderType")) = 4 Then
                            Cust_Code_Name = "Credit Card service charge"
                            Ledger_Code = Get_Ledger_Code(Cust_Code_Name, "-9")
                        ElseIf Val(So_Dt(i)("Bill_Paym_TenderType")) = 5 Then
                            Cust_Code_Name = "Coupon service charge"
                            Ledger_Code = Get_Ledger_Code(Cust_Code_Name, "-9")
                        End If

                        If Ledger_Code_List <> "" Then Ledger_Code_List = Ledger_Code_List & ","
                        If Amount_List <> "" Then Amount_List = Amount_List & ","

                        Ledger_Code_List = Ledger_Code_List & Ledger_Code
                        Amount_List = Amount_List & Val(So_Dt(i)("Bill_Paym_SrvAmt") & "")

                        Voucher_Amt = Voucher_Amt - Val(So_Dt(i)("Bill_Paym_SrvAmt") & "")

                    End If

                    ' A non-zero balance adds one more line the same way, going to "Coupon Excess
                    ' Received" only for tender type 5.
                    If Not Val(So_Dt(i)("Bill_Paym_Balance")) = 0 Then
                        Ledger_Code = Val(So_Dt(i)("Bill_Paym_Ledger"))

                        If Val(So_Dt(i)("Bill_Paym_TenderType")) = 5 Then
                            Cust_Code_Name = "Coupon Excess Received"
                            Ledger_Code = Get_Ledger_Code(Cust_Code_Name, "-9")
                        End If

                        If Ledger_Code_List <> "" Then Ledger_Code_List = Ledger_Code_List & ","
                        If Amount_List <> "" Then Amount_List = Amount_List & ","

                        Ledger_Code_List = Ledger_Code_List & Ledger_Code
                        Amount_List = Amount_List & Val(So_Dt(i)("Bill_Paym_Balance") & "")

                        Voucher_Amt = Voucher_Amt - Val(So_Dt(i)("Bill_Paym_Balance") & "")

                    End If

                    ' If the first row had no reference number, later rows are tried in order, so
                    ' the first non-empty reference among the rows is the one used.
                    If Tender_Ref_No = "" Then
                        Tender_Ref_Date = So_Dt(i)("Bill_Paym_Ref_Date") & ""
                        If Tender_Ref_Date = "" Then Tender_Ref_Date = "1900-01-01"
                        Tender_Ref_No = So_Dt(i)("Bill_Paym_Ref_Number") & ""

                    End If
                Next

                ' Example: one row with amount 1000, service charge 20 and balance 0 gives
                ' Voucher_Amt 980 and the list "980,-1000,20", which sums to zero.
                Amount_List = Voucher_Amt & "," & Amount_List
                With Voucher_Tran

                    .Voucher_No = Ref_No
                    .Voucher_SNo = DefVal
                    .Voucher_Date = Dt_Date
                    .Voucher_Tran_Type = Tran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Acc_Ref_No
                    .Voucher_Ledger_Code_List = Ledger_Code_List
                    .Voucher_Amt_List = Amount_List

                    .Voucher_Opp_Ledger_Code_Plus = Val(Opp_Ledger_Code_Plus)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Opp_Ledger_Code_Minus)

                    .Voucher_DefEntry_Status = 1

                    .Voucher_Ledger_Code = Val(Cust_Code)
                    ' Ledger_Code here still holds the ledger of the last line appended in the
                    ' loop, not a fixed ledger.
                    .Voucher_Opp_Ledger_Code = Val(Ledger_Code)
                    .Voucher_Amt = Val(Voucher_Amt)
                    .Voucher_DefEntry = 0

                    .Voucher_Remarks = "Ref Number : " & So_Dt(0)("SalOrd_Ref_No") & "" & ", Ctr : " & So_Dt(0)("Ctr_Code") & ""
                    If Tender_Ref_No <> "" Then
                        .Voucher_ChequeDate = Tender_Ref_Date
                        .Voucher_ChequeNumber = Tender_Ref_No
                    Else
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = Comp_Code
                    .Voucher_Loca_Code = Loc_Code
                    .Voucher_User_ID = User_Id
                    .Voucher_Ctr_Code = Ctr_Code

                    ' Voucher_Tran is shared class state, so every property it needs is set again
                    ' before each post.
                    Err_Description = .Post_AccVoucher(Con)
                    If Err_Description <> "" Then
                        ' Returning here skips the second voucher, the head update and the counter
                        ' update.
                        Return Err_Description
                    End If

                End With

                'Entry to pass against current liablitliy ledger

                Cust_Code_Name = "Advance from Customers"
                Ledger_Code = Get_Ledger_Code(Cust_Code_Name, "-28")
                ' The second voucher is two lines: the customer gets -Voucher_Amt and the advance
                ' ledger gets +Voucher_Amt, e.g. "-980,980" for the example above.
                Ledger_Code_List = Cust_Code & "," & Ledger_Code
                Amount_List = Voucher_Amt * -1 & "," & Voucher_Amt
                Opp_Ledger_Code_Plus = Cust_Code
                Opp_Ledger_Code_Minus = Ledger_Code
                With Voucher_Tran

                    ' The second voucher takes the number after the first one; it is computed
                    ' locally from Ref_No, not fetched again.
                    Ref_No = Ref_No + 1
                    .Voucher_No = Ref_No
                    .Voucher_SNo = DefVal
                    .Voucher_Date = Dt_Date
                    .Voucher_Tran_Type = Tran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Acc_Ref_No
                    .Voucher_Ledger_Code_List = Ledger_Code_List
                    .Voucher_Amt_List = Amount_List

                    .Voucher_Opp_Ledger_Code_Plus = Val(Opp_Ledger_Code_Plus)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Opp_Ledger_Code_Minus)

                    .Voucher_DefEntry_Status = 1

                    .Voucher_Ledger_Code = Val(Cust_Code)
                    .Voucher_Opp_Ledger_Code = Val(Ledger_Code)
                    .Voucher_Amt = Val(Voucher_Amt)
                    .Voucher_DefEntry = 0

                    .Voucher_Remarks = "Ref Number : " & So_Dt(0)("SalOrd_Ref_No") & "" & ", Ctr : " & So_Dt(0)("Ctr_Code") & ""
                    If Tender_Ref_No <> "" Then
                        .Voucher_ChequeDate = Tender_Ref_Date
                        .Voucher_ChequeNumber = Tender_Ref_No
                    Else
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = Comp_Code
                    .Voucher_Loca_Code = Loc_Code
                    .Voucher_User_ID = User_Id
                    .Voucher_Ctr_Code = Ctr_Code

                    Err_Description = .Post_AccVoucher(Con)
                    If Err_Description <> "" Then
                        Return Err_Description
                    End If

                End With
                ' The order head records the second, incremented voucher number.
                Sql_FullQuery = "Update Tran_SalesOrd_Head set SalOrd_AccVouc_No = " & Ref_No & " where SalOrd_No = " & Prop_Acc_Tran_No
                Con.Execute(Sql_FullQuery)
                ' The counter is stored only after both posts succeed, using the last number
                ' consumed.
                Set_RefNum("Voucher Transaction", Ref_No)
            End If
            Return Err_Description
        Catch ex As Exception
            Return ex.Message
        Finally
            ' The Finally block runs after every Return and after exceptions, so the view is
            ' disposed and the filled table dropped on each path.
            So_Dt.Dispose()
            Con.Remove_DataTable("[Sp_Acc_SalesOrder]", False)
        End Try

    End Function

End Class
