' Posts sales bills into accounting vouchers in three passes and returns an error message, or an
' empty string on success. It first finds the bill dates to post, deletes their existing vouchers
' of type 3 and 4, and marks their bills as unposted again. Pass one loads grouped head, detail
' and tender rows from stored procedures capped at the highest pending bill number, and hands each
' head group to Process_Sales_Sub. Pass two handles every bill still unposted in the processed
' date range one at a time. Pass three runs Process_Agent_OutStanding for each unposted agent
' bill, and progress is reported through the Status event throughout.
Imports System.Data.SqlClient
Imports Bp_Panel
Partial Public Class Cls_Accounts

    Private Function Process_Sales(ByVal Post_AllDays As Boolean, ByVal Start_Date As String, ByVal End_Date As String) As Object
        Dim ErrorMsg As String = String.Empty
        Dim All_Sales_Head As New DataView
        Dim All_Sales_Detail As New DataView
        Dim All_Sales_Tender As New DataView
        Dim FilterCondition As String
        Dim Dte_Condition As String = ""
        Dim Process_Date As Date
        Dim Start_Processing_Date As Date
        Dim End_Processing_Date As Date
        Dim Max_Bill_No As Long = 0
        ' The Catch turns any exception into its message, so callers get a string either way; an
        ' empty string means success.
        Try
            ' Unless every day is posted, this filter keeps only bills dated before the server's
            ' current date. The same string is reused as the RowFilter on each head view below.
            If Post_AllDays = False Then Dte_Condition = "Bill_Date < '" & Format(GetSqlDate(), "MM/dd/yyyy") & "'"
            Sql_FullQuery = "Select Distinct Bill_Date from Tran_Sales_Head with (nolock)"
            ' With no start date, only dates that still have unposted bills (Bill_AccVouc_No = 0)
            ' are picked. With a start date, every date in the range is picked whether posted or
            ' not, so those days get posted again. Quotes in the dates are doubled before they go
            ' into the SQL.
            If Start_Date = "" Then
                Sql_FullQuery += " where Bill_AccVouc_No = 0"
            Else
                Sql_FullQuery += " where Bill_Date >= '" & Replace(Start_Date, "'", "''") & "' and Bill_Date <= '" & Replace(End_Date, "'", "''") & "'"
            End If
            Sql_FullQuery += " and Bill_Status = 1"
            Sql_FullQuery += " Order by Bill_Date"
            Con.Remove_DataTable("Acc_sales_head")
            Con.Fill_DataSet(Sql_FullQuery, "Acc_Sales_Head")
            All_Sales_Head = New DataView(Con_DataSet.Tables("Acc_Sales_Head"), Dte_Condition, "", DataViewRowState.CurrentRows)
            ' For each picked date, its sales vouchers (types 3 and 4) are deleted and both the
            ' head and agent tables are reset to 0. Every bill on that day then counts as pending
            ' for the queries that follow.
            For Dte_Loop As Integer = 0 To All_Sales_Head.Count - 1
                Sql_FullQuery = "Delete from Acc_voucher where Vouch_Date = '" & Format(All_Sales_Head(Dte_Loop)("Bill_Date"), "MM/dd/yyyy") & "' and Vouch_Tran_Type in (3,4)"
                Con.Execute(Sql_FullQuery)
                Sql_FullQuery = "Update Tran_Sales_Head set Bill_AccVouc_No = 0 where Bill_Date = '" & Format(All_Sales_Head(Dte_Loop)("Bill_Date"), "MM/dd/yyyy") & "'"
                Con.Execute(Sql_FullQuery)
                Sql_FullQuery = "Update Tran_Sales_Head_Agent set Bill_AccVouc_No = 0"
                Sql_FullQuery += " from ("
                Sql_FullQuery += "	Select Bill_No as h_Bill_No"
                Sql_FullQuery += "	from Tran_Sales_Head with (nolock)"
                Sql_FullQuery += "  where Bill_Date = '" & Format(All_Sales_Head(Dte_Loop)("Bill_Date"), "MM/dd/yyyy") & "'"
                Sql_FullQuery += ") h where h_Bill_No = Bill_No"
                Con.Execute(Sql_FullQuery)
            Next
            ' The date list is sorted by Bill_Date, so the first and last rows give the range
            ' shown in progress reports. If no date is found, both variables keep the default Date
            ' value.
            If All_Sales_Head.Count > 0 Then
                Start_Processing_Date = All_Sales_Head(0)("Bill_Date")
                End_Processing_Date = All_Sales_Head(All_Sales_Head.Count - 1)("Bill_Date")
            End If
            Process_Date = GetSqlDate()
            Sql_FullQuery = "Select max(Bill_No) from Tran_Sales_Head with (nolock)"
            Sql_FullQuery += " inner join View_Acc_Pending_Sales V on Bill_Paym_Tran_No = Bill_No"
            Sql_FullQuery += " where Bill_AccVouc_No = 0"
            If Dte_Condition <> "" Then Sql_FullQuery += " and " & Dte_Condition
            Sql_FullQuery += " and Bill_Status = 1"
            ' Appending "" before Val makes a NULL max, when nothing is pending, come out as 0
            ' instead of raising an error.
            Max_Bill_No = Val(Con.GetValue(Sql_FullQuery) & "")
            Sql_FullQuery = "sp_acc_sales_head"
            Con.Remove_DataTable("Acc_Sales_Head")
            ' All three procedures get the same @Max_Bill_No cap, so head, detail and tender rows
            ' are drawn from the same set of bills. Only the head view is filtered by date; the
            ' detail and tender views are narrowed per head row inside the loop.
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Head", "@Max_Bill_No", "int", Val(Max_Bill_No))
            All_Sales_Head = New DataView(Con_DataSet.Tables("Acc_Sales_Head"), Dte_Condition, "", DataViewRowState.CurrentRows)
            Sql_FullQuery = "sp_acc_sales_detail"
            Con.Remove_DataTable("Acc_sales_detail")
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Detail", "@Max_Bill_No", "int", Val(Max_Bill_No))
            All_Sales_Detail = New DataView(Con_DataSet.Tables("Acc_Sales_Detail"), "", "", DataViewRowState.CurrentRows)
            Sql_FullQuery = "sp_acc_sales_tender"
            Con.Remove_DataTable("Acc_sales_tender")
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Tender", "@Max_Bill_No", "int", Val(Max_Bill_No))
            All_Sales_Tender = New DataView(Con_DataSet.Tables("Acc_Sales_Tender"), "", "", DataViewRowState.CurrentRows)
            If All_Sales_Head.Count > 0 Then
                ' Each head row is one group keyed by date, bill type, book type, company and
                ' location. The detail and tender views are filtered on those same five columns,
                ' so Process_Sales_Sub sees only the rows that belong to that group.
                For Bill_Loop As Integer = 0 To All_Sales_Head.Count - 1
                    RaiseEvent Status(Start_Processing_Date, End_Processing_Date, All_Sales_Head(Bill_Loop).Item("Bill_Date"), All_Sales_Head.Count, Bill_Loop + 1, "")
                    FilterCondition = "Bill_Date = '" & Format(All_Sales_Head(Bill_Loop).Item("Bill_Date"), "MM/dd/yyyy") & "'"
                    FilterCondition += " and Bill_Type = " & Val(All_Sales_Head(Bill_Loop).Item("Bill_Type"))
                    FilterCondition += " and Bill_Book_Type = " & Val(All_Sales_Head(Bill_Loop).Item("Bill_Book_Type"))
                    FilterCondition += " and Bill_Comp = " & Val(All_Sales_Head(Bill_Loop).Item("Bill_comp"))
                    FilterCondition += " and Bill_Loca = " & Val(All_Sales_Head(Bill_Loop).Item("Bill_loca"))
                    All_Sales_Detail.RowFilter = FilterCondition
                    FilterCondition = "Bill_Date = '" & Format(All_Sales_Head(Bill_Loop).Item("Bill_Date"), "MM/dd/yyyy") & "'"
                    FilterCondition += " and Bill_Type = " & Val(All_Sales_Head(Bill_Loop).Item("Bill_Type"))
                    FilterCondition += " and Bill_Book_Type = " & Val(All_Sales_Head(Bill_Loop).Item("Bill_Book_Type"))
                    FilterCondition += " and Bill_Comp = " & Val(All_Sales_Head(Bill_Loop).Item("Bill_comp"))
                    FilterCondition += " and Bill_Loca = " & Val(All_Sales_Head(Bill_Loop).Item("Bill_loca"))
                    All_Sales_Tender.RowFilter = FilterCondition
                    ErrorMsg = Process_Sales_Sub(True, Max_Bill_No, Bill_Loop, All_Sales_Head, All_Sales_Detail, All_Sales_Tender)
                    ' The first failing group stops all processing, and its message is returned.
                    ' Process_Completed is not raised in that case.
                    If ErrorMsg <> "" Then Return ErrorMsg
                Next
            End If
            ' Bills that are still unposted after the grouped pass are read again, within the
            ' range of the dates found above. Each is then posted on its own in bill-number order.
            Sql_FullQuery = "Select * from Tran_Sales_Head with (nolock)"
            Sql_FullQuery += " where Bill_AccVouc_No = 0"
            Sql_FullQuery += " and Bill_Date >= '" & Format(Start_Processing_Date, "MM/dd/yyyy") & "' and Bill_Date <= '" & Format(End_Processing_Date, "MM/dd/yyyy") & "'"
            Sql_FullQuery += " and Bill_Status = 1"
            Sql_FullQuery += " Order by Bill_No"
            Con.Remove_DataTable("Acc_sales_head")
            Con.Fill_DataSet(Sql_FullQuery, "Acc_Sales_Head")
            All_Sales_Head = New DataView(Con_DataSet.Tables("Acc_Sales_Head"), Dte_Condition, "", DataViewRowState.CurrentRows)
            If All_Sales_Head.Count > 0 Then
                For Bill_Loop As Integer = 0 To All_Sales_Head.Count - 1
                    RaiseEvent Status(Start_Processing_Date, End_Processing_Date, All_Sales_Head(Bill_Loop).Item("Bill_Date"), All_Sales_Head.Count, Bill_Loop + 1, "")
                    Sql_FullQuery = "Sp_Acc_Sales_OutStanding_Detail"
                    Con.Remove_DataTable("Acc_sales_detail")
                    ' Outstanding detail is fetched for just this bill, replacing the previous
                    ' bill's table.
                    Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Detail", "@Bill_No", "int", Val(All_Sales_Head(Bill_Loop)("Bill_No")))
                    All_Sales_Detail = New DataView(Con_DataSet.Tables("Acc_Sales_Detail"), "", "", DataViewRowState.CurrentRows)
                    Sql_FullQuery = " Select"
                    Sql_FullQuery += " Bill_Paym_Ledger, Bill_Paym_TenderType, Master_Data_Name"
                    Sql_FullQuery += ", Sum(Bill_Paym_Amount) as Bill_Paym_Amount"
                    Sql_FullQuery += ", Sum(Bill_Paym_Balance) as Bill_Paym_Balance"
                    Sql_FullQuery += ", Sum(Bill_Paym_SrvAmt) as Bill_Paym_SrvAmt"
                    Sql_FullQuery += " from ("
                    Sql_FullQuery += " Select "
                    ' Tender type 6 is folded into type 3, with the customer code as its ledger.
                    ' For example, a type-6 row for customer C and a type-3 row with ledger C land
                    ' in the same group, and their amounts are summed.
                    Sql_FullQuery += " case when Bill_Paym_TenderType = 6 then Bill_Cust_Code else Bill_Paym_Ledger end as Bill_Paym_Ledger"
                    Sql_FullQuery += ", case when Bill_Paym_TenderType = 6 then 3 else Bill_Paym_TenderType end Bill_Paym_TenderType"
                    ' Master_Data_Name is the coupon name for type 5 and the bank name for type 4,
                    ' otherwise empty. The two left joins are limited to those tender types, so
                    ' other tenders keep a single row each.
                    Sql_FullQuery += ", isnull(case when Bill_Paym_TenderType = 5 then isnull(Coupon_Name, '') when Bill_Paym_TenderType = 4 then isnull(Bank_Name, '') end, '') as Master_Data_Name"
                    Sql_FullQuery += ", Bill_Paym_Amount, Bill_Paym_Balance, Bill_Paym_SrvAmt"
                    Sql_FullQuery += " from Tran_Paym_Dtl with (nolock)"
                    Sql_FullQuery += " left outer join mast_coupon on coupon_code = Bill_Paym_Ledger and Bill_Paym_TenderType = 5"
                    Sql_FullQuery += " left outer join mast_bank on bank_code = Bill_Paym_Ledger and Bill_Paym_TenderType = 4"
                    Sql_FullQuery += " inner join (Select Bill_no, Bill_Cust_Code from Tran_Sales_Head with (nolock) where Bill_No = " & Val(All_Sales_Head(Bill_Loop)("Bill_No")) & ") h on Bill_no = Bill_Paym_Tran_No"
                    ' Only payment rows with transaction type 15 that belong to this bill are
                    ' included. The inner join also supplies the customer code used by the type-6
                    ' mapping.
                    Sql_FullQuery += " where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = " & Val(All_Sales_Head(Bill_Loop)("Bill_No"))
                    Sql_FullQuery += ") a"
                    Sql_FullQuery += " Group by Bill_Paym_Ledger, Bill_Paym_TenderType, Master_Data_Name"
                    Con.Remove_DataTable("Acc_sales_tender")
                    Con.Fill_DataSet(Sql_FullQuery, "Acc_Sales_Tender")

                    All_Sales_Tender = New DataView(Con_DataSet.Tables("Acc_Sales_Tender"), "", "", DataViewRowState.CurrentRows)
                    ' False selects per-bill mode, and the bill's own number is passed where the
                    ' grouped pass passed the cap.
                    ErrorMsg = Process_Sales_Sub(False, Val(All_Sales_Head(Bill_Loop).Item("Bill_No")), Bill_Loop, All_Sales_Head, All_Sales_Detail, All_Sales_Tender)
                    If ErrorMsg <> "" Then Return ErrorMsg
                Next
            End If
            '----------------- Agent Process -------------------
            Sql_FullQuery = "Select distinct Bill_No, Bill_Date from Tran_Sales_Head_Agent with (nolock)"
            Sql_FullQuery += " inner join ("
            Sql_FullQuery += " Select Bill_No h_Bill_no, Bill_Date from Tran_Sales_Head with (nolock)"
            Sql_FullQuery += " where "
            ' The date range is added only when a real processing range was found (year after
            ' 2000). With no dates, every active agent bill still unposted is included.
            If Year(Start_Processing_Date) > 2000 Then
                Sql_FullQuery += " Bill_Date >= '" & Format(Start_Processing_Date, "MM/dd/yyyy") & "' and Bill_Date <= '" & Format(End_Processing_Date, "MM/dd/yyyy") & "'"
                Sql_FullQuery += " and "
            End If
            Sql_FullQuery += " Bill_Status = 1"
            Sql_FullQuery += " ) h on h_Bill_no = Bill_No"
            Sql_FullQuery += " where Bill_AccVouc_No = 0"
            Sql_FullQuery += " Order by Bill_No"
            Con.Remove_DataTable("Acc_sales_head_Agent")
            Con.Fill_DataSet(Sql_FullQuery, "Acc_sales_head_Agent")
            ' Dte_Condition applies here as well, so agent bills dated today or later are left out
            ' unless every day is posted.
            All_Sales_Head = New DataView(Con_DataSet.Tables("Acc_sales_head_Agent"), Dte_Condition, "", DataViewRowState.CurrentRows)
            If All_Sales_Head.Count > 0 Then
                For Bill_Loop As Integer = 0 To All_Sales_Head.Count - 1
                    RaiseEvent Status(Start_Processing_Date, End_Processing_Date, All_Sales_Head(Bill_Loop).Item("Bill_Date"), All_Sales_Head.Count, Bill_Loop + 1, "")
                    ErrorMsg = Process_Agent_OutStanding(Val(All_Sales_Head(Bill_Loop).Item("Bill_No")))
                    If ErrorMsg <> "" Then Return ErrorMsg
                Next
            End If
            ' Completion is announced only after all three passes finish without an error;
            ' ErrorMsg is empty at this point.
            RaiseEvent Process_Completed(True)
            Return ErrorMsg
        Catch Ex As Exception
            Return Ex.Message
        Finally
            ' The three views are disposed on every exit path, including early returns and
            ' exceptions.
            All_Sales_Head.Dispose()
            All_Sales_Detail.Dispose()
            All_Sales_Tender.Dispose()
            Con.Remove_DataTable("Acc_Purchase_Head")
            Con.Remove_DataTable("Acc_Purchase_Detail")
            Con.Remove_DataTable("Acc_Purchase_Tender")
        End Try
    End Function

End Class
