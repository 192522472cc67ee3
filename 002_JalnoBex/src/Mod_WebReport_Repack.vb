' Builds JSON report text for a web client from repack and bulk data. Each public function may
' first check or rebuild the temp data named by CursorName. It then picks a branch by report name.
' An empty name returns the report's node tree. A known name runs a query into the shared DataSet,
' sorts the rows and serializes them with Json.NET, then splices them with the column text from
' the matching Set_..._Columns call into one object. Errors, including a non-empty status from a
' rebuild or node step, come back as text starting with RunTimeErrorMsg instead of being thrown.
Imports Newtonsoft.Json

Module Mod_WebReport_Repack
    ''' <summary>
    ''' Module-level flags shared by both report functions, which pass all eight to
    ''' Check_Variant_Avail in the same order on every call.
    ''' </summary>
    Dim Is_Var_Avail As Boolean = False
    Dim Is_Var_Brand As Boolean = False
    Dim Is_Var_Style As Boolean = False
    Dim Is_Var_Design As Boolean = False
    Dim Is_Var_Colour As Boolean = False
    Dim Is_Var_Size As Boolean = False
    Dim Is_Var_Gender As Boolean = False
    Dim Is_Var_Material As Boolean = False
    Private Sub Initiate()

    End Sub
    ''' <summary>
    ''' Returns either the node tree JSON, a combined columns-and-data JSON object for RpkProdSum or
    ''' RpkProdDetail, an empty string for any other name, or RunTimeErrorMsg followed by the error
    ''' text.
    ''' </summary>
    Public Function WebReport_RepackReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim JsonData As String = ""
        Dim TmpStr As String = ""
        Dim statusQry As String = ""
        Dim Sno As Integer = 1
        Dim DsDet As DataView = New DataView
        Dim RepClass As ZendeNo.Bp_Report = New ZendeNo.Bp_Report(True)
        ' Seed handed to the Set_..._Columns call in each named branch; whatever it holds
        ' afterwards is trimmed and spliced into the result.
        Dim ColQry As String = "json"
        Dim Feb_Vat_Formula As String = String.Empty
        Dim pQry As String = String.Empty
        Dim Category_Fld_Name As String = String.Empty
        Dim Noof_Days_Cnt As String = String.Empty
        Dim Category_Menu_Format_Name As String = String.Empty

        Dim Nodes_Nos As Integer = 1
        Dim Max_Nodes_Per_Line As Integer = 1

        Try
            Initiate()
            ' A config value of exactly 1 takes the bill net amount as is; any other value
            ' subtracts the VAT amount.
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Feb_Vat_Formula = "Bill_Net_Amt"
            Else
                Feb_Vat_Formula = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            ' An empty status skips all temp-table work, so the later query runs against the
            ' cursor table as it already stands.
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                ' Matched case-insensitively, so "Refresh" and "REFRESH" also rebuild; any other
                ' non-empty status only checks the table.
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    statusQry = CStr(Generate_Report_Repack(CursorName, FromDate, ToDate, Noof_Days_Cnt, Nodes_Nos))
                    ' An empty string from the generator means success; any text becomes the
                    ' exception message, which the Catch below returns with the error prefix.
                    If statusQry <> "" Then Throw New Exception(statusQry)
                End If
            End If
            ' Names are compared in upper case; an unmatched name leaves statusQry as the empty
            ' string from above, and that empty string is what gets returned.
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim NodeObj As New TreeView
                    Dim NodeColQry As String = "json"
                    statusQry = Generate_Report_Nodes_Repack(NodeObj, NodeColQry)
                    ' The node JSON is accepted only if it contains {"data":[ somewhere, ignoring
                    ' case; otherwise the whole text is treated as an error message.
                    If InStr(statusQry.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(statusQry)
                Case "RpkProdSum".ToUpper
                    Sql = CStr(Get_Report_Repack_Prodsum_Query(CursorName, pQry))
                    ' Drops the table left by any earlier call before refilling it under the same
                    ' name in the shared DataSet.
                    Con.Remove_DataTable("Repack_ProdSum_Report", False)
                    Con.Fill_DataSet(Sql, "Repack_ProdSum_Report", False)
                    ' The empty RowFilter keeps all current rows; ToTable copies them in Item_Name
                    ' order, so rows named B then A serialize as A then B.
                    DsDet = New DataView(Con_DataSet.Tables("Repack_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    ' Json.NET writes a DataTable as an array of row objects, giving
                    ' "data":[{...},{...}] with no outer braces yet.
                    JsonData = """data"":" & JsonConvert.SerializeObject(DsDet.ToTable)

                    Set_Report_Repack_ProdSum_Columns(RepClass, ColQry)
                    If ColQry <> "" Then
                        ' These two Mid calls drop the first and then the last character, so "{x}"
                        ' becomes "x}" and then "x", leaving inner text that can share one object
                        ' with the data.
                        ColQry = Mid(ColQry, 2, Len(ColQry) - 1)
                        ColQry = Mid(ColQry, 1, Len(ColQry) - 1)
                    End If
                    ' Produces {columns,"data":[...]} as a single JSON object for the client.
                    statusQry = "{" & ColQry & "," & JsonData & "}"
                Case "RpkProdDetail".ToUpper
                    Sql = CStr(Get_Report_Repack_ProdDtl_Query(CursorName, pQry))
                    Con.Remove_DataTable("Rpk_ProdDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Rpk_ProdDtl_Report", False)
                    ' No sort key, so rows keep the order in which the query filled them.
                    DsDet = New DataView(Con_DataSet.Tables("Rpk_ProdDtl_Report"), "", "", DataViewRowState.CurrentRows)
                    JsonData = """data"":" & JsonConvert.SerializeObject(DsDet.ToTable)

                    Set_Report_Repack_ProdDtl_Columns(RepClass, ColQry)
                    If ColQry <> "" Then
                        ColQry = Mid(ColQry, 2, Len(ColQry) - 1)
                        ColQry = Mid(ColQry, 1, Len(ColQry) - 1)
                    End If
                    statusQry = "{" & ColQry & "," & JsonData & "}"
            End Select
        Catch ex As Exception
            ' Every failure, including a thrown status text, is returned instead of propagating,
            ' so callers see it only by the prefix.
            Return RunTimeErrorMsg & ex.Message
        Finally
            ' Runs before either Return, so RepClass is released on success and on error alike.
            RepClass = Nothing
        End Try
        Return statusQry
    End Function
    ''' <summary>
    ''' Same pipeline as the repack function, but with the bulk rebuild and node generators and four
    ''' named reports: BulkProdSum, BulkProdDetail, BulkSEProdSum and BulkSEProdDetail.
    ''' </summary>
    Public Function WebReport_BulkReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim JsonData As String = ""
        Dim TmpStr As String = ""
        Dim statusQry As String = ""
        Dim Sno As Integer = 1
        Dim DsDet As DataView = New DataView
        Dim RepClass As ZendeNo.Bp_Report = New ZendeNo.Bp_Report(True)
        Dim ColQry As String = "json"
        Dim Feb_Vat_Formula As String = String.Empty
        Dim pQry As String = String.Empty
        Dim Category_Fld_Name As String = String.Empty
        Dim Noof_Days_Cnt As String = String.Empty
        Dim Category_Menu_Format_Name As String = String.Empty

        Dim Nodes_Nos As Integer = 1
        Dim Max_Nodes_Per_Line As Integer = 1

        Try
            Initiate()
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Feb_Vat_Formula = "Bill_Net_Amt"
            Else
                Feb_Vat_Formula = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' Rebuilds the bulk temp data only on a refresh status; any returned text
                    ' aborts the call through the Catch.
                    statusQry = CStr(Generate_Report_Bulk(CursorName, FromDate, ToDate, Noof_Days_Cnt, Nodes_Nos))
                    If statusQry <> "" Then Throw New Exception(statusQry)
                End If
            End If
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim NodeObj As New TreeView
                    Dim NodeColQry As String = "json"
                    statusQry = Generate_Report_Nodes_Bulk(NodeObj, NodeColQry)
                    ' Same acceptance test as the repack node branch: text lacking {"data":[ is
                    ' returned as an error.
                    If InStr(statusQry.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(statusQry)

                Case "BulkProdSum".ToUpper
                    Sql = CStr(Get_Report_Bulk_Prodsum_Query(CursorName, pQry))
                    Con.Remove_DataTable("Bulk_ProdSum_Report", False)
                    Con.Fill_DataSet(Sql, "Bulk_ProdSum_Report", False)
                    DsDet = New DataView(Con_DataSet.Tables("Bulk_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    JsonData = """data"":" & JsonConvert.SerializeObject(DsDet.ToTable)

                    Set_Report_Bulk_ProdSum_Columns(RepClass, ColQry)
                    If ColQry <> "" Then
                        ' Strips the outer characters of the column text before it is joined with
                        ' the data, as in the other branches.
                        ColQry = Mid(ColQry, 2, Len(ColQry) - 1)
                        ColQry = Mid(ColQry, 1, Len(ColQry) - 1)
                    End If
                    statusQry = "{" & ColQry & "," & JsonData & "}"

                Case "BulkProdDetail".ToUpper
                    Sql = CStr(Get_Report_Bulk_ProdDtl_Query(CursorName, pQry))
                    Con.Remove_DataTable("Bulk_ProdDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Bulk_ProdDtl_Report", False)
                    ' Bulk detail rows are ordered by Bulk_No rather than Item_Name.
                    DsDet = New DataView(Con_DataSet.Tables("Bulk_ProdDtl_Report"), "", "Bulk_No", DataViewRowState.CurrentRows)
                    JsonData = """data"":" & JsonConvert.SerializeObject(DsDet.ToTable)

                    Set_Report_Bulk_ProdDtl_Columns(RepClass, ColQry)
                    If ColQry <> "" Then
                        ColQry = Mid(ColQry, 2, Len(ColQry) - 1)
                        ColQry = Mid(ColQry, 1, Len(ColQry) - 1)
                    End If
                    statusQry = "{" & ColQry & "," & JsonData & "}"

                Case "BulkSEProdSum".ToUpper
                    Sql = CStr(Get_Report_Bulk_SEProdSum_Query(CursorName, pQry))
                    Con.Remove_DataTable("BulkSE_ProdSum_Report", False)
                    Con.Fill_DataSet(Sql, "BulkSE_ProdSum_Report", False)
                    DsDet = New DataView(Con_DataSet.Tables("BulkSE_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    JsonData = """data"":" & JsonConvert.SerializeObject(DsDet.ToTable)

                    Set_Report_Bulk_SEProdSum_Columns(RepClass, ColQry)
                    If ColQry <> "" Then
                        ColQry = Mid(ColQry, 2, Len(ColQry) - 1)
                        ColQry = Mid(ColQry, 1, Len(ColQry) - 1)
                    End If
                    statusQry = "{" & ColQry & "," & JsonData & "}"

                Case "BulkSEProdDetail".ToUpper
                    Sql = CStr(Get_Report_Bulk_SEProdDtl_Query(CursorName, pQry))
                    ' Uses the same DataSet table name as BulkSEProdSum; the removal first keeps
                    ' rows from that report out of this one.
                    Con.Remove_DataTable("BulkSE_ProdSum_Report", False)
                    Con.Fill_DataSet(Sql, "BulkSE_ProdSum_Report", False)
                    ' Sorted by Item_Name like the summary, then serialized in that order.
                    DsDet = New DataView(Con_DataSet.Tables("BulkSE_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    JsonData = """data"":" & JsonConvert.SerializeObject(DsDet.ToTable)

                    Set_Report_Bulk_SEProdDtl_Columns(RepClass, ColQry)
                    If ColQry <> "" Then
                        ColQry = Mid(ColQry, 2, Len(ColQry) - 1)
                        ColQry = Mid(ColQry, 1, Len(ColQry) - 1)
                    End If
                    statusQry = "{" & ColQry & "," & JsonData & "}"
            End Select
        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        Finally
            RepClass = Nothing
        End Try
        ' Reached with the built JSON, or with an empty string when the name matched no branch.
        Return statusQry
    End Function
End Module
