' Builds the JSON for master-data report list views by switching on the report name, compared
' case-insensitively. Each branch asks a query builder for SQL and loads the rows into a named
' table of the shared Con_DataSet, replacing any earlier copy. It then sorts the rows through a
' DataView, serializes them with Json.NET and merges them with the column definitions from the
' matching Set_..._Columns routine into one object. An empty name returns the report node tree
' instead. Failures are not thrown to the caller: they come back as text prefixed with
' RunTimeErrorMsg, so callers must inspect the returned string.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Runtime.Serialization.Json
Imports ZendeNo
Module Mob_WebReport_Master

    ''' <summary>
    ''' Nothing in this module assigns ChkCancel, so it stays False whenever it is passed to the
    ''' query builders that take it.
    ''' </summary>
    Dim ChkCancel As Boolean = False


    ''' <summary>
    ''' This has an empty body, yet it is still called at the start of every report request.
    ''' </summary>
    Private Sub Initiate()
    End Sub

#Region "Master Report List view"


    ''' <summary>
    ''' A Repname that matches no Case skips the Select and reaches the final Return with Tmp_Result
    ''' still empty, so the caller gets an empty string.
    ''' </summary>
    Public Function WebReport_MasterReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String 'JSon format

        Dim Status As String = ""
        Dim Tmp_Result As String = ""

        Dim ResultData As String = ""
        Dim ErrStatus As String = ""

        Dim Json_Header As String = ""
        Dim DynCursor As String = ""
        ' ColName starts as "json" and is handed to each column routine. Whatever text it holds
        ' after that call has its first and last characters cut off before it goes into the
        ' response.
        Dim ColName As String = "json"

        Dim IntI As Integer = 1
        Dim IntJ As Integer = 1
        Dim Dv As DataView = New DataView
        Dim ClsRep As New Bp_Report(True)

        Dim TempWhere As String = String.Empty
        Dim Amt As String = String.Empty
        Dim GP_per As String = String.Empty
        Dim Distid As String = String.Empty
        Dim Distcode As String = String.Empty
        Dim CustomerCode As String = String.Empty
        Dim CustomerID As String = String.Empty
        Dim Offer_ID As String = String.Empty
        Dim ReportOrder As String = String.Empty
        Dim IntCur As Integer = 1

        Dim chk_DistAccess As Integer = 1
        Dim chk_DistTypeAccess As Integer = 1
        Dim Summary_Level As Integer = 1
        Dim Sec_No As Integer = 1
        Dim Band_No As Integer = 1

        Try


            Call Initiate()

            ' When the config flag equals 1, Amt holds the plain net-amount column name; for any
            ' other value it holds an expression that subtracts VAT from the net amount.
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Amt = "Bill_Net_Amt"
            Else
                Amt = "Bill_Net_Amt-bill_Vat_amt"
            End If


            ' The temp-table check runs only when a cursor status is supplied. A status of
            ' "refresh", in any letter case, clears Tmp_Result.
            If Not CursorStatus = "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    Tmp_Result = ""
                    If Not Tmp_Result = "" Then Throw New Exception(Tmp_Result)
                End If
            End If


            Select Case Repname.ToUpper

                ' With no report name, the node tree is returned only if it contains {"data":[ in
                ' any letter case. Any other text is taken as an error message: it is thrown,
                ' caught below, and returned with the error prefix.
                Case Is = ""
                    Dim tn As New TreeView
                    Tmp_Result = Generate_Report_Nodes_Master(tn, "json")

                    If InStr(Tmp_Result.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Tmp_Result)

                    Return Tmp_Result

                Case Is = "ProdMast".ToUpper

                    DynCursor = Get_Report_Prod_Mast_Query(CursorName, ChkCancel, FromDate)
                    Sql = DynCursor
                    ' The old table is removed before the fill so that a second request in the
                    ' same session does not add rows on top of the previous result.
                    Con.Remove_DataTable("ProdMast_Report", False)
                    Con.Fill_DataSet(Sql, "ProdMast_Report", False)
                    ' The empty filter keeps all current rows, and ToTable copies them in
                    ' Item_Name order, so the serialized array is already sorted by name.
                    Dv = New DataView(Con_DataSet.Tables("ProdMast_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    ' This is a bare property fragment, "data":[...], with no enclosing braces, so
                    ' it can be joined to the column fragment inside one object.
                    Json_Header = """data"":" & JsonConvert.SerializeObject(Dv.ToTable())

                    Call Set_Report_Prod_Mast_Columns(ClsRep, ColName)

                    ' Mid is 1-based. For ColName "{x}" (length 3), Mid(…,2,2) gives "x}" and
                    ' Mid(…,1,1) then gives "x", which removes the outer braces so the properties
                    ' can be merged.
                    If ColName <> "" Then
                        ColName = Mid(ColName, 2, Len(ColName) - 1)
                        ColName = Mid(ColName, 1, Len(ColName) - 1)
                    End If
                    ' The result has the form {<column properties>,"data":[rows]}, a single JSON
                    ' object.
                    Tmp_Result = "{" & ColName & "," & Json_Header & "}"

                    Return Tmp_Result

                Case Is = "PriceList".ToUpper

                    ' The price list builder also receives Summary_Level and Sec_No, which are
                    ' both fixed at 1 in this function.
                    DynCursor = Get_Report_Prod_Pricelist_Query(CursorName, ChkCancel, FromDate, Summary_Level, Sec_No)
                    Sql = DynCursor
                    Con.Remove_DataTable("PriceList_Report", False)
                    Con.Fill_DataSet(Sql, "PriceList_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("PriceList_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    Json_Header = """data"":" & JsonConvert.SerializeObject(Dv.ToTable())

                    Call Set_Report_Prod_Pricelist_Columns(ClsRep, ColName)

                    If ColName <> "" Then
                        ColName = Mid(ColName, 2, Len(ColName) - 1)
                        ColName = Mid(ColName, 1, Len(ColName) - 1)
                    End If
                    Tmp_Result = "{" & ColName & "," & Json_Header & "}"

                    Return Tmp_Result

                Case Is = "ProdEanMast".ToUpper

                    DynCursor = Get_Report_Prod_Ean_Query(CursorName, ChkCancel, FromDate)
                    Sql = DynCursor
                    Con.Remove_DataTable("ProdEanMast_Report", False)
                    Con.Fill_DataSet(Sql, "ProdEanMast_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("ProdEanMast_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    Json_Header = """data"":" & JsonConvert.SerializeObject(Dv.ToTable())

                    Call Set_Report_Prod_Ean_Columns(ClsRep, ColName)

                    If ColName <> "" Then
                        ColName = Mid(ColName, 2, Len(ColName) - 1)
                        ColName = Mid(ColName, 1, Len(ColName) - 1)
                    End If
                    Tmp_Result = "{" & ColName & "," & Json_Header & "}"

                    Return Tmp_Result

                Case Is = "CustMast".ToUpper

                    DynCursor = Get_Report_Customer_Mast_Query(CursorName, ChkCancel, FromDate)
                    Sql = DynCursor
                    Con.Remove_DataTable("CustMast_Report", False)
                    Con.Fill_DataSet(Sql, "CustMast_Report", False)
                    ' Customer rows are sorted by Cust_Name instead of Item_Name. The rest of the
                    ' steps match the product branches.
                    Dv = New DataView(Con_DataSet.Tables("CustMast_Report"), "", "Cust_Name", DataViewRowState.CurrentRows)
                    Json_Header = """data"":" & JsonConvert.SerializeObject(Dv.ToTable())

                    Call Set_Report_Customer_Mast_Columns(ClsRep, ColName)

                    If ColName <> "" Then
                        ColName = Mid(ColName, 2, Len(ColName) - 1)
                        ColName = Mid(ColName, 1, Len(ColName) - 1)
                    End If
                    Tmp_Result = "{" & ColName & "," & Json_Header & "}"

                    Return Tmp_Result

                Case Is = "DistMast".ToUpper
                    DynCursor = Get_Report_Dist_Mast_Query(CursorName, ChkCancel, FromDate)
                    Sql = DynCursor
                    Con.Remove_DataTable("DistMast_Report", False)
                    Con.Fill_DataSet(Sql, "DistMast_Report", False)
                    ' Distributor rows are ordered by Dist_Name.
                    Dv = New DataView(Con_DataSet.Tables("DistMast_Report"), "", "Dist_Name", DataViewRowState.CurrentRows)
                    Json_Header = """data"":" & JsonConvert.SerializeObject(Dv.ToTable())

                    Call Set_Report_Dist_Mast_Columns(ClsRep, ColName)

                    If ColName <> "" Then
                        ColName = Mid(ColName, 2, Len(ColName) - 1)
                        ColName = Mid(ColName, 1, Len(ColName) - 1)
                    End If
                    Tmp_Result = "{" & ColName & "," & Json_Header & "}"

                    Return Tmp_Result


                Case Is = "OfferStatus".ToUpper

                    ' The offer status query takes only the cursor name, with no cancel flag or
                    ' date, and its rows are sorted by Off_Head_code.
                    DynCursor = Get_Report_Offer_Status_Query(CursorName)
                    Sql = DynCursor
                    Con.Remove_DataTable("Offer_Status", False)
                    Con.Fill_DataSet(Sql, "Offer_Status", False)
                    Dv = New DataView(Con_DataSet.Tables("Offer_Status"), "", "Off_Head_code", DataViewRowState.CurrentRows)
                    Json_Header = """data"":" & JsonConvert.SerializeObject(Dv.ToTable())

                    Call Set_Report_Offer_Status_Columns(ClsRep, ColName)

                    If ColName <> "" Then
                        ColName = Mid(ColName, 2, Len(ColName) - 1)
                        ColName = Mid(ColName, 1, Len(ColName) - 1)
                    End If
                    Tmp_Result = "{" & ColName & "," & Json_Header & "}"

                    Return Tmp_Result


                Case Is = "DistMastItem".ToUpper

                    ' Distributor-versus-item rows are loaded into DistItem_Report and sorted by
                    ' Dist_Name.
                    DynCursor = Get_Report_Dist_Vs_Item_Query(CursorName, ChkCancel, FromDate)
                    Sql = DynCursor
                    Con.Remove_DataTable("DistItem_Report", False)
                    Con.Fill_DataSet(Sql, "DistItem_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("DistItem_Report"), "", "Dist_Name", DataViewRowState.CurrentRows)
                    Json_Header = """data"":" & JsonConvert.SerializeObject(Dv.ToTable())

                    Call Set_Report_Dist_Vs_Item_Columns(ClsRep, ColName)

                    If ColName <> "" Then
                        ColName = Mid(ColName, 2, Len(ColName) - 1)
                        ColName = Mid(ColName, 1, Len(ColName) - 1)
                    End If
                    Tmp_Result = "{" & ColName & "," & Json_Header & "}"

                    Return Tmp_Result

                Case Is = "DistTypeItem".ToUpper

                    ' Like the offer status branch, this query depends only on the cursor name;
                    ' its rows are sorted by Dist_type_Name.
                    DynCursor = Get_Report_Dist_Type_Item_Query(CursorName)
                    Sql = DynCursor
                    Con.Remove_DataTable("DistTypeItem_Report", False)
                    Con.Fill_DataSet(Sql, "DistTypeItem_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("DistTypeItem_Report"), "", "Dist_type_Name", DataViewRowState.CurrentRows)
                    Json_Header = """data"":" & JsonConvert.SerializeObject(Dv.ToTable())

                    Call Set_Report_Dist_Type_Item_Columns(ClsRep, ColName)

                    If ColName <> "" Then
                        ColName = Mid(ColName, 2, Len(ColName) - 1)
                        ColName = Mid(ColName, 1, Len(ColName) - 1)
                    End If
                    Tmp_Result = "{" & ColName & "," & Json_Header & "}"

                    Return Tmp_Result

            End Select


        Catch ex As Exception
            ' The error text keeps the RunTimeErrorMsg prefix, which formJson in Mod_Common
            ' removes from both the data and the status message.
            Return RunTimeErrorMsg & ex.Message
        Finally
            ' The Finally block runs after every Return inside the Try, including the early
            ' returns from each Case.
            ClsRep = Nothing
        End Try

        ' This is reached only when no Case matched, and then it returns an empty string.
        Return Tmp_Result

    End Function


#End Region


End Module
