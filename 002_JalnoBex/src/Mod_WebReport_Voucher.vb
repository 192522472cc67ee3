''' <summary>
''' Builds the JSON text returned by the web voucher reports: payments, receipts, due receipts,
''' expenses, incomes and chits. Each public function follows the same path. A non-empty
''' CursorStatus first checks the temp table named by CursorName, and "refresh" also regenerates it.
''' Repname then picks one report, whose query is filled into a named table of the shared
''' Con_DataSet, sorted through a DataView, serialized and merged with a column fragment from a
''' setter. The functions share the module-level Sql, Con and Con_DataSet, so each query must be
''' filled and read before the next call reuses them. Failures come back as a string starting with
''' RunTimeErrorMsg instead of being thrown.
''' </summary>
Module Mod_WebReport_Voucher
    Private Sub Initiate()


    End Sub

#Region "Accounts"

#Region "Acc_Expense"

#End Region

#Region "Acc_Income"

#End Region

#Region "Acc_Payment"

#End Region

#Region "Acc_Receipt"

#End Region

#Region "Acc_Chit"

#End Region

#End Region
#Region "Payment"

    ''' <summary>
    ''' Returns one payment report as a JSON object string. Repname selects the report and is
    ''' compared without regard to letter case. CursorName names the temp table that the query
    ''' builders read, and CursorStatus controls whether that table is checked or rebuilt first. An
    ''' empty Repname returns the navigation node JSON instead of a report. Any exception, whether
    ''' raised by a helper or thrown here on purpose, is returned as RunTimeErrorMsg followed by the
    ''' exception message.
    ''' </summary>
    Public Function WebReport_PaymentReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim D_Data As String = ""
        Dim Temp As String = ""
        Dim Error_Report As String = ""
        ' Every payment query builder receives this fixed value 1 as its second argument.
        Dim State_No As Integer = 1
        Dim Currentrows As New Data.DataView
        ' Each branch passes this report object to its column setter, and the Finally block
        ' releases it on every exit path.
        Dim DO_Report As New ZendeNo.Bp_Report(True)
        ' After the column setter runs, the outer characters of whatever this variable holds are
        ' stripped, and the rest is embedded in the result next to the "data" array.
        Dim Str_Fields As String = "json"
        Dim ErrorProfitLoss_GroupBy_Field As String = String.Empty
        Dim ErrorExp_GroupBy_Field As String = String.Empty
        Dim ErrorExp_SubTotal_List As String = String.Empty
        Dim ErrorProfitLoss_Group_Cursor As String = String.Empty
        Dim ErrorIncome_GroupBy_Field As String = String.Empty
        Dim ErrorProfitLoss_SubTotal_No As Integer = 1
        Dim ErrorSale_SubTotal_No As Integer = 1
        Dim ErroBalanceSheet_SubTotal_No As Integer = ErrorSale_SubTotal_No

        ' Everything after this point runs inside the Try, so deliberate throws below and helper
        ' failures all end in the Catch, which turns them into a returned message.
        Try
            Initiate()

            If Cfg_Profit_percentage_by_NetSales = 1 Then
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt"
            Else
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ''Update The Cursor..
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' Rebuilds the payment data under CursorName for FromDate..ToDate. A non-empty
                    ' return is error text and is rethrown, so the report selection below never
                    ' runs after a failed refresh. On success Error_Report is left as "".
                    Error_Report = Generate_Report_Payment(CursorName, FromDate, ToDate, ErrorProfitLoss_Group_Cursor, ErrorProfitLoss_SubTotal_No)
                    If Error_Report <> "" Then Throw New Exception(Error_Report)
                End If
            End If

            ' Both the selector and each Case literal are uppercased, so "paymmonsum" and
            ' "PAYMMONSUM" pick the same branch. A Nothing Repname fails on ToUpper, and that
            ' failure is returned through the Catch.
            Select Case Repname.ToUpper
                ' An empty Repname asks for the report tree rather than a report; the TreeView
                ' exists only for this call.
                Case "".ToUpper

                    Dim Tv_Nodes As New TreeView
                    Dim Str_Json As String = "json"
                    ' The node builder's return value is used directly as this function's result
                    ' when it is valid.
                    Error_Report = Generate_Report_Nodes_Payment(Tv_Nodes, Str_Json)
                    ' InStr returns 0 when the text is absent. Both sides are lowercased, so any
                    ' text containing {"data":[ anywhere passes, in any case. Anything else is
                    ' treated as an error message and thrown.
                    If InStr(Error_Report.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Error_Report)

                Case "PaymMonSum".ToUpper

                    ' The monthly summary query is built only from the cursor name and State_No;
                    ' the dates act only through the cursor built on refresh.
                    Sql = Get_Report_Payment_MonSum_Query(CursorName, State_No)
                    ' The table is removed before each fill under this name, and PaymExpMonSum
                    ' below fills the same name.
                    Con.Remove_DataTable("Payment_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_MonSum_Report", False)
                    ' An empty RowFilter keeps every current row, and the sort string orders them
                    ' by Out_Date ascending. Deleted rows are left out by the CurrentRows state.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_MonSum_Report"), "", "Out_Date", Data.DataViewRowState.CurrentRows)
                    ' ToTable copies the rows in view order. Json.NET writes a DataTable as an
                    ' array of objects keyed by column name, so two rows give "data":[{...},{...}]
                    ' and an empty table gives "data":[].
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Payment_MonSum_Columns(DO_Report, Str_Fields)
                    ' Guards against an empty value, where Len("")-1 would give Mid a negative
                    ' length and throw. The value needs at least its two wrapping characters.
                    If Str_Fields <> "" Then
                        ' Drops the first character. For {"x":1}, whose length is 7, Mid(s,2,6)
                        ' gives "x":1} with the closing brace still attached.
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        ' Drops the last character. Continuing the example, Mid(s,1,5) turns
                        ' "x":1} into "x":1.
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    ' Re-wraps both fragments in one object, so {"x":1} from the setter plus the
                    ' rows give {"x":1,"data":[...]}.
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymDailySum".ToUpper

                    ' ErrorExp_GroupBy_Field is still String.Empty here, because nothing in this
                    ' function assigns it after its declaration.
                    Sql = Get_Report_Payment_Dailysum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Payment_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_DailySum_Report", False)
                    ' The daily summary is also ordered by Out_Date. Its table name is reused by
                    ' the PaymExpDailySum branch.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_DailySum_Report"), "", "Out_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Payment_DailySum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"


                Case "PaymDistSum".ToUpper

                    ' The distributor summary uses the same three inputs as the daily one and
                    ' differs in the builder called.
                    Sql = Get_Report_Payment_Distsum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Payment_DistributorSum_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_DistributorSum_Report", False)
                    ' Rows are ordered alphabetically by Dist_Name. The table name
                    ' Payment_DistributorSum_Report is shared with PaymExpDistSum.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_DistributorSum_Report"), "", "Dist_Name", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Payment_DistSum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"


                Case "PaymChqIssSum".ToUpper

                    ' Unlike the summary branches above, the cheque-issue summary receives
                    ' FromDate and ToDate directly as well as the cursor.
                    Sql = Get_Report_Payment_ChqIssue_Sum_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate)
                    Con.Remove_DataTable("Payment_ChqIssSum_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_ChqIssSum_Report", False)
                    ' Cheque rows are ordered by ChqDate.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_ChqIssSum_Report"), "", "ChqDate", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Payment_ChqIssue_Sum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"


                Case "PaymChqIssDetail".ToUpper

                    ' Passes ErrorProfitLoss_SubTotal_No, which is 1, and
                    ' ErrorProfitLoss_Group_Cursor. That is the same variable handed to
                    ' Generate_Report_Payment when CursorStatus is "refresh".
                    Sql = Get_Report_Payment_ChqIssue_Dtl_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate, ErrorProfitLoss_SubTotal_No, ErrorProfitLoss_Group_Cursor)
                    ' This table name, Expense_ChqIssDtl_Report, is also filled by the
                    ' ExpenseChqIssDetail branch of the expense function. Both go through the
                    ' shared Con_DataSet.
                    Con.Remove_DataTable("Expense_ChqIssDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_ChqIssDtl_Report", False)
                    ' Detail rows are ordered by Vouch_No.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_ChqIssDtl_Report"), "", "Vouch_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Payment_ChqIssue_Dtl_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymDetail".ToUpper

                    ' The payment detail query takes the cursor, State_No and the empty group
                    ' field.
                    Sql = Get_Report_Payment_Dtl_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Payment_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_Dtl_Report", False)
                    ' Payment detail is ordered by Out_No alone, so rows from different dates
                    ' interleave by number.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_Dtl_Report"), "", "Out_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Payment_Dtl_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymAdjustDetail".ToUpper

                    ' The adjustment detail receives the date range, the subtotal number and the
                    ' group cursor variable, in the same order as the cheque detail branch.
                    Sql = Get_Report_Payment_AdjDtl_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate, ErrorProfitLoss_SubTotal_No, ErrorProfitLoss_Group_Cursor)
                    Con.Remove_DataTable("Payment_Dtl_Adjusted_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_Dtl_Adjusted_Report", False)
                    ' Adjusted payments are ordered by Payment_No.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_Dtl_Adjusted_Report"), "", "Payment_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Payment_AdjDtl_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymOutstanding".ToUpper

                    ' Only FromDate reaches the outstanding ledger query, as its single date;
                    ' ToDate is not passed to this branch.
                    Sql = Get_Report_Paym_Out_Ledger_Query(CursorName, State_No, FromDate)
                    Con.Remove_DataTable("Payment_Out_AsonDate", False)
                    Con.Fill_DataSet(Sql, "Payment_Out_AsonDate", False)
                    ' Outstanding balances are listed per distributor, ordered by Dist_Name.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_Out_AsonDate"), "", "Dist_Name", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Paym_Out_Led_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymOutUncleared".ToUpper

                    ' The uncleared-outstanding query takes the same arguments as the other
                    ' distributor summaries and fills its own table.
                    Sql = Get_Report_Payment_DistOut_Uncleared_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Payment_Out_Uncleared", False)
                    Con.Fill_DataSet(Sql, "Payment_Out_Uncleared", False)
                    ' Uncleared rows are also ordered by Dist_Name.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_Out_Uncleared"), "", "Dist_Name", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Payment_DistOut_Uncleared_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymExpMonSum".ToUpper

                    ' Fills Payment_MonSum_Report, the same table name that PaymMonSum uses, so
                    ' the removal just above comes first.
                    Sql = Get_Report_PayExp_Monsum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Payment_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_MonSum_Report", False)
                    ' Rows are ordered by Out_Date, as in the PaymMonSum view.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_MonSum_Report"), "", "Out_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_PayExp_MonSum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymExpDailySum".ToUpper

                    ' Same table name and Out_Date sort as PaymDailySum, with a different query
                    ' builder and column setter.
                    Sql = Get_Report_PayExp_Dailysum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Payment_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_DailySum_Report", False)
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_DailySum_Report"), "", "Out_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_PayExp_DailySum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymExpDistSum".ToUpper

                    ' Reuses Payment_DistributorSum_Report with its own builder. Rows are sorted
                    ' by Dist_Name below.
                    Sql = Get_Report_PayExp_Distsum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Payment_DistributorSum_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_DistributorSum_Report", False)
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_DistributorSum_Report"), "", "Dist_Name", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_PayExp_DistSum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymExpDetail".ToUpper

                    ' Fills the Payment_Dtl_Report name that PaymDetail also uses.
                    Sql = Get_Report_PayExp_Dtl_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Payment_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_Dtl_Report", False)
                    ' The two-key sort orders by Out_Date, then by Out_No within one date. For
                    ' example, number 7 on an earlier date precedes number 3 on a later one.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_Dtl_Report"), "", "Out_Date, Out_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_PayExp_Detail_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymChqPending".ToUpper

                    ' The cheque-pending query gets the dates and subtotal number, but an empty
                    ' string in the last slot where the detail branches pass the group cursor
                    ' variable.
                    Sql = Get_Report_Payment_ChqIssue_NotCleared_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate, ErrorProfitLoss_SubTotal_No, "")
                    Con.Remove_DataTable("Payment_ChqIssUncleared_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_ChqIssUncleared_Report", False)
                    ' Pending cheques are ordered by ChqDate.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_ChqIssUncleared_Report"), "", "ChqDate", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Payment_ChqIssue_NotCleared_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymEPPostDated".ToUpper

                    ' Takes the same argument shape as the cheque-pending branch, including the
                    ' empty final string.
                    Sql = Get_Report_PaymEp_NotTransferred_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate, ErrorProfitLoss_SubTotal_No, "")
                    Con.Remove_DataTable("Payment_EPUnTransferred_Report", False)
                    Con.Fill_DataSet(Sql, "Payment_EPUnTransferred_Report", False)
                    ' These rows are ordered by the REFDT column.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Payment_EPUnTransferred_Report"), "", "REFDT", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_PayEp_NotTransferred_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "PaymEPDetail".ToUpper

                    ' The EP detail passes the group cursor variable in the last slot, as the
                    ' cheque detail and adjustment branches do.
                    Sql = Get_Report_PaymEp_Dtl_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate, ErrorProfitLoss_SubTotal_No, ErrorProfitLoss_Group_Cursor)
                    Con.Remove_DataTable("Expense_PaymEPDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_PaymEPDtl_Report", False)
                    ' Rows are ordered by Vouch_No, like the cheque-issue detail view.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_PaymEPDtl_Report"), "", "Vouch_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_PayEp_Dtl_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"


                Case "PaymApprovDtl".ToUpper

                    ' The approval query receives the date range but no subtotal number or group
                    ' cursor.
                    Sql = Get_Report_Paym_approval_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate)
                    Con.Remove_DataTable("Paym_Appv_Dtl", False)
                    Con.Fill_DataSet(Sql, "Paym_Appv_Dtl", False)
                    ' Rows are ordered by Dist_Name first, then by Out_App_no within each
                    ' distributor.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Paym_Appv_Dtl"), "", "Dist_Name, Out_App_no", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Paym_Approval_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "DayEndDetail".ToUpper

            End Select
        Catch ex As Exception
            ' Returning from the Catch still runs the Finally block first. Callers must inspect
            ' the text for the RunTimeErrorMsg prefix, because both success and failure arrive as
            ' a String.
            Return RunTimeErrorMsg & ex.Message
        Finally
            ' Runs on success, on error and on early return, so the report object is never kept
            ' past the call.
            DO_Report = Nothing
        End Try

        ' Holds the JSON built by the chosen branch. When no branch assigns it, the value is the
        ' "" left after a successful refresh or from its declaration.
        Return Error_Report

    End Function

