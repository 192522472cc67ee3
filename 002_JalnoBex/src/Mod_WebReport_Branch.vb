' Builds JSON report payloads for STO and STI data, each in a bill-wise and an item-wise form.
' Each public function follows the same order. It checks the variant flags, and can rebuild the
' working data under CursorName when CursorStatus asks for it. It then either returns the report
' node list, when Repname is empty, or runs one named report query. The query rows are sorted and
' serialized, and the column description from the matching Set_..._Columns call is merged in. The
' DataSet, the Sql text and the eight variant flags are shared by all four functions. Failures
' come back as a string starting with RunTimeErrorMsg, not as an exception.
Imports JalnoBex.ModCommon_Variables
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module Mod_WebReport_Branch

    ''' <summary>
    ''' Module-level variant flags shared by all four report functions. Each call passes them to
    ''' Check_Variant_Avail, and the item-wise functions then hand them on to generation, query and
    ''' column building.
    ''' </summary>
    Dim Is_Var_Avail As Boolean = False
    Dim Is_Var_Brand As Boolean = False
    Dim Is_Var_Style As Boolean = False
    Dim Is_Var_Design As Boolean = False
    Dim Is_Var_Colour As Boolean = False
    Dim Is_Var_Size As Boolean = False
    Dim Is_Var_Gender As Boolean = False
    Dim Is_Var_Material As Boolean = False
    ''' <summary>
    ''' Passed unchanged to every Generate_Report_* call; nothing in this module assigns it.
    ''' </summary>
    Dim ChkCancel As Boolean = False

    Private Sub Initiate()
    End Sub

