' Maps the report names of drill-down rows to the reports that build them, and gets the tender
' columns of the receipt reports. Show_Report compares the name without regard to case, then calls
' a Report_ method or hands Show_Rows a query and a column setter. The receipt and due-receipt
' builders take their tender lists from Get_Tender_Names, which reads the columns of
' Tmp_Bill_Payment at run time. Drill_Down_Report sets the shared Drill_Down_Report_Query and
' Drill_Down_Report_Book_Type before it dispatches and resets them afterwards. Because of this, a
' report started from the report bar runs with an empty query and book 1.
Partial Public Class FrmRep_Payment
    Inherits System.Windows.Forms.Form

    Private Enum Report_Period
        Today_Date = 0
        Yesterday_Date = 1
        This_Month = 2
        This_Year = 3
        Custom = 4
    End Enum
    ''' <summary>
    ''' Prop_Tran_Type holds one of these values; the form's Load and Show handlers both choose by
    ''' it.
    ''' </summary>
    Public Enum Report_Payment
        Payment = 0
        Receipt = 1
        DueReceipt = 2
        Expense = 3
        Income = 4
        Chit = 5
        DayEnd = 6
    End Enum

#Region "Get_Tender_Names"
    ''' <summary>
    ''' The tender columns come from the table's own column list, so a tender column added to
    ''' Tmp_Bill_Payment shows up in the receipt reports with no change here. "Generate" returns the
    ''' Sum list for grouped queries, and "Add" returns the plain names.
    ''' </summary>
    Private Function Get_Tender_Names(ByVal Action_type As String) As String
        Try
            Dim Dv_Tender_List As New DataView
            Dim Column_Temp As String
            Dim Col_Query As String
            Dim Col_Query_Report As String
            ' sys.columns is read in the current database; if Tmp_Bill_Payment is not found there,
            ' no rows come back.
            Sql = "Select name From sys.columns where object_id=object_id('Tmp_Bill_Payment')"
            Con.Remove_DataTable("Tender_List", False)
            Con.Fill_DataSet(Sql, "Tender_List", False)
            Dv_Tender_List = New DataView(Con.Con_DataSet.Tables("Tender_List"), "", "", DataViewRowState.CurrentRows)
            With Dv_Tender_List
                For i As Integer = 0 To (.Count - 1)
                    ' Case-sensitive match anywhere in the column name.
                    If .Item(i)("name").ToString.Contains("Tend") Then
                        ' Item("Name") still finds the column read as "name", because a DataRow
                        ' looks a column name up without regard to case when no exact match
                        ' exists.
                        Column_Temp = .Item(i)("Name")
                        Col_Query_Report = Col_Query_Report & Column_Temp & ","
                        ' Tend_Cash and Tend_Card give " Sum(Tend_Cash) As Tend_Cash,
                        ' Sum(Tend_Card) As Tend_Card"; "Add" gets "Tend_Cash,Tend_Card".
                        Col_Query = Col_Query & " Sum(" & Column_Temp & ")" & " As " & Column_Temp & ","
                    End If
                Next
            End With
            ' Drops the trailing comma. With no "Tend" column both strings are still Nothing, so
            ' this throws, the error is shown, and the function returns Nothing.
            Col_Query = Col_Query.Substring(0, Col_Query.Length - 1)
            Col_Query_Report = Col_Query_Report.Substring(0, Col_Query_Report.Length - 1)
            ' Any other action type returns Nothing.
            Select Case Action_type
                Case "Generate"
                    Get_Tender_Names = Col_Query
                Case "Add"
                    Get_Tender_Names = Col_Query_Report
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_Aud_DnDtl", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    
#End Region
#Region "Drill down"
    ''' <summary>
    ''' Runs the report named by a drill-down type (Report_Drill_Down_Report_Type of the report rows).
    ''' </summary>
    Private Sub Show_Report(ByVal Rep_Type As String)
        Try
            ' Both sides are upper-cased, so "recptdetail" matches "RecptDetail". A name with no
            ' case runs nothing and leaves the current report shown.
            Select Case Rep_Type.ToUpper
                Case "IncomeDailySum".ToUpper : Report_IncomeDailySum()
                Case "IncomeDetail".ToUpper : Report_IncomeDetail()
                Case "ChitDailySum".ToUpper : Report_ChitDailySum()
                Case "ChitDetail".ToUpper : Report_ChitDetail()
                Case "ChitMonSum".ToUpper : Report_ChitMonSum()
                Case "ChitLedSum".ToUpper : Report_ChitCustSum()
                Case "IncomeMonSum".ToUpper : Report_IncomeMonSum()
                Case "IncomeLedSum".ToUpper : Report_IncomeLedSum()
                Case "ExpenseLedSum".ToUpper : Report_ExpPaymLedSum()
                Case "ExpenseDetail".ToUpper : Report_ExpPaymDetail()
                Case "DayEndDetail".ToUpper : Report_DayEndDetail()
                Case "PaymApprovDtl".ToUpper : Report_PaymentApproval_detail()
                ' The monthly summaries take only the book type. The daily, distributor, customer
                ' and detail reports also take the drill-down query of the row they came from.
                Case "PaymMonSum".ToUpper : Show_Rows(Get_Report_Payment_MonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type), "Payment Monthly Summary", Sub(R) Set_Report_Payment_MonSum_Columns(R, ""))
                Case "PaymDailySum".ToUpper : Show_Rows(Get_Report_Payment_Dailysum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Payment Daily Summary", Sub(R) Set_Report_Payment_DailySum_Columns(R, ""))
                Case "PaymDistSum".ToUpper : Show_Rows(Get_Report_Payment_Distsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Payment Distributor Summary", Sub(R) Set_Report_Payment_DistSum_Columns(R, ""))
                Case "PaymDetail".ToUpper : Show_Rows(Get_Report_Payment_Dtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Payment Detail", Sub(R) Set_Report_Payment_Dtl_Columns(R, ""))
                ' Get_Tender_Names runs once for the query's Sum list and again for the column
                ' names, and each call reads sys.columns. The names split from "Add" match the
                ' aliases of the sums, so the columns line up with the query.
                Case "RecptMonSum".ToUpper : Show_Rows(Get_Report_Receipt_MonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Tender_Names("Generate")), "Receipt Monthly Summary", Sub(R) Set_Report_Receipt_MonSum_Columns(R, "", Split(Get_Tender_Names("Add"), ",")))
                Case "DueRecptMonSum".ToUpper : Show_Rows(Get_Report_DueReceipt_MonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Tender_Names("Generate")), "Due Receipt Monthly Summary", Sub(R) Set_Report_DueReceipt_MonSum_Columns(R, "", Split(Get_Tender_Names("Add"), ",")))
                Case "RecptDailySum".ToUpper : Show_Rows(Get_Report_Receipt_DailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Tender_Names("Generate"), Drill_Down_Report_Query), "Receipt Daily Summary", Sub(R) Set_Report_Receipt_DailySum_Columns(R, "", Split(Get_Tender_Names("Add"), ",")))
                Case "RecptCustSum".ToUpper : Show_Rows(Get_Report_Receipt_CustSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Tender_Names("Generate"), Drill_Down_Report_Query), "Receipt Customer Summary", Sub(R) Set_Report_Receipt_CustSum_Columns(R, "", Split(Get_Tender_Names("Add"), ",")))
                ' The detail reports pass the plain "Add" list to the query builder instead of the
                ' Sum list.
                Case "RecptDetail".ToUpper : Show_Rows(Get_Report_Receipt_Detail_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Tender_Names("Add"), Drill_Down_Report_Query), "Receipt Detail", Sub(R) Set_Report_Receipt_Detail_Columns(R, "", Split(Get_Tender_Names("Add"), ",")))
                Case "DueRecptDailySum".ToUpper : Show_Rows(Get_Report_DueReceipt_DailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Tender_Names("Generate"), Drill_Down_Report_Query), "Due Receipt Daily Summary", Sub(R) Set_Report_DueReceipt_DailySum_Columns(R, "", Split(Get_Tender_Names("Add"), ",")))
                Case "DueRecptCustSum".ToUpper : Show_Rows(Get_Report_DueReceipt_CustSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Tender_Names("Generate"), Drill_Down_Report_Query), "Due Receipt Customer Summary", Sub(R) Set_Report_DueReceipt_CustSum_Columns(R, "", Split(Get_Tender_Names("Add"), ",")))
                Case "DueRecptDetail".ToUpper : Show_Rows(Get_Report_DueReceipt_Detail_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Tender_Names("Add"), Drill_Down_Report_Query), "Due Receipt Detail", Sub(R) Set_Report_DueReceipt_Detail_Columns(R, "", Split(Get_Tender_Names("Add"), ",")))
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A report row's Drill_Down: the next report runs on the row's query and book type, which then
    ''' go back to empty and book 1.
    ''' </summary>
    Private Sub Drill_Down_Report(ByVal Drill_Down_Query As String, ByVal Report_Type As String, ByVal Repor_Book_Type As Integer)
        ' Show_Report_Rows gets this method as the callback of a report row. The query builders in
        ' Show_Report read the two shared fields, so they must be set before the call. Show_Report
        ' catches its own errors, so the reset below still runs after a failed report.
        Drill_Down_Report_Query = Drill_Down_Query
        Drill_Down_Report_Book_Type = Repor_Book_Type
        Show_Report(Report_Type)
        Drill_Down_Report_Query = String.Empty
        Drill_Down_Report_Book_Type = 1
    End Sub
#End Region
End Class