#End Region

#Region "Receipt"

    ''' <summary>
    ''' Produces a receipt report as JSON, following the same refresh-then-select path as the
    ''' payment function. It also loads tender names, which the summary and detail queries and their
    ''' column setters use.
    ''' </summary>
    Public Function WebReport_ReceiptReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String

        Dim D_Data As String = ""
        Dim Temp As String = ""
        Dim Error_Report As String = ""
        ' Both tender lookups run before the Try block, so an exception from Get_Tender_Names
        ' reaches the caller directly instead of being returned as a RunTimeErrorMsg string.
        Dim Tender_list As String = Get_Tender_Names("Generate", 0)
        Dim Tender_list_Add As String = Get_Tender_Names("Add", 0)
        Dim TenderTxtAdd() As String
        Dim State_No As Integer = 1
        ' Splitting on a comma turns the "Add" list into an array for the column setters. An empty
        ' list yields a one-element array holding "", not an empty array.
        TenderTxtAdd = Tender_list_Add.Split(",")
        Dim Currentrows As New Data.DataView

        ' The report object lives only for this call and is cleared in the Finally block.
        Dim DO_Report As New ZendeNo.Bp_Report(True)
        Dim Str_Fields As String = "json"
        Dim ErrorProfitLoss_GroupBy_Field As String = String.Empty
        Dim ErrorExp_GroupBy_Field As String = String.Empty
        Dim ErrorExp_SubTotal_List As String = String.Empty
        Dim ErrorProfitLoss_Group_Cursor As String = String.Empty
        Dim ErrorIncome_GroupBy_Field As String = String.Empty
        Dim ErrorProfitLoss_SubTotal_No As Integer = 1
        Dim ErrorSale_SubTotal_No As Integer = 1
        Dim ErroBalanceSheet_SubTotal_No As Integer = ErrorSale_SubTotal_No

        ' Failures from here on, including the deliberate throws after refresh and node building,
        ' are returned as text by the Catch.
        Try
            Initiate()

            If Cfg_Profit_percentage_by_NetSales = 1 Then
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt"
            Else
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ''Update The Cursor..
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' A non-empty result from the receipt generator is rethrown, so no receipt
                    ' query runs after a failed rebuild.
                    Error_Report = Generate_Report_Receipt(CursorName, FromDate, ToDate, ErrorProfitLoss_Group_Cursor, ErrorProfitLoss_SubTotal_No)
                    If Error_Report <> "" Then Throw New Exception(Error_Report)
                End If
            End If

            Select Case Repname.ToUpper
                ' An empty report name returns the receipt tree JSON from the node builder.
                Case "".ToUpper

                    Dim Tv_Nodes As New TreeView
                    Dim Str_Json As String = "json"
                    Error_Report = Generate_Report_Nodes_Receipt(Tv_Nodes, Str_Json)
                    ' Unless the node output contains {"data":[ in any case, the whole output is
                    ' thrown and comes back prefixed by RunTimeErrorMsg.
                    If InStr(Error_Report.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Error_Report)

                Case "RecptMonSum".ToUpper

                    ' The monthly receipt query receives the comma-joined "Generate" tender list
                    ' as a single string.
                    Sql = Get_Report_Receipt_MonSum_Query(CursorName, State_No, Tender_list)
                    Con.Remove_DataTable("Receipt_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Receipt_MonSum_Report", False)
                    ' Rows are ordered by Out_Date.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Receipt_MonSum_Report"), "", "Out_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    ' The column setter receives the split "Add" list, while the query above uses
                    ' the "Generate" list. Both come from Get_Tender_Names.
                    Set_Report_Receipt_MonSum_Columns(DO_Report, Str_Fields, TenderTxtAdd)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "RecptDailySum".ToUpper

                    ' The daily receipt query adds the still-empty group field after the tender
                    ' list.
                    Sql = Get_Report_Receipt_DailySum_Query(CursorName, State_No, Tender_list, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Receipt_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Receipt_DailySum_Report", False)
                    ' Daily receipts are also ordered by Out_Date.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Receipt_DailySum_Report"), "", "Out_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Receipt_DailySum_Columns(DO_Report, Str_Fields, TenderTxtAdd)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "RecptCustSum".ToUpper

                    ' The customer summary also takes the "Generate" tender list and the empty
                    ' group field.
                    Sql = Get_Report_Receipt_CustSum_Query(CursorName, State_No, Tender_list, ErrorExp_GroupBy_Field)
                    ' Fills Receipt_DailySum_Report, the same name the daily branch uses, so the
                    ' earlier table is removed first.
                    Con.Remove_DataTable("Receipt_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Receipt_DailySum_Report", False)
                    ' Customer rows are ordered by Cust_Name.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Receipt_DailySum_Report"), "", "Cust_Name", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Receipt_CustSum_Columns(DO_Report, Str_Fields, TenderTxtAdd)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "RecptDetail".ToUpper

                    ' Detail is the only receipt query that gets Tender_list_Add, the "Add" list,
                    ' instead of Tender_list.
                    Sql = Get_Report_Receipt_Detail_Query(CursorName, State_No, Tender_list_Add, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Receipt_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "Receipt_Dtl_Report", False)
                    ' Detail rows are ordered by Out_No.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Receipt_Dtl_Report"), "", "Out_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Receipt_Detail_Columns(DO_Report, Str_Fields, TenderTxtAdd)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "RecptAdjustDetail".ToUpper

                    ' Adjustment detail passes ErrorSale_SubTotal_No, also 1, after the group
                    ' cursor variable, and takes no tender list.
                    Sql = Get_Report_Receipt_AdjDtl_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate, ErrorProfitLoss_SubTotal_No, ErrorProfitLoss_Group_Cursor, ErrorSale_SubTotal_No)
                    Con.Remove_DataTable("Receipt_Dtl_Adjusted_Report", False)
                    Con.Fill_DataSet(Sql, "Receipt_Dtl_Adjusted_Report", False)
                    ' Adjusted receipts are ordered by Receipt_No. The due-receipt function fills
                    ' this same table name.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Receipt_Dtl_Adjusted_Report"), "", "Receipt_No", Data.DataViewRowState.CurrentRows)

                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    ' This column setter gets no tender array, unlike the other receipt setters.
                    Set_Report_Receipt_AdjDtl_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"
            End Select

        Catch ex As Exception
            ' The message is RunTimeErrorMsg joined directly to the exception text; nothing is
            ' inserted between them.
            Return RunTimeErrorMsg & ex.Message
        Finally
            DO_Report = Nothing
        End Try
        ' Returns the selected report's JSON, or "" when no branch assigned a value.
        Return Error_Report

    End Function

#End Region

#Region "Due Receipt"

    ''' <summary>
    ''' Returns a due-receipt report as JSON. It follows the receipt function's path but passes the
    ''' Cfg_Collection_Management setting to the cursor rebuild and to the counter summary.
    ''' </summary>
    Public Function WebReport_DueReceiptReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String

        Dim D_Data As String = ""
        Dim Temp As String = ""
        Dim Error_Report As String = ""
        Dim Tender_list As String = Get_Tender_Names("Generate", 0)
        ' Like the receipt function, these lookups sit outside the Try, so their failures are not
        ' converted to a message string.
        Dim Tender_list_Add As String = Get_Tender_Names("Add", 0)
        Dim TenderTxtAdd() As String
        Dim State_No As Integer = 1
        ' The split array goes to the column setters; the unsplit strings go to the queries.
        TenderTxtAdd = Tender_list_Add.Split(",")
        Dim Currentrows As New Data.DataView

        Dim DO_Report As New ZendeNo.Bp_Report(True)
        Dim Str_Fields As String = "json"
        Dim ErrorProfitLoss_GroupBy_Field As String = String.Empty
        Dim ErrorExp_GroupBy_Field As String = String.Empty
        Dim ErrorExp_SubTotal_List As String = String.Empty
        Dim ErrorProfitLoss_Group_Cursor As String = String.Empty
        Dim ErrorIncome_GroupBy_Field As String = String.Empty
        Dim ErrorProfitLoss_SubTotal_No As Integer = 1
        Dim ErrorSale_SubTotal_No As Integer = 1
        Dim ErroBalanceSheet_SubTotal_No As Integer = ErrorSale_SubTotal_No

        ' From this point every failure, deliberate or not, is returned as RunTimeErrorMsg plus
        ' the message.
        Try
            Initiate()

            If Cfg_Profit_percentage_by_NetSales = 1 Then
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt"
            Else
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ''Update The Cursor..
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' Besides the date range, the rebuild receives Cfg_Collection_Management. Any
                    ' non-empty result is rethrown.
                    Error_Report = Generate_Report_DueReceipt(CursorName, FromDate, ToDate, ErrorProfitLoss_Group_Cursor, ErrorProfitLoss_SubTotal_No, Cfg_Collection_Management)
                    If Error_Report <> "" Then Throw New Exception(Error_Report)
                End If
            End If

            Select Case Repname.ToUpper
                ' An empty name returns the due-receipt tree built by the node generator.
                Case "".ToUpper

                    Dim Tv_Nodes As New TreeView
                    Dim Str_Json As String = "json"
                    Error_Report = Generate_Report_Nodes_DueReceipt(Tv_Nodes, Str_Json)
                    ' The node text must contain {"data":[ in any case; otherwise it is thrown as
                    ' an error.
                    If InStr(Error_Report.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Error_Report)

                Case "DueRecptMonSum".ToUpper

                    ' The monthly due-receipt query uses the "Generate" tender list.
                    Sql = Get_Report_DueReceipt_MonSum_Query(CursorName, State_No, Tender_list)
                    Con.Remove_DataTable("DueReceipt_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "DueReceipt_MonSum_Report", False)
                    ' Rows are ordered by Due_Date, not Out_Date as in the receipt reports.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("DueReceipt_MonSum_Report"), "", "Due_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_DueReceipt_MonSum_Columns(DO_Report, Str_Fields, TenderTxtAdd)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "DueRecptDailySum".ToUpper

                    ' The daily due-receipt query passes the empty group field after the tender
                    ' list.
                    Sql = Get_Report_DueReceipt_DailySum_Query(CursorName, State_No, Tender_list, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("DueReceipt_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "DueReceipt_DailySum_Report", False)
                    ' Rows are ordered by Due_Date.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("DueReceipt_DailySum_Report"), "", "Due_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_DueReceipt_DailySum_Columns(DO_Report, Str_Fields, TenderTxtAdd)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "DueRecptCtrSum".ToUpper

                    ' The counter summary is the only due-receipt query given
                    ' Cfg_Collection_Management.
                    Sql = Get_Report_DueReceipt_CtrSum_Query(CursorName, State_No, Tender_list, ErrorExp_GroupBy_Field, Cfg_Collection_Management)
                    Con.Remove_DataTable("DueReceipt_CtrSum_Report", False)
                    Con.Fill_DataSet(Sql, "DueReceipt_CtrSum_Report", False)
                    ' Rows are ordered by Ctr_Code.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("DueReceipt_CtrSum_Report"), "", "Ctr_Code", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    ' The column setter receives the same Cfg_Collection_Management value as the
                    ' query above.
                    Set_Report_DueReceipt_CtrSum_Columns(DO_Report, Str_Fields, TenderTxtAdd, Cfg_Collection_Management)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "DueRecptCustSum".ToUpper

                    ' The customer summary takes the same arguments as the daily branch.
                    Sql = Get_Report_DueReceipt_CustSum_Query(CursorName, State_No, Tender_list, ErrorExp_GroupBy_Field)
                    ' Reuses the DueReceipt_DailySum_Report table name, so the previous table is
                    ' removed before the fill.
                    Con.Remove_DataTable("DueReceipt_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "DueReceipt_DailySum_Report", False)
                    ' Rows are ordered by Cust_Name.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("DueReceipt_DailySum_Report"), "", "Cust_Name", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_DueReceipt_CustSum_Columns(DO_Report, Str_Fields, TenderTxtAdd)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "DueRecptDetail".ToUpper

                    ' As in the receipt function, only the detail query receives the "Add" tender
                    ' list string.
                    Sql = Get_Report_DueReceipt_Detail_Query(CursorName, State_No, Tender_list_Add, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("DueReceipt_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "DueReceipt_Dtl_Report", False)
                    ' Detail rows are ordered by Due_No.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("DueReceipt_Dtl_Report"), "", "Due_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_DueReceipt_Detail_Columns(DO_Report, Str_Fields, TenderTxtAdd)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "DueRecptAdjustDetail".ToUpper

                    ' The adjustment branch passes the date range, both subtotal numbers and the
                    ' group cursor variable.
                    Sql = Get_Report_DueReceipt_AdjDtl_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate, ErrorProfitLoss_SubTotal_No, ErrorProfitLoss_Group_Cursor, ErrorSale_SubTotal_No)
                    ' Fills Receipt_Dtl_Adjusted_Report, the table name also used by
                    ' RecptAdjustDetail in the receipt function.
                    Con.Remove_DataTable("Receipt_Dtl_Adjusted_Report", False)
                    Con.Fill_DataSet(Sql, "Receipt_Dtl_Adjusted_Report", False)
                    ' Rows are ordered by Receipt_No.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Receipt_Dtl_Adjusted_Report"), "", "Receipt_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_DueReceipt_AdjDtl_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"
            End Select
        Catch ex As Exception
            ' Failures are returned rather than thrown, so callers must check the text.
            Return RunTimeErrorMsg & ex.Message
        Finally
            DO_Report = Nothing
        End Try
        ' The result is the branch's JSON, or "" when no branch set it.
        Return Error_Report
    End Function

#End Region

#Region "Expense"

    ''' <summary>
    ''' Returns an expense report as JSON. The refresh-then-select flow is the same as the payment
    ''' function's, with the expense generator, node builder and query builders. The branches order
    ''' rows by voucher date, voucher number or ledger name.
    ''' </summary>
    Public Function WebReport_ExpenseReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String

        Dim D_Data As String = ""
        Dim Temp As String = ""
        Dim Error_Report As String = ""
        Dim Tender_list As String = Get_Tender_Names("Generate", 0)
        Dim Tender_list_Add As String = Get_Tender_Names("Add", 0)
        Dim TenderTxtAdd() As String
        Dim State_No As Integer = 1
        ' An empty "Add" list still splits into one empty element.
        TenderTxtAdd = Tender_list_Add.Split(",")
        Dim Currentrows As New Data.DataView

        Dim DO_Report As New ZendeNo.Bp_Report(True)
        Dim Str_Fields As String = "json"
        Dim ErrorProfitLoss_GroupBy_Field As String = String.Empty
        Dim ErrorExp_GroupBy_Field As String = String.Empty
        Dim ErrorExp_SubTotal_List As String = String.Empty
        Dim ErrorProfitLoss_Group_Cursor As String = String.Empty
        Dim ErrorIncome_GroupBy_Field As String = String.Empty
        Dim ErrorProfitLoss_SubTotal_No As Integer = 1
        Dim ErrorSale_SubTotal_No As Integer = 1
        Dim ErroBalanceSheet_SubTotal_No As Integer = ErrorSale_SubTotal_No

        ' Errors raised below, including rethrown generator messages, come back through the Catch
        ' as text.
        Try
            Initiate()

            If Cfg_Profit_percentage_by_NetSales = 1 Then
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt"
            Else
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ''Update The Cursor..
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' The expense cursor is rebuilt for FromDate..ToDate, and any returned text
                    ' aborts the call as an error.
                    Error_Report = Generate_Report_Expense(CursorName, FromDate, ToDate, ErrorProfitLoss_Group_Cursor, ErrorProfitLoss_SubTotal_No)
                    If Error_Report <> "" Then Throw New Exception(Error_Report)
                End If
            End If

            Select Case Repname.ToUpper
                ' An empty Repname returns the expense tree JSON.
                Case "".ToUpper

                    Dim Tv_Nodes As New TreeView
                    Dim Str_Json As String = "json"
                    Error_Report = Generate_Report_Nodes_Expense(Tv_Nodes, Str_Json)
                    ' Node output without {"data":[ in any case is treated as an error and thrown.
                    If InStr(Error_Report.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Error_Report)

                Case "ExpenseMonSum".ToUpper

                    ' The monthly expense query takes only the cursor name and State_No.
                    Sql = Get_Report_Exp_MonSum_Query(CursorName, State_No)
                    Con.Remove_DataTable("Expense_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_MonSum_Report", False)
                    ' Expense rows are ordered by Vouch_Date.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_MonSum_Report"), "", "Vouch_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Exp_MonSum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "ExpenseDailySum".ToUpper

                    ' The daily expense query adds the empty group field.
                    Sql = Get_Report_Exp_DailySum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Expense_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_DailySum_Report", False)
                    ' Daily expense rows are ordered by Vouch_Date.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_DailySum_Report"), "", "Vouch_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Exp_DailySum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"


                Case "ExpenseLedSum".ToUpper

                    ' Fills Expense_DailySum_Report, which the ExpenseDailySum, ExpPaymDailySum
                    ' and ExpPaymLedSum branches also fill.
                    Sql = Get_Report_Exppaym_LedSum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Expense_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_DailySum_Report", False)
                    ' Ledger summaries are ordered alphabetically by Ledger_Name.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_DailySum_Report"), "", "Ledger_Name", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Exppaym_LedSum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "ExpenseChqIssSum".ToUpper

                    ' The cheque summary receives the date range and subtotal number with an empty
                    ' final string.
                    Sql = Get_Report_Exp_ChqIssue_Sum_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate, ErrorProfitLoss_SubTotal_No, "")
                    Con.Remove_DataTable("Expense_ChqIssSum_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_ChqIssSum_Report", False)
                    ' Rows are ordered by ChqDate.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_ChqIssSum_Report"), "", "ChqDate", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Exp_ChqIssue_Sum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"


                Case "ExpenseChqIssDetail".ToUpper

                    ' Cheque detail here passes "" as the final argument, where the payment
                    ' function's cheque detail passes the group cursor variable.
                    Sql = Get_Report_Exp_ChqIssue_Dtl_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate, ErrorProfitLoss_SubTotal_No, "")
                    ' This table name is shared with PaymChqIssDetail in the payment function.
                    Con.Remove_DataTable("Expense_ChqIssDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_ChqIssDtl_Report", False)
                    ' Rows are ordered by Vouch_No.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_ChqIssDtl_Report"), "", "Vouch_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Exp_ChqIssue_Dtl_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "ExpenseDetail".ToUpper

                    ' The detail query takes the cursor, State_No and the empty group field.
                    Sql = Get_Report_Exppaym_Dtl_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Expense_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_Dtl_Report", False)
                    ' Detail rows are ordered by Vouch_No alone.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_Dtl_Report"), "", "Vouch_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Exppaym_Dtl_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "ExpenseGstDtl".ToUpper

                    ' The GST detail takes the same argument list as the cheque detail branch in
                    ' this function.
                    Sql = Get_Report_Exp_Gst_Dtl_Query(CursorName, State_No, ErrorExp_GroupBy_Field, FromDate, ToDate, ErrorProfitLoss_SubTotal_No, "")
                    Con.Remove_DataTable("Expense_GStDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_GStDtl_Report", False)
                    ' GST rows are ordered by Vouch_No.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_GStDtl_Report"), "", "Vouch_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Exp_Gst_Dtl_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "ExpPaymMonSum".ToUpper

                    ' Fills Expense_MonSum_Report, the table that ExpenseMonSum also uses.
                    Sql = Get_Report_ExpPaym_MonSum_Query(CursorName, State_No)
                    Con.Remove_DataTable("Expense_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_MonSum_Report", False)
                    ' Rows are ordered by Vouch_Date.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_MonSum_Report"), "", "Vouch_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_ExpPaym_MonSum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "ExpPaymDailySum".ToUpper

                    ' Shares the Expense_DailySum_Report name with three other expense branches.
                    Sql = Get_Report_ExpPaym_DailySum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Expense_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_DailySum_Report", False)
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_DailySum_Report"), "", "Vouch_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_ExpPaym_DailySum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "ExpPaymLedSum".ToUpper

                    ' The ledger summary sorts by Ledger_Name below and shares its table name with
                    ' the other daily and ledger expense branches.
                    Sql = Get_Report_Exp_LedSum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Expense_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_DailySum_Report", False)
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_DailySum_Report"), "", "Ledger_Name", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Exp_LedSum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "ExpPaymDetail".ToUpper

                    ' Fills Expense_Dtl_Report, the same name as the ExpenseDetail branch.
                    Sql = Get_Report_Exp_Detail_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Expense_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "Expense_Dtl_Report", False)
                    ' Sorts by Vouch_Date, then Vouch_No within each date, unlike ExpenseDetail,
                    ' which sorts by number only.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Expense_Dtl_Report"), "", "Vouch_Date, Vouch_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Exp_Detail_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

            End Select

        Catch ex As Exception
            ' The caller receives RunTimeErrorMsg followed by the message instead of an exception.
            Return RunTimeErrorMsg & ex.Message
        Finally
            DO_Report = Nothing
        End Try
        ' Returns the branch's JSON, or "" when no branch assigned it.
        Return Error_Report

    End Function

