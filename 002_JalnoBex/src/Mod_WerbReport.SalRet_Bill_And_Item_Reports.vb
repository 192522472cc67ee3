' Builds JSON text for sales-return reports: one function groups the data bill by bill, the other
' item by item. Each call runs the shared setup and can first rebuild the working table named by
' CursorName when CursorStatus is "refresh". It then picks a sub-report by Repname. An empty
' Repname returns the JSON from the tree-node generator. Any other recognised name runs a query
' into Con_DataSet, serializes the rows with Json.NET and joins them with the column definitions
' written by a Bp_Report into one object. Any exception comes back as a returned message rather
' than being thrown.
Imports System.ServiceModel
Imports ZendeNo
Imports ZendeNo.Bp_Report
Imports Newtonsoft.Json
Imports System.Windows.Forms
Partial Module Mod_WerbReport
    ''' <summary>
    ''' These variant flags are module-level, so both report functions and every call share them.
    ''' Each call passes them to Check_Variant_Avail before any report step, and the item-wise path
    ''' hands them on to its generator, query and column builders.
    ''' </summary>
    Dim Is_Var_Avail As Boolean
    Dim Is_Var_Brand As Boolean
    Dim Is_Var_Style As Boolean
    Dim Is_Var_Design As Boolean
    Dim Is_Var_Colour As Boolean
    Dim Is_Var_Size As Boolean
    Dim Is_Var_Gender As Boolean
    Dim Is_Var_Material As Boolean


#Region "SalRetBillReport"
    ''' <summary>
    ''' SalesRetBillReport
    ''' </summary>
    Public Function WebReport_SalRetBillReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        ' Menuid, SqlQry, Group_Field and ReportType are not read anywhere in this function. Cnt,
        ' Val_Field_Amt and Display_Order reach the generators and query builders only with the
        ' starting values set here.
        Dim SqlQry As String = ""
        Dim JsonStr As String = ""
        Dim Final As String = ""
        Dim Cnt As Integer = 1
        Dim dv As New DataView
        Dim bpr As New Bp_Report(True)
        ' Format_str starts as "json" and is handed to a column setter. Whatever text it holds
        ' afterwards becomes the column part of the response.
        Dim Format_str As String = "json"
        Dim SR_Prod_Qty As String = String.Empty
        Dim Vat_Perc As String = String.Empty
        Dim Group_Field As String = String.Empty
        Dim Val_Field As String = String.Empty
        Dim Val_Field_Amt As String = String.Empty
        Dim Display_Order As Integer = 1
        Dim ReportType As Integer = 1
        Try
            Initiate()
            ' Val_Field is an SQL expression, not a plain value. With the setting at 1 it is the
            ' net bill amount; with any other value the VAT amount is subtracted inside the query.
            ' The refresh and every query builder receive the same choice.
            If Cfg_Profit_percentage_by_NetSales = 1 Then Val_Field = "Bill_Net_Amt" Else Val_Field = "Bill_Net_Amt-bill_Vat_amt" '20May2019
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            ' An empty CursorStatus skips both the table check and the rebuild, so the report
            ' reads whatever the CursorName table already holds.
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)

                ' The comparison ignores case, so "Refresh" or "REFRESH" also rebuild the data for
                ' FromDate to ToDate.
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    Final = Generate_Report_SalesRet_Billwise(CursorName, FromDate, ToDate, Val_Field_Amt, Display_Order, Val_Field)
                    ' The generator signals success with an empty string. Any other text is raised
                    ' as an exception, so the Catch below returns it and no report is built.
                    If Final <> "" Then
                        Throw New Exception(Final)
                    End If
                End If
            End If
            ' Both sides are upper-cased, so report names match without regard to case. A Repname
            ' that matches no Case leaves Final as "" and that empty string is returned. A Nothing
            ' Repname fails on ToUpper and comes back through the Catch as an error message.
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim tv As New TreeView
                    Dim tvFormatStr As String = "json"
                    Final = Generate_Report_Nodes_SalRet_Billwise(tv, tvFormatStr)
                    ' InStr returns 0 when the text is not found. Output that lacks a {"data":[
                    ' prefix, compared in lower case, is therefore treated as an error message
                    ' from the node generator and rethrown.
                    If InStr(Final.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(Final)
                    End If
                Case "SretMonSum".ToUpper
                    Sql = Get_Report_SalRet_BillWise_MonSum_Query(CursorName, Cnt, Val_Field)
                    ' The table name used by Remove_DataTable, Fill_DataSet and the Con_DataSet
                    ' lookup must be identical for each case, or the view would read a different
                    ' table.
                    Con.Remove_DataTable("SalesRet_MonSum_Report")
                    Con.Fill_DataSet(Sql, "SalesRet_MonSum_Report")
                    ' The DataView has no row filter and is sorted on SalRet_Date. ToTable then
                    ' gives the rows in that order, which is the order Json.NET writes them as an
                    ' array of row objects.
                    dv = New DataView(Con_DataSet.Tables("SalesRet_MonSum_Report"), "", "SalRet_Date", DataViewRowState.CurrentRows)
                    JsonStr = """data"":" + JsonConvert.SerializeObject(dv.ToTable())
                    Set_Report_SalRet_BillWise_MonSum_Columns(bpr, Format_str)
                    If Format_str <> "" Then
                        ' These two Mid calls drop the first character and then the last one,
                        ' unwrapping the column text. For example, "{a:1}" (5 characters) becomes
                        ' "a:1}" through Mid(s, 2, 4), then "a:1" through Mid(s, 1, 3).
                        Format_str = Mid(Format_str, 2, Len(Format_str) - 1)
                        Format_str = Mid(Format_str, 1, Len(Format_str) - 1)
                    End If
                    ' The unwrapped column text and the "data" array are joined into one object,
                    ' for example "{a:1}" plus rows gives {a:1,"data":[...]}. Each case below
                    ' repeats this pattern with its own query, table name, sort column and column
                    ' setter.
                    Final = "{" & Format_str & "," & JsonStr & "}"
                Case "SretDailySum".ToUpper
                    Sql = Get_Report_SalRet_BillWise_DailySum_Query(CursorName, Cnt, Val_Field)
                    Con.Remove_DataTable("SalesRet_DailySum_Report")
                    Con.Fill_DataSet(Sql, "SalesRet_DailySum_Report")
                    dv = New DataView(Con_DataSet.Tables("SalesRet_DailySum_Report"), "", "SalRet_Date", DataViewRowState.CurrentRows)
                    JsonStr = """data"":" + JsonConvert.SerializeObject(dv.ToTable())
                    Set_Report_SalRet_BillWise_DailySum_Columns(bpr, Format_str)
                    If Format_str <> "" Then
                        Format_str = Mid(Format_str, 2, Len(Format_str) - 1)
                        Format_str = Mid(Format_str, 1, Len(Format_str) - 1)
                    End If
                    Final = "{" & Format_str & "," & JsonStr & "}"
                Case "SretDetail".ToUpper
                    Sql = Get_Report_SalRet_BillWise_Dtl_Query(CursorName, Cnt, Val_Field)
                    Con.Remove_DataTable("SalesRet_Dtl_Report")
                    Con.Fill_DataSet(Sql, "SalesRet_Dtl_Report")
                    ' Detail-level sub-reports sort by return number, while the two summary cases
                    ' above sort by return date.
                    dv = New DataView(Con_DataSet.Tables("SalesRet_Dtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)
                    JsonStr = """data"":" + JsonConvert.SerializeObject(dv.ToTable())
                    Set_Report_SalRet_BillWise_Dtl_Columns(bpr, Format_str)
                    If Format_str <> "" Then
                        Format_str = Mid(Format_str, 2, Len(Format_str) - 1)
                        Format_str = Mid(Format_str, 1, Len(Format_str) - 1)
                    End If
                    Final = "{" & Format_str & "," & JsonStr & "}"
                Case "SretCredit".ToUpper
                    Sql = Get_Report_SalRet_BillWise_Credit_Query(CursorName, Cnt, Val_Field)
                    Con.Remove_DataTable("SalesRet_CreditDtl_Report")
                    Con.Fill_DataSet(Sql, "SalesRet_CreditDtl_Report")
                    dv = New DataView(Con_DataSet.Tables("SalesRet_CreditDtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)
                    JsonStr = """data"":" + JsonConvert.SerializeObject(dv.ToTable())
                    Set_Report_SalRet_BillWise_Credit_Columns(bpr, Format_str)
                    If Format_str <> "" Then
                        Format_str = Mid(Format_str, 2, Len(Format_str) - 1)
                        Format_str = Mid(Format_str, 1, Len(Format_str) - 1)
                    End If
                    Final = "{" & Format_str & "," & JsonStr & "}"
                Case "SretCreditNote".ToUpper
                    Sql = Get_Report_SalRet_BillWise_CreditNote_Query(CursorName, Cnt, Val_Field)
                    Con.Remove_DataTable("SalesRet_CreditNoteDtl_Report")
                    Con.Fill_DataSet(Sql, "SalesRet_CreditNoteDtl_Report")
                    dv = New DataView(Con_DataSet.Tables("SalesRet_CreditNoteDtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)

                    JsonStr = """data"":" + JsonConvert.SerializeObject(dv.ToTable())

                    Set_Report_SalRet_BillWise_CreditNote_Columns(bpr, Format_str)
                    If Format_str <> "" Then
                        Format_str = Mid(Format_str, 2, Len(Format_str) - 1)
                        Format_str = Mid(Format_str, 1, Len(Format_str) - 1)
                    End If
                    Final = "{" & Format_str & "," & JsonStr & "}"
                Case "SretCreditNoteStatus".ToUpper
                    Sql = Get_Report_SalRet_BillWise_SretStatus_Query(CursorName, Cnt, Val_Field)
                    Con.Remove_DataTable("SalesRet_CreditNotestatus_Report")
                    Con.Fill_DataSet(Sql, "SalesRet_CreditNotestatus_Report")
                    dv = New DataView(Con_DataSet.Tables("SalesRet_CreditNotestatus_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)
                    JsonStr = """data"":" + JsonConvert.SerializeObject(dv.ToTable())

                    Set_Report_SalRet_BillWise_SretStatus_Columns(bpr, Format_str)
                    If Format_str <> "" Then
                        Format_str = Mid(Format_str, 2, Len(Format_str) - 1)
                        Format_str = Mid(Format_str, 1, Len(Format_str) - 1)
                    End If
                    Final = "{" & Format_str & "," & JsonStr & "}"
            End Select
        Catch ex As Exception
            ' Any failure inside the Try is returned as RunTimeErrorMsg followed by the exception
            ' text, so callers must inspect the string rather than catch an exception. The Finally
            ' block still runs.
            Return RunTimeErrorMsg + ex.Message
        Finally
            ' This only drops the local reference to the report helper. It runs on both the normal
            ' path and the error path.
            bpr = Nothing
        End Try
        ' This is reached when no exception occurred. Final holds the sub-report JSON, or "" when
        ' Repname matched no case.
        Return Final
    End Function
#End Region
#Region "SalRetItemReport"
    ''' <summary>
    ''' SalesRetItemwiseReport
    ''' </summary>
    Public Function WebReport_SalRetItemReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim SqlQry As String = ""
        Dim JsonStr As String = ""
        Dim Final As String = ""
        Dim Cnt As Integer = 1
        Dim dv As New DataView
        Dim bpr As New Bp_Report(True)
        Dim Format_str As String = "json"
        Dim SR_Prod_Qty As String = String.Empty
        Dim Vat_Perc As String = String.Empty
        Dim Group_Field As String = String.Empty
        Dim Val_Field As String = String.Empty
        Dim Val_Field_Amt As String = String.Empty
        Dim Display_Order As Integer = 1
        Dim ReportType As Integer = 1
        Try
            Initiate()
            ' This is the same net or net-of-VAT choice as in the bill-wise report, so both
            ' reports value returns the same way for a given setting.
            If Cfg_Profit_percentage_by_NetSales = 1 Then Val_Field = "Bill_Net_Amt" Else Val_Field = "Bill_Net_Amt-bill_Vat_amt" '20May2019
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' The variant flags go to this generator in the order Brand, Style, Size,
                    ' Design, Colour, Gender, Material. The detail query and column builders below
                    ' take Colour before Size and Design, so each call must follow its own
                    ' parameter order.
                    Final = Generate_Report_SalRet_ItemWise(CursorName, FromDate, ToDate, Val_Field_Amt, Display_Order, Val_Field, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    If Final <> "" Then
                        Throw New Exception(Final)
                    End If
                End If
            End If
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim tv As New TreeView
                    Dim tvFormatStr As String = "json"
                    Final = Generate_Report_Nodes_SalRet_ItemWise(tv, tvFormatStr)
                    If InStr(Final.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(Final)
                    End If
                Case "SretProdSum".ToUpper
                    ' SR_Prod_Qty is passed still empty, along with Val_Field. The rows are sorted
                    ' by Item_Name below, unlike the return-number order of the detail case.
                    Sql = Get_Report_SalRet_ItemWise_ProdSum_Query(CursorName, Cnt, SR_Prod_Qty, Val_Field)
                    Con.Remove_DataTable("SalesRet_ProdSum_Report")
                    Con.Fill_DataSet(Sql, "SalesRet_ProdSum_Report")
                    dv = New DataView(Con_DataSet.Tables("SalesRet_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    JsonStr = """data"":" + JsonConvert.SerializeObject(dv.ToTable())
                    Set_Report_SalRet_ItemWise_ProdSum_Columns(bpr, Format_str)
                    If Format_str <> "" Then
                        Format_str = Mid(Format_str, 2, Len(Format_str) - 1)
                        Format_str = Mid(Format_str, 1, Len(Format_str) - 1)
                    End If
                    Final = "{" & Format_str & "," & JsonStr & "}"
                Case "SretProdDetail".ToUpper
                    Sql = Get_Report_SalRet_ItemWise_ProdDtl_Query(CursorName, Cnt, SR_Prod_Qty, Val_Field, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    Con.Remove_DataTable("SalesRet_ProdDtl_Report")
                    Con.Fill_DataSet(Sql, "SalesRet_ProdDtl_Report")
                    dv = New DataView(Con_DataSet.Tables("SalesRet_ProdDtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)
                    JsonStr = """data"":" + JsonConvert.SerializeObject(dv.ToTable())
                    ' This column setter gets the same flag order as the detail query above, so
                    ' the variant columns it describes can line up with the ones the query
                    ' selects.
                    Set_Report_SalRet_ItemWise_ProdDtl_Columns(bpr, Format_str, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    If Format_str <> "" Then
                        Format_str = Mid(Format_str, 2, Len(Format_str) - 1)
                        Format_str = Mid(Format_str, 1, Len(Format_str) - 1)
                    End If
                    Final = "{" & Format_str & "," & JsonStr & "}"
                Case "SretTaxSum".ToUpper
                    ' Unlike the other item-wise queries, the two tax queries also receive
                    ' FromDate, ToDate, the empty Vat_Perc and Display_Order.
                    Sql = Get_Report_SalRet_ItemWise_Taxsum_Query(CursorName, Cnt, Vat_Perc, Display_Order, Val_Field, FromDate, ToDate)
                    Con.Remove_DataTable("SalesRet_TaxSum_Report")
                    Con.Fill_DataSet(Sql, "SalesRet_TaxSum_Report")
                    ' The tax summary is ordered by the return VAT percentage column, giving one
                    ' run of rows per rate.
                    dv = New DataView(Con_DataSet.Tables("SalesRet_TaxSum_Report"), "", "SalRet_Vat_Perc", DataViewRowState.CurrentRows)
                    JsonStr = """data"":" + JsonConvert.SerializeObject(dv.ToTable())
                    Set_Report_SalRet_ItemWise_Taxsum_Columns(bpr, Format_str)
                    If Format_str <> "" Then
                        Format_str = Mid(Format_str, 2, Len(Format_str) - 1)
                        Format_str = Mid(Format_str, 1, Len(Format_str) - 1)
                    End If
                    Final = "{" & Format_str & "," & JsonStr & "}"
                Case "SretTaxDet".ToUpper
                    Sql = Get_Report_SalRet_ItemWise_TaxDtl_Query(CursorName, Cnt, Vat_Perc, Display_Order, Val_Field, FromDate, ToDate)
                    Con.Remove_DataTable("SalesRet_TaxDtl_Report")
                    Con.Fill_DataSet(Sql, "SalesRet_TaxDtl_Report")
                    dv = New DataView(Con_DataSet.Tables("SalesRet_TaxDtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)
                    JsonStr = """data"":" + JsonConvert.SerializeObject(dv.ToTable())
                    Set_Report_SalRet_ItemWise_TaxDtl_Columns(bpr, Format_str)
                    If Format_str <> "" Then
                        Format_str = Mid(Format_str, 2, Len(Format_str) - 1)
                        Format_str = Mid(Format_str, 1, Len(Format_str) - 1)
                    End If
                    Final = "{" & Format_str & "," & JsonStr & "}"
            End Select
        Catch ex As Exception
            ' As in the bill-wise report, errors come back as RunTimeErrorMsg plus the message,
            ' including any text the item-wise generator or node generator returned.
            Return RunTimeErrorMsg + ex.Message
        Finally
            bpr = Nothing
        End Try
        Return Final
    End Function
#End Region


End Module
