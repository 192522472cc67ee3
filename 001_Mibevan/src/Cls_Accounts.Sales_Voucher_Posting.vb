' Posts sales bills to accounting vouchers in three passes that share the Sql_FullQuery field and
' named tables in Con_DataSet through Con. First, each bill date in scope has its voucher types 3
' and 4 deleted and its posting markers reset; grouped head, detail and tender rows are then
' loaded up to the highest pending bill and handed to Process_Sales_Sub. Second, bills in that
' date range that are still unposted are reposted one at a time with their own detail and tender
' summary. Third, unposted agent bills go to Process_Agent_OutStanding. Status reports progress,
' and Process_Completed is raised only after all three passes succeed.
Partial Public Class Cls_Accounts

    ''' <summary>
    ''' Rebuilt before each SQL statement or stored procedure call, so it only ever holds the most
    ''' recent command.
    ''' </summary>
    Private Sql_FullQuery As String
    ''' <summary>
    ''' Raised once per processed row with the first and last bill dates of the run, the current
    ''' bill date, the row count and the 1-based position.
    ''' </summary>
    Public Event Status As StatusEventHandler
    Public Event Process_Completed As Process_CompletedEventHandler

#Region "Sales VOUCHER POSTING"
    ''' <summary>
    ''' Returns an empty string on success, otherwise the first error text from a sub-call or an
    ''' exception message. With an empty Start_Date it picks the dates that have unposted bills;
    ''' otherwise it picks the inclusive Start_Date to End_Date range. When Post_AllDays is False,
    ''' bills dated on or after the server's current date are left out of every view.
    ''' </summary>
    Private Function Process_Sales(ByVal Post_AllDays As Boolean, ByVal Start_Date As String, ByVal End_Date As String) As Object
        Dim Err_Msg As String = String.Empty
        Dim Acc_Sales_Tender As New DataView
        Dim Acc_Sales_Head As New DataView
        Dim Acc_Sales_Detail As New DataView
        Dim Row_Filter_Str As String
        Dim Date_Filter_Str As String = ""
        Dim Max_Bill_No As Long = 0
        Dim Start_Bill_Date As Date
        Dim End_Bill_Date As Date
        Try
            ' This filter is applied client-side to each DataView, and also to the max-bill SQL.
            If Post_AllDays = False Then Date_Filter_Str = "Bill_Date < '" & Format(Mod_Date_Function.GetSqlDate(), "MM/dd/yyyy") & "'"

            Sql_FullQuery = "Select Distinct Bill_Date from Tran_Sales_Head with (nolock)"
            ' End_Date is only read when Start_Date is given.
            If Start_Date = "" Then
                Sql_FullQuery += " where Bill_AccVouc_No = 0"
            Else
                Sql_FullQuery += " where Bill_Date >= '" & Replace(Start_Date, "'", "''") & "' and Bill_Date <= '" & Replace(End_Date, "'", "''") & "'"
            End If
            Sql_FullQuery += " and Bill_Status = 1"
            Sql_FullQuery += " Order by Bill_Date"
            Con.Remove_DataTable("Acc_sales_head")
            Con.Fill_DataSet(Sql_FullQuery, "Acc_Sales_Head")
            Acc_Sales_Head = New DataView(Con_DataSet.Tables("Acc_Sales_Head"), Date_Filter_Str, "", DataViewRowState.CurrentRows)
            ' Each date is wiped and reset first, so its vouchers are rebuilt from scratch. This
            ' must run before the max-bill query below, because the reset bills have to count as
            ' pending.
            For Cnt% = 0 To Acc_Sales_Head.Count - 1
                Sql_FullQuery = "Delete from Acc_voucher where Vouch_Date = '" & Format(Acc_Sales_Head(Cnt%)("Bill_Date"), "MM/dd/yyyy") & "' and Vouch_Tran_Type in (3,4)"
                Con.Execute(Sql_FullQuery)
                Sql_FullQuery = "Update Tran_Sales_Head set Bill_AccVouc_No = 0 where Bill_Date = '" & Format(Acc_Sales_Head(Cnt%)("Bill_Date"), "MM/dd/yyyy") & "'"
                Con.Execute(Sql_FullQuery)
                Sql_FullQuery = "Update Tran_Sales_Head_Agent set Bill_AccVouc_No = 0"
                Sql_FullQuery += " from ("
                Sql_FullQuery += "	Select Bill_No as h_Bill_No"
                Sql_FullQuery += "	from Tran_Sales_Head with (nolock)"
                Sql_FullQuery += "  where Bill_Date = '" & Format(Acc_Sales_Head(Cnt%)("Bill_Date"), "MM/dd/yyyy") & "'"
                Sql_FullQuery += ") h where h_Bill_No = Bill_No"
                Con.Execute(Sql_FullQuery)
            Next
            ' The query is ordered by Bill_Date, so the first and last rows give the range. With
            ' no rows, both dates keep the default Date value.
            If Acc_Sales_Head.Count > 0 Then
                Start_Bill_Date = Acc_Sales_Head(0)("Bill_Date")
                End_Bill_Date = Acc_Sales_Head(Acc_Sales_Head.Count - 1)("Bill_Date")
            End If
            Mod_Date_Function.GetSqlDate()
            ' Highest active, unposted bill that also appears in View_Acc_Pending_Sales. It caps
            ' all three stored procedure loads so head, detail and tender cover the same bills.
            Sql_FullQuery = "Select max(Bill_No) from Tran_Sales_Head with (nolock)"
            Sql_FullQuery += " inner join View_Acc_Pending_Sales V on Bill_Paym_Tran_No = Bill_No"
            Sql_FullQuery += " where Bill_AccVouc_No = 0"
            If Date_Filter_Str <> "" Then Sql_FullQuery += " and " & Date_Filter_Str
            Sql_FullQuery += " and Bill_Status = 1"
            ' Appending "" turns a NULL result into an empty string, which Val makes 0.
            Max_Bill_No = Val(Con.GetValue(Sql_FullQuery) & "")
            Sql_FullQuery = "sp_acc_sales_head"
            Con.Remove_DataTable("Acc_Sales_Head")
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Head", "@Max_Bill_No", "int", Val(Max_Bill_No))
            Acc_Sales_Head = New DataView(Con_DataSet.Tables("Acc_Sales_Head"), Date_Filter_Str, "", DataViewRowState.CurrentRows)
            Sql_FullQuery = "sp_acc_sales_detail"
            Con.Remove_DataTable("Acc_sales_detail")
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Detail", "@Max_Bill_No", "int", Val(Max_Bill_No))
            Acc_Sales_Detail = New DataView(Con_DataSet.Tables("Acc_Sales_Detail"), "", "", DataViewRowState.CurrentRows)
            Sql_FullQuery = "sp_acc_sales_tender"
            Con.Remove_DataTable("Acc_sales_tender")
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Tender", "@Max_Bill_No", "int", Val(Max_Bill_No))
            Acc_Sales_Tender = New DataView(Con_DataSet.Tables("Acc_Sales_Tender"), "", "", DataViewRowState.CurrentRows)

            If Acc_Sales_Head.Count > 0 Then
                ' Each head row is a group keyed by date, bill type, book type, company and
                ' location. The two row filters narrow detail and tender to that same group before
                ' the sub-call.
                For Cnt% = 0 To Acc_Sales_Head.Count - 1
                    RaiseEvent Status(Start_Bill_Date, End_Bill_Date, Acc_Sales_Head(Cnt%)("Bill_Date"), Acc_Sales_Head.Count, Cnt% + 1, "")
                    Row_Filter_Str = "Bill_Date = '" & Format(Acc_Sales_Head(Cnt%)("Bill_Date"), "MM/dd/yyyy") & "'"
                    Row_Filter_Str += " and Bill_Type = " & Val(Acc_Sales_Head(Cnt%)("Bill_Type"))
                    Row_Filter_Str += " and Bill_Book_Type = " & Val(Acc_Sales_Head(Cnt%)("Bill_Book_Type"))
                    Row_Filter_Str += " and Bill_Comp = " & Val(Acc_Sales_Head(Cnt%)("Bill_comp"))
                    Row_Filter_Str += " and Bill_Loca = " & Val(Acc_Sales_Head(Cnt%)("Bill_loca"))
                    Acc_Sales_Detail.RowFilter = Row_Filter_Str

                    ' Must match the detail filter exactly, or the group's tender rows would not
                    ' line up with its detail rows.
                    Row_Filter_Str = "Bill_Date = '" & Format(Acc_Sales_Head(Cnt%)("Bill_Date"), "MM/dd/yyyy") & "'"
                    Row_Filter_Str += " and Bill_Type = " & Val(Acc_Sales_Head(Cnt%)("Bill_Type"))
                    Row_Filter_Str += " and Bill_Book_Type = " & Val(Acc_Sales_Head(Cnt%)("Bill_Book_Type"))
                    Row_Filter_Str += " and Bill_Comp = " & Val(Acc_Sales_Head(Cnt%)("Bill_comp"))
                    Row_Filter_Str += " and Bill_Loca = " & Val(Acc_Sales_Head(Cnt%)("Bill_loca"))
                    Acc_Sales_Tender.RowFilter = Row_Filter_Str

                    ' True selects the grouped mode with the max bill number. A non-empty result
                    ' stops the whole run, so later groups and passes are skipped and
                    ' Process_Completed is not raised.
                    Err_Msg = Process_Sales_Sub(True, Max_Bill_No, Cnt%, Acc_Sales_Head, Acc_Sales_Detail, Acc_Sales_Tender)
                    If Err_Msg <> "" Then
                        Return Err_Msg
                    End If
                Next
            End If

            'Process Outstading Bills
            Sql_FullQuery = "Select * from Tran_Sales_Head with (nolock)"
            ' Catches bills in the first pass's date range that are still unposted after it,
            ' ordered by bill number.
            Sql_FullQuery += " where Bill_AccVouc_No = 0"
            Sql_FullQuery += " and Bill_Date >= '" & Format(Start_Bill_Date, "MM/dd/yyyy") & "' and Bill_Date <= '" & Format(End_Bill_Date, "MM/dd/yyyy") & "'"
            Sql_FullQuery += " and Bill_Status = 1"
            Sql_FullQuery += " Order by Bill_No"
            Con.Remove_DataTable("Acc_sales_head")
            Con.Fill_DataSet(Sql_FullQuery, "Acc_Sales_Head")
            Acc_Sales_Head = New DataView(Con_DataSet.Tables("Acc_Sales_Head"), Date_Filter_Str, "", DataViewRowState.CurrentRows)
            If Acc_Sales_Head.Count > 0 Then
                For Cnt% = 0 To Acc_Sales_Head.Count - 1
                    RaiseEvent Status(Start_Bill_Date, End_Bill_Date, Acc_Sales_Head(Cnt%)("Bill_Date"), Acc_Sales_Head.Count, Cnt% + 1, "")

                    Sql_FullQuery = "Sp_Acc_Sales_OutStanding_Detail"
                    Con.Remove_DataTable("Acc_sales_detail")
                    ' Detail is reloaded from a stored procedure for this single bill on every
                    ' iteration.
                    Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Sales_Detail", "@Bill_No", "int", Val(Acc_Sales_Head(Cnt%)("Bill_No")))
                    Acc_Sales_Detail = New DataView(Con_DataSet.Tables("Acc_Sales_Detail"), "", "", DataViewRowState.CurrentRows)

                    Sql_FullQuery = " Select"
                    Sql_FullQuery += " Bill_Paym_Ledger, Bill_Paym_TenderType, Master_Data_Name"
                    Sql_FullQuery += ", Sum(Bill_Paym_Amount) as Bill_Paym_Amount"
                    Sql_FullQuery += ", Sum(Bill_Paym_Balance) as Bill_Paym_Balance"
                    Sql_FullQuery += ", Sum(Bill_Paym_SrvAmt) as Bill_Paym_SrvAmt"
                    Sql_FullQuery += " from ("
                    Sql_FullQuery += " Select "
                    ' Tender type 6 is booked against the bill's customer code and regrouped as
                    ' type 3. Type 5 takes its name from mast_coupon, type 4 from mast_bank, and
                    ' any other type gets an empty name. For example, two type 6 payments of 100
                    ' and 50 for customer C sum to one row: ledger C, type 3, amount 150.
                    Sql_FullQuery += " case when Bill_Paym_TenderType = 6 then Bill_Cust_Code else Bill_Paym_Ledger end as Bill_Paym_Ledger"
                    Sql_FullQuery += ", case when Bill_Paym_TenderType = 6 then 3 else Bill_Paym_TenderType end Bill_Paym_TenderType"
                    Sql_FullQuery += ", isnull(case when Bill_Paym_TenderType = 5 then isnull(Coupon_Name, '') when Bill_Paym_TenderType = 4 then isnull(Bank_Name, '') end, '') as Master_Data_Name"

                    Sql_FullQuery += ", Bill_Paym_Amount, Bill_Paym_Balance, Bill_Paym_SrvAmt"
                    Sql_FullQuery += " from Tran_Paym_Dtl with (nolock)"
                    Sql_FullQuery += " left outer join mast_coupon on coupon_code = Bill_Paym_Ledger and Bill_Paym_TenderType = 5"
                    Sql_FullQuery += " left outer join mast_bank on bank_code = Bill_Paym_Ledger and Bill_Paym_TenderType = 4"
                    Sql_FullQuery += " inner join (Select Bill_no, Bill_Cust_Code from Tran_Sales_Head with (nolock) where Bill_No = " & Val(Acc_Sales_Head(Cnt%)("Bill_No")) & ") h on Bill_no = Bill_Paym_Tran_No"
                    ' Only payment rows with Bill_Paym_Tran_Type 15 that belong to this bill are
                    ' summed.
                    Sql_FullQuery += " where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = " & Val(Acc_Sales_Head(Cnt%)("Bill_No"))
                    Sql_FullQuery += ") a"
                    Sql_FullQuery += " Group by Bill_Paym_Ledger, Bill_Paym_TenderType, Master_Data_Name"
                    Con.Remove_DataTable("Acc_sales_tender")
                    Con.Fill_DataSet(Sql_FullQuery, "Acc_Sales_Tender")
                    Acc_Sales_Tender = New DataView(Con_DataSet.Tables("Acc_Sales_Tender"), "", "", DataViewRowState.CurrentRows)

                    ' False selects the single-bill mode, passing the bill number in place of the
                    ' max bill number.
                    Err_Msg = Process_Sales_Sub(False, Val(Acc_Sales_Head(Cnt%)("Bill_No")), Cnt%, Acc_Sales_Head, Acc_Sales_Detail, Acc_Sales_Tender)
                    If Err_Msg <> "" Then
                        Return Err_Msg
                    End If
                Next
            End If

            'for agent
            Sql_FullQuery = "Select distinct Bill_No, Bill_Date from Tran_Sales_Head_Agent with (nolock)"
            Sql_FullQuery += " inner join ("
            Sql_FullQuery += " Select Bill_No h_Bill_no, Bill_Date from Tran_Sales_Head with (nolock)"
            Sql_FullQuery += " where "
            ' When the first pass found no dates, Start_Bill_Date stays at the default Date (year
            ' 1), so the range is dropped and every active bill is considered.
            If Year(Start_Bill_Date) > 2000 Then
                Sql_FullQuery += " Bill_Date >= '" & Format(Start_Bill_Date, "MM/dd/yyyy") & "' and Bill_Date <= '" & Format(End_Bill_Date, "MM/dd/yyyy") & "'"
                Sql_FullQuery += " and "
            End If
            Sql_FullQuery += " Bill_Status = 1"
            Sql_FullQuery += " ) h on h_Bill_no = Bill_No"
            Sql_FullQuery += " where Bill_AccVouc_No = 0"
            Sql_FullQuery += " Order by Bill_No"
            Con.Remove_DataTable("Acc_sales_head_Agent")
            Con.Fill_DataSet(Sql_FullQuery, "Acc_sales_head_Agent")
            ' The same current-date filter applies here, using the Bill_Date taken from the joined
            ' head.
            Acc_Sales_Head = New DataView(Con_DataSet.Tables("Acc_sales_head_Agent"), Date_Filter_Str, "", DataViewRowState.CurrentRows)
            If Acc_Sales_Head.Count > 0 Then
                For Cnt% = 0 To Acc_Sales_Head.Count - 1
                    RaiseEvent Status(Start_Bill_Date, End_Bill_Date, Acc_Sales_Head(Cnt%)("Bill_Date"), Acc_Sales_Head.Count, Cnt% + 1, "")
                    ' Each agent bill is posted on its own by bill number.
                    Err_Msg = Process_Agent_OutStanding(Val(Acc_Sales_Head(Cnt%)("Bill_No")))
                    If Err_Msg <> "" Then
                        Return Err_Msg
                    End If
                Next
            End If
            ' Reached only when no pass returned an error.
            RaiseEvent Process_Completed(True)
            Return Err_Msg
        Catch Ex As Exception
            ' Deletes and updates already executed by this method are not undone here, and
            ' Process_Completed is not raised.
            Return Ex.Message
        Finally
            ' Runs on success, early return and exception alike, releasing the views and removing
            ' the named tables.
            Acc_Sales_Head.Dispose()
            Acc_Sales_Detail.Dispose()
            Acc_Sales_Tender.Dispose()
            Con.Remove_DataTable("Acc_Purchase_Head")
            Con.Remove_DataTable("Acc_Purchase_Detail")
            Con.Remove_DataTable("Acc_Purchase_Tender")
        End Try
    End Function
#End Region


End Class