#End Region

#Region "Income"

    ''' <summary>
    ''' Returns an income report as JSON using the shared refresh-then-select path. It has the
    ''' monthly, daily, ledger and detail variants.
    ''' </summary>
    Public Function WebReport_IncomeReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String

        Dim D_Data As String = ""
        Dim Temp As String = ""
        Dim Error_Report As String = ""
        Dim Tender_list As String = Get_Tender_Names("Generate", 0)
        Dim Tender_list_Add As String = Get_Tender_Names("Add", 0)
        Dim TenderTxtAdd() As String
        Dim State_No As Integer = 1
        TenderTxtAdd = Tender_list_Add.Split(",")
        Dim Currentrows As New Data.DataView

        Dim DO_Report As New ZendeNo.Bp_Report(True)
        Dim Str_Fields As String = "json"
        Dim ErrorProfitLoss_GroupBy_Field As String = String.Empty
        Dim ErrorExp_GroupBy_Field As String = String.Empty
        Dim ErrorExp_SubTotal_List As String = String.Empty
        Dim ErrorProfitLoss_Group_Cursor As String = String.Empty
        Dim ErrorIncome_GroupBy_Field As String = String.Empty
        Dim ErrorProfitLoss_SubTotal_No As Integer = 1
        Dim ErrorSale_SubTotal_No As Integer = 1
        Dim ErroBalanceSheet_SubTotal_No As Integer = ErrorSale_SubTotal_No

        ' Errors from here on, including rethrown generator text, are returned through the Catch.
        Try
            Initiate()

            If Cfg_Profit_percentage_by_NetSales = 1 Then
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt"
            Else
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ''Update The Cursor..
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' Returned text from the income generator is thrown, so no income query runs
                    ' after a failed rebuild.
                    Error_Report = Generate_Report_Income(CursorName, FromDate, ToDate, ErrorProfitLoss_Group_Cursor, ErrorProfitLoss_SubTotal_No)
                    If Error_Report <> "" Then Throw New Exception(Error_Report)
                End If
            End If

            Select Case Repname.ToUpper
                ' An empty report name returns the income tree JSON.
                Case "".ToUpper

                    Dim Tv_Nodes As New TreeView
                    Dim Str_Json As String = "json"
                    Error_Report = Generate_Report_Nodes_Income(Tv_Nodes, Str_Json)
                    ' Node output missing {"data":[ is rethrown as an error.
                    If InStr(Error_Report.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Error_Report)

                Case "IncomeMonSum".ToUpper


                    ' The monthly income query receives only the cursor name and State_No.
                    Sql = Get_Report_Income_MonSum_Query(CursorName, State_No)
                    Con.Remove_DataTable("Income_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Income_MonSum_Report", False)
                    ' Rows are ordered by Vouch_Date.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Income_MonSum_Report"), "", "Vouch_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Income_MonSum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "IncomeDailySum".ToUpper

                    ' The daily income query adds the empty group field.
                    Sql = Get_Report_Income_DailySum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Income_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Income_DailySum_Report", False)
                    ' Daily income rows are ordered by Vouch_Date.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Income_DailySum_Report"), "", "Vouch_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Income_DailySum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "IncomeLedSum".ToUpper

                    ' Reuses the Income_DailySum_Report table name from the daily branch.
                    Sql = Get_Report_Income_LedSum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Income_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Income_DailySum_Report", False)
                    ' Ledger rows are ordered by Ledger_Name.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Income_DailySum_Report"), "", "Ledger_Name", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Income_LedSum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"


                Case "IncomeDetail".ToUpper

                    ' The income detail query takes the cursor, State_No and the empty group
                    ' field.
                    Sql = Get_Report_Income_Detail_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Income_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "Income_Dtl_Report", False)
                    ' Detail rows are ordered by Vouch_No.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Income_Dtl_Report"), "", "Vouch_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Income_Detail_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

            End Select

        Catch ex As Exception
            ' Returned, not thrown: the text starts with RunTimeErrorMsg.
            Return RunTimeErrorMsg & ex.Message
        Finally
            DO_Report = Nothing
        End Try
        ' Returns the branch's JSON, or "" when no branch set it.
        Return Error_Report

    End Function