#Region "STO Report"


    ''' <summary>
    ''' Returns either the STO bill-wise node list or one STO bill-wise report as a JSON object
    ''' string. On any failure it returns RunTimeErrorMsg followed by the exception text. An unknown
    ''' Repname gives an empty string.
    ''' </summary>
    Public Function WebReport_StoBillReport(ByVal Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, ByVal CursorName As String, CursorStatus As String) As String

        Dim jsonDate As String = ""
        Dim jsonheader As String = ""
        Dim errormsg As String = ""
        ' DeptId, branch_code, Cust_Name and counter_id are fixed here (1, empty, empty, 1) and
        ' passed as is to the generator and queries, so every call reports the same department and
        ' branch scope.
        Dim DeptId As Integer = 1
        Dim dv As New DataView
        '---Wed 02/11/2021
        Dim Report As New ZendeNo.Bp_Report(True)
        Dim result As String = "json"
        Dim net_amt As String = String.Empty
        Dim branch_code As String = String.Empty
        Dim delv_no As String = String.Empty
        Dim Cust_Name As String = String.Empty
        Dim Cust_Code As String = String.Empty
        Dim counter_id As Integer = 1
        Dim order_refno As Integer = 1
        '----
        Try
            Initiate()
            ' A config value of 1 picks the plain net amount column; any other value picks the net
            ' amount minus VAT expression.
            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                net_amt = "Bill_Net_Amt"
            Else
                net_amt = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ' Runs on every request, before the refresh step, so the flags used later are whatever
            ' this call leaves in them.
            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            ' An empty CursorStatus skips both the temp table check and the rebuild, so the
            ' queries read whatever data CursorName already holds. Any non-empty status checks the
            ' temp table, and only "refresh", in any letter case, rebuilds it for the date range.
            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' The generator returns an empty string on success; any text is treated as an
                    ' error and thrown so the Catch block formats it.
                    errormsg = Generate_Report_Sto_Billwise(CursorName, FromDate, ToDate, Cust_Name, counter_id, Cfg_Report_Date, ChkCancel)
                    If errormsg <> "" Then
                        Throw New Exception(errormsg)
                    End If
                End If
            End If
            ' Repname is upper-cased once and compared with upper-cased literals, so report names
            ' match regardless of case.
            With Repname.ToUpper
                If .ToString = "" Then
                    Dim tvw As New TreeView
                    Dim rtypes As String = "json"
                    ' An empty Repname asks for the report node list instead of data; the TreeView
                    ' is only a container for the generator, and "json" selects JSON output.
                    errormsg = Generate_Report_Nodes_Sto_Billwise(tvw, rtypes)
                    ' Lower-casing both sides makes the check case-insensitive. Any result that
                    ' lacks the opening of a data array is taken to be an error message and
                    ' thrown.
                    If InStr(errormsg.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(errormsg)
                    End If
                Else
                    If .ToString = "StoMonSum".ToUpper Then
                        Sql = Get_Report_Sto_BillWise_MonSum_Query(CursorName, DeptId)
                        ' The same table name is used to remove, fill and read back the data, so
                        ' all three must change together if it is renamed.
                        Con.Remove_DataTable("Sti_MonSum_Report")
                        Con.Fill_DataSet(Sql, "Sti_MonSum_Report")
                        ' An empty row filter keeps every current row; ToTable copies the rows in
                        ' the sort order (Sto_Date here), so the JSON array comes out sorted.
                        dv = New DataView(Con_DataSet.Tables("Sti_MonSum_Report"), "", "Sto_Date", DataViewRowState.CurrentRows)
                        ' Produces a bare JSON member, e.g. "data":[{"Sto_Date":...}], with no
                        ' braces, ready to be joined into the outer object.
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        Call Set_Report_Sto_BillWise_MonSum_Columns(Report, result)
                        If result <> "" Then
                            ' The two Mid calls drop the first and last characters. E.g. {"a":1},
                            ' 7 characters, becomes "a":1} and then "a":1, leaving the column
                            ' members without their braces.
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        ' Joins the column members and the data member into one object, e.g.
                        ' {"a":1,"data":[...]}.
                        errormsg = "{" & result & "," & jsonDate & "}"
                    ElseIf .ToString = "StoDailySum".ToUpper Then
                        Sql = Get_Report_Sto_BillWise_DailySum_Query(CursorName, DeptId, branch_code)
                        Con.Remove_DataTable("Sto_DailySum_Report")
                        Con.Fill_DataSet(Sql, "Sto_DailySum_Report")
                        dv = New DataView(Con_DataSet.Tables("Sto_DailySum_Report"), "", "Sto_Date", DataViewRowState.CurrentRows)
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        Call Set_Report_Sto_BillWise_DailySum_Columns(Report, result)
                        If result <> "" Then
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        errormsg = "{" & result & "," & jsonDate & "}"
                    ' Row-level detail, sorted by Sto_No rather than by date.
                    ElseIf .ToString = "StoDetail".ToUpper Then
                        Sql = Get_Report_Sto_BillWise_Dtl_Query(CursorName, DeptId, branch_code)
                        Con.Remove_DataTable("Sto_Dtl_Report")
                        Con.Fill_DataSet(Sql, "Sto_Dtl_Report")
                        dv = New DataView(Con_DataSet.Tables("Sto_Dtl_Report"), "", "Sto_No", DataViewRowState.CurrentRows)
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        Call Set_Report_Sto_BillWise_Dtl_Columns(Report, result)
                        If result <> "" Then
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        errormsg = "{" & result & "," & jsonDate & "}"
                    ElseIf .ToString = "StoTrnsptDetail".ToUpper Then
                        ' The transport queries are the only STO bill-wise queries that also take
                        ' FromDate and ToDate.
                        Sql = Get_Report_Sto_BillWise_TrnsptDtl_Query(CursorName, DeptId, branch_code, FromDate, ToDate)
                        Con.Remove_DataTable("Sto_TrnsptDtl_Report")
                        Con.Fill_DataSet(Sql, "Sto_TrnsptDtl_Report")
                        dv = New DataView(Con_DataSet.Tables("Sto_TrnsptDtl_Report"), "", "Sto_No", DataViewRowState.CurrentRows)
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        Call Set_Report_Sto_BillWise_TrnsptDtl_Columns(Report, result)
                        If result <> "" Then
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        errormsg = "{" & result & "," & jsonDate & "}"
                    ElseIf .ToString = "StoTrnsptSum".ToUpper Then
                        Sql = Get_Report_Sto_BillWise_Trnsptsum_Query(CursorName, DeptId, branch_code, FromDate, ToDate)
                        Con.Remove_DataTable("Sto_TrnsptSum_Report")
                        Con.Fill_DataSet(Sql, "Sto_TrnsptSum_Report")
                        ' The transport summary is ordered by Trans_No, so that column must be in
                        ' the query result or the view cannot be built.
                        dv = New DataView(Con_DataSet.Tables("Sto_TrnsptSum_Report"), "", "Trans_No", DataViewRowState.CurrentRows)
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        Call Set_Report_Sto_BillWise_TrnsptSum_Columns(Report, result)
                        If result <> "" Then
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        errormsg = "{" & result & "," & jsonDate & "}"
                    End If
                End If
            End With

        Catch ex As Exception
            ' Assigning the function name and exiting returns the error text. The Finally block
            ' still runs before the function leaves.
            WebReport_StoBillReport = ModCommon_Variables.RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            ' Runs on success and on failure, after the result is settled.
            Report = Nothing
        End Try
        ' Holds the node list, the merged report object or an empty string, depending on which
        ' path ran.
        Return errormsg

    End Function

    ''' <summary>
    ''' The item-wise form of the STO report. It follows the same flow as the bill-wise one, but
    ''' passes the variant flags into generation and the product detail report so that variant
    ''' columns can be included.
    ''' </summary>
    Public Function WebReport_StoItemReport(ByVal Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, ByVal CursorName As String, CursorStatus As String) As String

        Dim jsonDate As String = ""
        Dim jsonheader As String = ""
        Dim errormsg As String = ""
        Dim DeptId As Integer = 1
        Dim dv As New DataView
        '---Wed 02/11/2021
        Dim Report As New ZendeNo.Bp_Report(True)
        Dim result As String = "json"
        Dim net_amt As String = String.Empty
        Dim branch_code As String = String.Empty
        Dim delv_no As String = String.Empty
        Dim Cust_Name As String = String.Empty
        Dim Cust_Code As String = String.Empty
        Dim counter_id As Integer = 1
        Dim order_refno As Integer = 1
        '----
        Try
            Initiate()
            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                net_amt = "Bill_Net_Amt"
            Else
                net_amt = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' The flags go in the order Brand, Style, Size, Design, Colour; the query and
                    ' column calls below take Colour before Size. Match each callee's own
                    ' parameter order when editing.
                    errormsg = Generate_Report_Sto_Itemwise(CursorName, FromDate, ToDate, Cust_Name, counter_id, Cfg_Report_Date, ChkCancel,
                    Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    If errormsg <> "" Then
                        Throw New Exception(errormsg)
                    End If
                End If
            End If
            With Repname.ToUpper
                If .ToString = "" Then
                    Dim tvw As New TreeView
                    Dim rtypes As String = "json"
                    errormsg = Generate_Report_Nodes_Sto_Itemwise(tvw, rtypes)
                    If InStr(errormsg.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(errormsg)
                    End If
                Else
                    If .ToString = "StoProdSum".ToUpper Then
                        Sql = Get_Report_Sto_ItemWise_ProdSum_Query(CursorName, DeptId, branch_code)
                        Con.Remove_DataTable("Sto_ProdSum_Report")
                        Con.Fill_DataSet(Sql, "Sto_ProdSum_Report")
                        ' Sorts on two columns, branch code and then item name within each branch.
                        dv = New DataView(Con_DataSet.Tables("Sto_ProdSum_Report"), "", "Sto_Branch_Code, Item_Name", DataViewRowState.CurrentRows)
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        Call Set_Report_Sto_ItemWise_ProdSum_Columns(Report, result)
                        If result <> "" Then
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        errormsg = "{" & result & "," & jsonDate & "}"
                    ElseIf .ToString = "StoProdDetail".ToUpper Then
                        ' The four empty strings are passed in fixed positions ahead of the flags;
                        ' this function never supplies values for them.
                        Sql = Get_Report_Sto_ItemWise_ProdDtl_Query(CursorName, DeptId, branch_code, "", "", "", "",
                        Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                        Con.Remove_DataTable("Sto_ProdDtl_Report")
                        Con.Fill_DataSet(Sql, "Sto_ProdDtl_Report")
                        dv = New DataView(Con_DataSet.Tables("Sto_ProdDtl_Report"), "", "Sto_No", DataViewRowState.CurrentRows)
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        ' Gets the same flags in the same order as the query, so the column
                        ' description matches the variant columns in the rows.
                        Call Set_Report_Sto_ItemWise_ProdDtl_Columns(Report, result, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                        If result <> "" Then
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        errormsg = "{" & result & "," & jsonDate & "}"
                    End If
                End If
            End With

        Catch ex As Exception
            ' Same in-band error form as the other report functions.
            WebReport_StoItemReport = ModCommon_Variables.RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            Report = Nothing
        End Try
        ' Empty when Repname matched none of the item-wise names.
        Return errormsg

    End Function

#End Region

#Region "STI Report"

    ''' <summary>
    ''' The STI bill-wise counterpart of the STO bill-wise report, with the same steps, the same
    ''' error contract and an empty result for unknown names. It has no transport reports.
    ''' </summary>
    Public Function WebReport_StiBillReport(ByVal Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, ByVal CursorName As String, CursorStatus As String) As String

        Dim jsonDate As String = ""
        Dim jsonheader As String = ""
        Dim errormsg As String = ""
        Dim DeptId As Integer = 1
        Dim dv As New DataView
        '---Wed 02/11/2021
        Dim Report As New ZendeNo.Bp_Report(True)
        Dim result As String = "json"
        Dim net_amt As String = String.Empty
        Dim branch_code As String = String.Empty
        Dim delv_no As String = String.Empty
        Dim Cust_Name As String = String.Empty
        Dim Cust_Code As String = String.Empty
        Dim counter_id As Integer = 1
        Dim order_refno As Integer = 1
        '----
        Try
            Initiate()
            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                net_amt = "Bill_Net_Amt"
            Else
                net_amt = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ' The flags are checked here even though no STI bill-wise call below uses them.
            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' Takes the same fixed customer and counter inputs and the configured report
                    ' date as the STO generator.
                    errormsg = Generate_Report_Sti_Billwise(CursorName, FromDate, ToDate, Cust_Name, counter_id, Cfg_Report_Date, ChkCancel)
                    If errormsg <> "" Then
                        Throw New Exception(errormsg)
                    End If
                End If
            End If
            With Repname.ToUpper
                If .ToString = "" Then
                    Dim tvw As New TreeView
                    Dim rtypes As String = "json"
                    errormsg = Generate_Report_Nodes_Sti_Billwise(tvw, rtypes)
                    If InStr(errormsg.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(errormsg)
                    End If
                Else
                    ' Month summary, sorted by Sti_Date; the view lookup must use the same name
                    ' that Fill_DataSet was given.
                    If .ToString = "StiMonSum".ToUpper Then
                        Sql = Get_Report_Sti_BillWise_MonSum_Query(CursorName, DeptId)
                        Con.Remove_DataTable("Sti_MonSum_Report")
                        Con.Fill_DataSet(Sql, "Sti_MonSum_Report")
                        dv = New DataView(Con_DataSet.Tables("Sti_MonSum_Report"), "", "Sti_Date", DataViewRowState.CurrentRows)
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        Call Set_Report_Sti_BillWise_MonSum_Columns(Report, result)
                        If result <> "" Then
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        ' As in the other branches, if the column call leaves result empty, the
                        ' output starts with "{," before the data member.
                        errormsg = "{" & result & "," & jsonDate & "}"
                    ElseIf .ToString = "StiDailySum".ToUpper Then
                        Sql = Get_Report_Sti_BillWise_DailySum_Query(CursorName, DeptId, branch_code)
                        Con.Remove_DataTable("Sti_DailySum_Report")
                        Con.Fill_DataSet(Sql, "Sti_DailySum_Report")
                        dv = New DataView(Con_DataSet.Tables("Sti_DailySum_Report"), "", "Sti_Date", DataViewRowState.CurrentRows)
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        Call Set_Report_Sti_BillWise_DailySum_Columns(Report, result)
                        If result <> "" Then
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        errormsg = "{" & result & "," & jsonDate & "}"
                    ElseIf .ToString = "StiDetail".ToUpper Then
                        Sql = Get_Report_Sti_BillWise_Dtl_Query(CursorName, DeptId, branch_code)
                        Con.Remove_DataTable("Sti_Dtl_Report")
                        Con.Fill_DataSet(Sql, "Sti_Dtl_Report")
                        ' Detail rows are ordered by Sti_No.
                        dv = New DataView(Con_DataSet.Tables("Sti_Dtl_Report"), "", "Sti_No", DataViewRowState.CurrentRows)
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        Call Set_Report_Sti_BillWise_Dtl_Columns(Report, result)
                        If result <> "" Then
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        errormsg = "{" & result & "," & jsonDate & "}"
                    End If
                End If
            End With

        Catch ex As Exception
            ' Returns the error text at once and skips the Return below.
            WebReport_StiBillReport = ModCommon_Variables.RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            Report = Nothing
        End Try
        Return errormsg

    End Function

    ''' <summary>
    ''' The STI item-wise report: product summary or product detail, with the variant flags passed
    ''' into generation, the detail query and the detail columns.
    ''' </summary>
    Public Function WebReport_StiItemReport(ByVal Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, ByVal CursorName As String, CursorStatus As String) As String

        Dim jsonDate As String = ""
        Dim jsonheader As String = ""
        Dim errormsg As String = ""
        Dim DeptId As Integer = 1
        Dim dv As New DataView
        '---Wed 02/11/2021
        Dim Report As New ZendeNo.Bp_Report(True)
        Dim result As String = "json"
        Dim net_amt As String = String.Empty
        Dim branch_code As String = String.Empty
        Dim delv_no As String = String.Empty
        Dim Cust_Name As String = String.Empty
        Dim Cust_Code As String = String.Empty
        Dim counter_id As Integer = 1
        Dim order_refno As Integer = 1
        '----
        Try
            Initiate()
            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                net_amt = "Bill_Net_Amt"
            Else
                net_amt = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' Rebuilds the item-wise data only on a case-insensitive "refresh"; any text
                    ' returned is thrown as an error.
                    errormsg = Generate_Report_Sti_Itemwise(CursorName, FromDate, ToDate, Cust_Name, counter_id, Cfg_Report_Date, ChkCancel,
                    Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    If errormsg <> "" Then
                        Throw New Exception(errormsg)
                    End If
                End If
            End If
            With Repname.ToUpper
                If .ToString = "" Then
                    Dim tvw As New TreeView
                    Dim rtypes As String = "json"
                    errormsg = Generate_Report_Nodes_Sti_Itemwise(tvw, rtypes)
                    ' Non-JSON node output is raised as an exception, so the caller gets the
                    ' RunTimeErrorMsg form.
                    If InStr(errormsg.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(errormsg)
                    End If
                Else
                    If .ToString = "StiProdSum".ToUpper Then
                        Sql = Get_Report_Sti_ItemWise_ProdSum_Query(CursorName, DeptId, branch_code)
                        Con.Remove_DataTable("Sti_ProdSum_Report")
                        Con.Fill_DataSet(Sql, "Sti_ProdSum_Report")
                        ' Sorted by Sti_Branch_Code and then Item_Name, mirroring the STO product
                        ' summary.
                        dv = New DataView(Con_DataSet.Tables("Sti_ProdSum_Report"), "", "Sti_Branch_Code, Item_Name", DataViewRowState.CurrentRows)
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        Call Set_Report_Sti_ItemWise_ProdSum_Columns(Report, result)
                        If result <> "" Then
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        errormsg = "{" & result & "," & jsonDate & "}"
                    ElseIf .ToString = "StiProdDetail".ToUpper Then
                        ' The flags follow the query's parameter order (Colour before Size), which
                        ' differs from the generator call above.
                        Sql = Get_Report_Sti_ItemWise_ProdDtl_Query(CursorName, DeptId, branch_code, "", "", "", "",
                         Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                        Con.Remove_DataTable("Sti_ProdDtl_Report")
                        Con.Fill_DataSet(Sql, "Sti_ProdDtl_Report")
                        dv = New DataView(Con_DataSet.Tables("Sti_ProdDtl_Report"), "", "Sti_No", DataViewRowState.CurrentRows)
                        jsonDate = """data"":" + JsonConvert.SerializeObject(dv.ToTable)
                        ' The column description must stay in step with the detail query's variant
                        ' columns, so both receive the same flags.
                        Call Set_Report_Sti_ItemWise_ProdDtl_Columns(Report, result, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                        If result <> "" Then
                            result = Mid(result, 2, Len(result) - 1)
                            result = Mid(result, 1, Len(result) - 1)
                        End If
                        errormsg = "{" & result & "," & jsonDate & "}"
                    End If
                End If
            End With

        Catch ex As Exception
            ' Same in-band error form; the caller tells failure from data only by this prefix.
            WebReport_StiItemReport = ModCommon_Variables.RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            Report = Nothing
        End Try
        ' Holds the node list, the merged report object or an empty string for an unmatched name.
        Return errormsg

    End Function
#End Region

End Module
