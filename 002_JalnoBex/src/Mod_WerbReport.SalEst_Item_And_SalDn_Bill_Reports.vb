' Builds JSON text for two web reports: item-wise sale estimates and bill-wise sales DNs. Each
' function picks a net-amount SQL expression from a config flag and checks variant availability.
' When CursorStatus is "refresh", it regenerates the report table named by CursorName, then
' dispatches on Repname. An empty Repname yields tree-node JSON; each named sub-report fills a
' DataTable in the shared Con_DataSet, sorts it, serializes it under "data" and merges it with
' column definitions. Errors come back as text prefixed by RunTimeErrorMsg, never as exceptions.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ZendeNo

Partial Module Mod_WerbReport




    ''' <summary>
    ''' Returns either report JSON or an error string; callers must check for the RunTimeErrorMsg
    ''' prefix to tell them apart.
    ''' </summary>
    Public Function WebReport_SalEstItemReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String

        Dim Json_Str As String = ""
        Dim Node_Str As String = ""
        Dim Node_Cursor As String = ""
        Dim Node_Cursor_Loop As Integer = 1
        Dim Dv As New DataView
        Dim Bp_Reports As New Bp_Report(True)
        Dim Columns_Array As String = "json"

        Dim Order_Field As String = String.Empty
        Dim Condition_Field As String = String.Empty
        Dim Group_Field As String = String.Empty
        Dim Having_Condition_Field As String = String.Empty
        Dim Net_Amt_Field As String = String.Empty
        ' GstSetOff is always 1 here and Condition_Field stays empty, so the regeneration below
        ' gets no caller-supplied filter.
        Dim GstSetOff As Integer = 1
        Dim Prefix_Tables As Integer = 1

        Try
            Call Initiate()
            ' Net_Amt_Field is SQL expression text, not a value: flag 1 measures net sales
            ' including VAT, any other value subtracts bill_Vat_amt inside the query.
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Net_Amt_Field = "Bill_Net_Amt"
            Else
                Net_Amt_Field = "Bill_Net_Amt-bill_Vat_amt"
            End If

            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            ' An empty status skips table handling entirely; any non-empty status checks the
            ' table, but only "refresh" (case-insensitive) rebuilds it for FromDate..ToDate.
            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)

                If CursorStatus.ToUpper = "refresh".ToUpper() Then
                    ' The generator signals success with an empty string; any other text is its
                    ' error message and is rethrown so the Catch returns it.
                    Node_Str = Generate_Report_SalEst_ItemWise(CursorName, FromDate, ToDate, Condition_Field, GstSetOff, Net_Amt_Field)
                    If Node_Str <> "" Then
                        Throw New Exception(Node_Str)
                    End If
                End If

            End If

            ' A Repname matching no case leaves Node_Str as the empty string, which is what the
            ' function returns.
            Select Case Repname.ToUpper()
                Case ""
                    Dim TV_Report As New TreeView
                    Node_Str = Generate_Report_Nodes_SalEst_Itemwise(TV_Report, "json")
                    ' The tree-node builder returns its error as plain text, so output lacking
                    ' {"data":[ (compared in lower case) is treated as a failure.
                    If InStr(Node_Str.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(Node_Str)
                    End If

                Case "EstProdSum".ToUpper()

                    Sql = Get_Report_SalEstt_ItemWise_ProdSum_Query(CursorName, Node_Cursor_Loop, Having_Condition_Field, Net_Amt_Field)
                    ' The table is dropped before refilling so rows from an earlier call do not
                    ' stay in the shared dataset.
                    Con.Remove_DataTable("SalesEst_ProdSum_Report", False)
                    Con.Fill_DataSet(Sql, "SalesEst_ProdSum_Report", False)
                    ' The DataView has no row filter and sorts by Item_Name, and ToTable copies
                    ' rows in that order, so the JSON array comes out sorted.
                    Dv = New DataView(Con_DataSet.Tables("SalesEst_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    ' Json_Str is a bare property fragment without braces, so it can be spliced
                    ' next to the column definitions.
                    Json_Str = """data"":" & Newtonsoft.Json.JsonConvert.SerializeObject(Dv.ToTable())

                    Set_Report_SalEst_ItemWise_ProdSum_Columns(Bp_Reports, Columns_Array)
                    If Columns_Array <> "" Then
                        ' These two Mid calls strip the first and last characters, turning
                        ' {"columns":[...]} into "columns":[...] so it can sit inside one outer
                        ' object.
                        Columns_Array = Mid(Columns_Array, 2, Len(Columns_Array) - 1)
                        Columns_Array = Mid(Columns_Array, 1, Len(Columns_Array) - 1)
                    End If
                    ' The result has the shape {"columns":[...],"data":[...]}, with column
                    ' definitions followed by the rows.
                    Node_Str = "{" & Columns_Array & "," & Json_Str & "}"


                Case "EstProdDetail".ToUpper()

                    Sql = Get_Report_SalEst_ItemWise_ProdDtl_Query(CursorName, Node_Cursor_Loop, Having_Condition_Field, Net_Amt_Field)
                    Con.Remove_DataTable("SalesEst_ProdDtl_Report", False)
                    Con.Fill_DataSet(Sql, "SalesEst_ProdDtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("SalesEst_ProdDtl_Report"), "", "SalEst_No", DataViewRowState.CurrentRows)
                    Json_Str = """data"":" & Newtonsoft.Json.JsonConvert.SerializeObject(Dv.ToTable())

                    Set_Report_SalEst_ItemWise_ProdDtl_Columns(Bp_Reports, Columns_Array)
                    If Columns_Array <> "" Then
                        Columns_Array = Mid(Columns_Array, 2, Len(Columns_Array) - 1)
                        Columns_Array = Mid(Columns_Array, 1, Len(Columns_Array) - 1)
                    End If
                    Node_Str = "{" & Columns_Array & "," & Json_Str & "}"

            End Select

        Catch ex As Exception
            ' Every failure, including those rethrown from the generators, becomes a returned
            ' string instead of propagating.
            Return RunTimeErrorMsg & ex.Message
        Finally
            ' The Finally block runs on both the success and error paths before the value is
            ' returned.
            Bp_Reports = Nothing
        End Try
        Return Node_Str

    End Function

    ''' <summary>
    ''' Mirrors the estimate report for sales DNs, with three named sub-reports instead of two.
    ''' </summary>
    Public Function WebReport_SalDnBillReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String

        Dim Json_Str As String = ""
        Dim Node_Str As String = ""
        Dim Node_Cursor As String = ""
        Dim Node_Cursor_Loop As Integer = 1
        Dim Dv As New DataView
        Dim Bp_Reports As New Bp_Report(True)
        Dim Columns_Array As String = "json"

        Dim Order_Field As String = String.Empty
        Dim Condition_Field As String = String.Empty
        Dim Group_Field As String = String.Empty
        Dim Having_Condition_Field As String = String.Empty
        Dim Net_Amt_Field As String = String.Empty
        Dim GstSetOff As Integer = 1
        Dim Prefix_Tables As Integer = 1

        Try
            Call Initiate()
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Net_Amt_Field = "Bill_Net_Amt"
            Else
                Net_Amt_Field = "Bill_Net_Amt-bill_Vat_amt"
            End If

            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)

                If CursorStatus.ToUpper = "refresh".ToUpper() Then
                    ' The bill-wise generator follows the same contract: an empty string means
                    ' success, and any other text is thrown as the error.
                    Node_Str = Generate_Report_SalesDn_Billwise(CursorName, FromDate, ToDate, Condition_Field, GstSetOff, Net_Amt_Field)
                    If Node_Str <> "" Then
                        Throw New Exception(Node_Str)
                    End If
                End If

            End If

            Select Case Repname.ToUpper()
                Case ""
                    Dim TV_Report As New TreeView
                    Node_Str = Generate_Report_Nodes_SalDn_Billwise(TV_Report, "json")
                    If InStr(Node_Str.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(Node_Str)
                    End If

                ' The daily summary is ordered by SalDn_Date before serialization.
                Case "DnDailySum".ToUpper()

                    Sql = Get_Report_SalDn_BillWise_DailySum_Query(CursorName, Node_Cursor_Loop, Having_Condition_Field, Net_Amt_Field)
                    Con.Remove_DataTable("SalesDn_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "SalesDn_DailySum_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("SalesDn_DailySum_Report"), "", "SalDn_Date", DataViewRowState.CurrentRows)
                    Json_Str = """data"":" & Newtonsoft.Json.JsonConvert.SerializeObject(Dv.ToTable())

                    Set_Report_SalDn_BillWise_DailySum_Columns(Bp_Reports, Columns_Array)
                    If Columns_Array <> "" Then
                        Columns_Array = Mid(Columns_Array, 2, Len(Columns_Array) - 1)
                        Columns_Array = Mid(Columns_Array, 1, Len(Columns_Array) - 1)
                    End If
                    Node_Str = "{" & Columns_Array & "," & Json_Str & "}"

                Case "DnMonSum".ToUpper()

                    ' Unlike the other builders, the monthly query takes no having condition, only
                    ' the cursor, loop value and net-amount expression.
                    Sql = Get_Report_SalDn_BillWise_MonSum_Query(CursorName, Node_Cursor_Loop, Net_Amt_Field)
                    Con.Remove_DataTable("SalesEst_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "SalesEst_MonSum_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("SalesEst_MonSum_Report"), "", "SalDn_Date", DataViewRowState.CurrentRows)
                    Json_Str = """data"":" & Newtonsoft.Json.JsonConvert.SerializeObject(Dv.ToTable())

                    Set_Report_SalDn_BillWise_MonSum_Columns(Bp_Reports, Columns_Array)
                    If Columns_Array <> "" Then
                        Columns_Array = Mid(Columns_Array, 2, Len(Columns_Array) - 1)
                        Columns_Array = Mid(Columns_Array, 1, Len(Columns_Array) - 1)
                    End If
                    Node_Str = "{" & Columns_Array & "," & Json_Str & "}"


                Case "DnDetail".ToUpper()

                    ' This builder takes Net_Amt_Field before Having_Condition_Field, the reverse
                    ' of the other detail queries, so argument order matters if you edit this
                    ' call.
                    Sql = Get_Report_SalDn_BillWise_Dtl_Query(CursorName, Node_Cursor_Loop, Net_Amt_Field, Having_Condition_Field)
                    Con.Remove_DataTable("SalesDn_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "SalesDn_Dtl_Report", False)
                    ' Detail rows are ordered by SalDn_No.
                    Dv = New DataView(Con_DataSet.Tables("SalesDn_Dtl_Report"), "", "SalDn_No", DataViewRowState.CurrentRows)
                    Json_Str = """data"":" & Newtonsoft.Json.JsonConvert.SerializeObject(Dv.ToTable())

                    Set_Report_SalDn_BillWise_Dtl_Columns(Bp_Reports, Columns_Array)
                    If Columns_Array <> "" Then
                        Columns_Array = Mid(Columns_Array, 2, Len(Columns_Array) - 1)
                        Columns_Array = Mid(Columns_Array, 1, Len(Columns_Array) - 1)
                    End If
                    ' The output has the same {columns, data} shape as the other sub-reports, so
                    ' the client can parse all of them alike.
                    Node_Str = "{" & Columns_Array & "," & Json_Str & "}"

            End Select

        Catch ex As Exception
            ' On error the caller receives RunTimeErrorMsg followed by the exception text.
            Return RunTimeErrorMsg & ex.Message
        Finally
            Bp_Reports = Nothing
        End Try
        ' On success this returns whichever JSON the Select produced.
        Return Node_Str

    End Function


End Module