#End Region

#Region "ChitReports"
    ''' <summary>
    ''' Returns a chit report as JSON through the same refresh-then-select path. Every chit view
    ''' sorts by Chit_Name first, so each chit's rows stay together.
    ''' </summary>
    Public Function WebReport_ChitReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String

        Dim D_Data As String = ""
        Dim Temp As String = ""
        Dim Error_Report As String = ""

        Dim Tender_list As String = Get_Tender_Names("Generate", 0)
        Dim Tender_list_Add As String = Get_Tender_Names("Add", 0)
        Dim TenderTxtAdd() As String
        Dim State_No As Integer = 1
        ' An empty "Add" list splits into one empty element.
        TenderTxtAdd = Tender_list_Add.Split(",")
        Dim Currentrows As New Data.DataView

        Dim DO_Report As New ZendeNo.Bp_Report(True)
        Dim Str_Fields As String = "json"
        Dim ErrorProfitLoss_GroupBy_Field As String = String.Empty
        Dim ErrorExp_GroupBy_Field As String = String.Empty
        Dim ErrorExp_SubTotal_List As String = String.Empty
        Dim ErrorProfitLoss_Group_Cursor As String = String.Empty
        Dim ErrorIncome_GroupBy_Field As String = String.Empty
        Dim ErrorProfitLoss_SubTotal_No As Integer = 1
        Dim ErrorSale_SubTotal_No As Integer = 1
        Dim ErroBalanceSheet_SubTotal_No As Integer = ErrorSale_SubTotal_No

        ' From here every failure is converted to a returned message.
        Try
            Initiate()

            If Cfg_Profit_percentage_by_NetSales = 1 Then
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt"
            Else
                ErrorProfitLoss_GroupBy_Field = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ''Update The Cursor..
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' The chit generator rebuilds the cursor for the date range, and a non-empty
                    ' result is thrown as an error.
                    Error_Report = Generate_Report_Chit(CursorName, FromDate, ToDate, ErrorProfitLoss_Group_Cursor, ErrorProfitLoss_SubTotal_No)
                    If Error_Report <> "" Then Throw New Exception(Error_Report)
                End If
            End If

            Select Case Repname.ToUpper
                ' An empty name returns the chit tree JSON.
                Case "".ToUpper

                    Dim Tv_Nodes As New TreeView
                    Dim Str_Json As String = "json"
                    Error_Report = Generate_Report_Nodes_Chit(Tv_Nodes, Str_Json)
                    ' Node output must contain {"data":[ in any case or it is thrown as an error.
                    If InStr(Error_Report.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Error_Report)
                Case "ChitMonSum".ToUpper


                    ' Unlike the other monthly queries, the chit monthly query also receives the
                    ' empty group field.
                    Sql = Get_Report_Chit_MonSum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Chit_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Chit_MonSum_Report", False)
                    ' Rows are grouped by Chit_Name, then by Chit_Date within each chit.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Chit_MonSum_Report"), "", "Chit_Name, Chit_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Chit_MonSum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "ChitDailySum".ToUpper

                    ' The daily chit query uses the same arguments as the monthly one.
                    Sql = Get_Report_Chit_DailySum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Chit_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Chit_DailySum_Report", False)
                    ' Sorted by chit name, then by date within each chit.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Chit_DailySum_Report"), "", "Chit_Name, Chit_Date", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Chit_DailySum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"


                Case "ChitLedSum".ToUpper

                    ' The ChitLedSum branch runs the customer-summary query and fills the daily
                    ' table name.
                    Sql = Get_Report_Chit_CustSum_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Chit_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Chit_DailySum_Report", False)
                    ' Ordered by Chit_Name, then by Cust_Name within each chit.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Chit_DailySum_Report"), "", "Chit_Name, Cust_Name", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Chit_CustSum_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

                Case "ChitDetail".ToUpper

                    ' The chit detail query takes the cursor, State_No and the empty group field.
                    Sql = Get_Report_Chit_Detail_Query(CursorName, State_No, ErrorExp_GroupBy_Field)
                    Con.Remove_DataTable("Chit_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "Chit_Dtl_Report", False)
                    ' Ordered by Chit_Name, then Chit_No, so numbers restart the ordering for each
                    ' chit.
                    Currentrows = New Data.DataView(Con_DataSet.Tables("Chit_Dtl_Report"), "", "Chit_Name, Chit_No", Data.DataViewRowState.CurrentRows)
                    D_Data = """data"":" + Newtonsoft.Json.JsonConvert.SerializeObject(Currentrows.ToTable())
                    Set_Report_Chit_Detail_Columns(DO_Report, Str_Fields)
                    If Str_Fields <> "" Then
                        Str_Fields = Mid(Str_Fields, 2, Len(Str_Fields) - 1)
                        Str_Fields = Mid(Str_Fields, 1, Len(Str_Fields) - 1)
                    End If
                    Error_Report = "{" & Str_Fields & "," & D_Data & "}"

            End Select

        Catch ex As Exception
            ' Failures arrive at the caller as RunTimeErrorMsg plus the exception text.
            Return RunTimeErrorMsg & ex.Message
        Finally
            DO_Report = Nothing
        End Try
        ' Returns the branch's JSON, or "" when no branch assigned it.
        Return Error_Report

    End Function
#End Region
End Module
