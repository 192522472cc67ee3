' Builds JSON payloads for web report requests covering session monthly and daily summaries, void
' audit summary and detail, bill-wise product detail, and sales frequency by product. Each entry
' function first calls Initiate, picks the net-amount expression and checks the variant flags.
' When a status is given, it checks the report temp table named by CursorName, and on "refresh" it
' regenerates that table. It then branches on the upper-cased report name. An empty name returns
' the report's node-tree JSON, while a known name queries the temp table into a shared DataSet
' table, serializes it and merges it with column definitions into one JSON object. Failures are
' returned as RunTimeErrorMsg plus the exception message rather than thrown.
#Region "Imports"
Imports JalnoBex.Methods_Common
Imports Newtonsoft.Json
Imports ZendeNo.Enum_Common
#End Region

Partial Module Mod_WerbReport

#Region "Session"

    ''' <summary>
    ''' Returns either a single JSON object string of the form {columns...,"data":[rows]}, the
    ''' node-tree JSON for an empty Repname, or an error string; callers must tell these apart by
    ''' content.
    ''' </summary>
    Public Function WebReport_SessionReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Jsonstr As String = ""
        Dim strheader As String = ""
        Dim Msg As String = ""
        Dim ReportIndex As Integer = 1                          '   reportindex =1
        Dim Dv As New DataView
        Dim B As New ZendeNo.Bp_Report(True)
        ' Seeded with "json" before being handed to the column setup call; the trimming further
        ' down assumes the value it ends with is wrapped in one pair of braces.
        Dim Columns As String = "json"
        'report 1 param
        Dim RoundS As String = String.Empty
        Dim VatS As String = String.Empty
        ' These filters stay empty here and are passed unchanged to the generator and query
        ' builders.
        Dim GroupFilter As String = String.Empty
        Dim desig_filter As String = String.Empty
        Dim Sprctr_Filter As String = String.Empty
        Dim MeasureIn As Integer = 1
        'For report Monthlysummary

        Dim Session_Detail_Type As Integer = 1


        Try
            Call Initiate()

            ' RoundS is the text of an amount expression given to the query builders: with the
            ' setting at 1 the net bill amount is used as is, otherwise the VAT amount is
            ' subtracted from it.
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                RoundS = "Bill_Net_Amt"
            Else
                RoundS = "Bill_Net_Amt-bill_Vat_amt"
            End If

            ' Receives the Is_Var_* flags that the bill-wise product detail case later passes to
            ' both its query builder and its column setup.
            Call Check_Variant_Avail(Is_Var_Avail _
                            , Is_Var_Brand _
                            , Is_Var_Style _
                            , Is_Var_Design _
                            , Is_Var_Colour _
                            , Is_Var_Size _
                            , Is_Var_Gender _
                            , Is_Var_Material)


            ' An empty status skips both the temp-table check and regeneration, so the queries
            ' below read whatever CursorName already holds; any other non-refresh status only runs
            ' the availability check.
            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)

                ' -------------GENERATE PROGRESS START--------------
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' The generator returns "" on success; any other text is treated as an error
                    ' and rethrown so it reaches the Catch and comes back with the RunTimeErrorMsg
                    ' prefix.
                    Msg = Generate_Report_Session(CursorName, FromDate, ToDate, Sprctr_Filter, MeasureIn, RoundS)
                    If Msg <> "" Then
                        Throw New Exception(Msg)
                    End If
                End If
            End If  'cursor
            ' --------------GENERATE PROGRESS END---------------
            ' ---------------HTML REPORT VIEW START--------------
            Select Case Repname.ToUpper

                ' An empty report name asks for the report tree instead of data; the result counts
                ' as valid only if it contains {"data":[ in any letter case, otherwise the whole
                ' text is raised as an error.
                Case ""
                    ' The TreeView only serves as a holder passed to the node generator; it is
                    ' never displayed here.
                    Dim TV_Repjoin As New TreeView
                    Dim Node_Columns As String = "json"
                    Msg = Generate_Report_Nodes_Session(TV_Repjoin, Node_Columns)
                    If InStr(Msg.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(Msg)
                    End If

                Case "SessMonSum".ToUpper


                    ' Sql and Con are shared module-level state, so this branch overwrites
                    ' whatever an earlier request left in them.
                    Sql = Get_Report_Session_MonSum_Query(CursorName, ReportIndex, RoundS)
                    ' The old table is dropped first so that the fill does not add rows on top of
                    ' a previous request's result.
                    Con.Remove_DataTable("Sess_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sess_MonSum_Report", False)
                    ' Calculation Part

                    Dv = New DataView(Con_DataSet.Tables("Sess_MonSum_Report"), "", "Sess_Date", DataViewRowState.CurrentRows)
                    ' Builds only the "data":[...] fragment without outer braces, so it can be
                    ' joined to the column fragment below.
                    Jsonstr = """data""" + ":" + JsonConvert.SerializeObject(Dv.ToTable)

                    Call Set_Report_Session_MonSum_Columns(B, Columns)

                    If Columns <> "" Then
                        ' Mid is 1-based: for {"a":1} (7 chars), Mid(s,2,6) gives "a":1} and the
                        ' next line's Mid(s,1,5) gives "a":1, which is then combined as
                        ' {"a":1,"data":[...]}.
                        Columns = Mid(Columns, 2, Len(Columns) - 1) ' Remove First Flower Bracket
                        Columns = Mid(Columns, 1, Len(Columns) - 1) ' Remove End Flower Bracket
                    End If
                    ' Calculation Part END
                    Msg = "{" + Columns + "," + Jsonstr + "}"

                Case "SessDetail".ToUpper


                    ' Same flow as the monthly case, but the daily query also takes GroupFilter
                    ' and the column setup differs.
                    Sql = Get_Report_Session_DailySum_Query(CursorName, ReportIndex, RoundS, GroupFilter)
                    Con.Remove_DataTable("Sess_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Sess_DailySum_Report", False)
                    ' Calculation Part

                    Dv = New DataView(Con_DataSet.Tables("Sess_DailySum_Report"), "", "Sess_Date", DataViewRowState.CurrentRows)
                    Jsonstr = """data""" + ":" + JsonConvert.SerializeObject(Dv.ToTable)

                    Call Set_Report_Session_DailySum_Columns(B, Columns)

                    If Columns <> "" Then
                        Columns = Mid(Columns, 2, Len(Columns) - 1) ' Remove First Flower Bracket
                        Columns = Mid(Columns, 1, Len(Columns) - 1) ' Remove End Flower Bracket
                    End If
                    ' Calculation Part END
                    Msg = "{" + Columns + "," + Jsonstr + "}"

                Case "VoidSum".ToUpper


                    ' The void audit queries take FromDate and ToDate directly as well as the
                    ' cursor name.
                    Sql = Get_Report_Sales_Aud_VoidSum_Query(CursorName, ReportIndex, GroupFilter, FromDate, ToDate)
                    Con.Remove_DataTable("Aud_Void_Summary", False)
                    Con.Fill_DataSet(Sql, "Aud_Void_Summary", False)
                    ' Calculation Part

                    Dv = New DataView(Con_DataSet.Tables("Aud_Void_Summary"), "", "", DataViewRowState.CurrentRows)
                    Jsonstr = """data""" + ":" + JsonConvert.SerializeObject(Dv.ToTable)

                    Call Set_Report_Sales_Aud_VoidSum_Columns(B, Columns)

                    If Columns <> "" Then
                        Columns = Mid(Columns, 2, Len(Columns) - 1) ' Remove First Flower Bracket
                        Columns = Mid(Columns, 1, Len(Columns) - 1) ' Remove End Flower Bracket
                    End If
                    ' Calculation Part END
                    Msg = "{" + Columns + "," + Jsonstr + "}"

                Case "VoidDtl".ToUpper


                    Sql = Get_Report_Sales_Aud_VoidDtl_Query(CursorName, ReportIndex, GroupFilter, FromDate, ToDate, desig_filter)
                    Con.Remove_DataTable("Aud_Void_Detail", False)
                    Con.Fill_DataSet(Sql, "Aud_Void_Detail", False)
                    ' Calculation Part

                    Dv = New DataView(Con_DataSet.Tables("Aud_Void_Detail"), "", "", DataViewRowState.CurrentRows)
                    Jsonstr = """data""" + ":" + JsonConvert.SerializeObject(Dv.ToTable)

                    Call Set_Report_Sales_Aud_VoidDtl_Columns(B, Columns)

                    If Columns <> "" Then
                        Columns = Mid(Columns, 2, Len(Columns) - 1) ' Remove First Flower Bracket
                        Columns = Mid(Columns, 1, Len(Columns) - 1) ' Remove End Flower Bracket
                    End If
                    ' Calculation Part END
                    Msg = "{" + Columns + "," + Jsonstr + "}"

                Case "Report_ProdDtl_BillWise".ToUpper


                    ' The empty-string argument is passed as a literal; the variant flags decide
                    ' which variant columns the query includes.
                    Sql = Get_Report_Sales_ItemWise_BillwiseProdDtl_Query(CursorName _
                                                                      , ReportIndex _
                                                                      , GroupFilter _
                                                                      , Sprctr_Filter _
                                                                      , desig_filter _
                                                                      , RoundS _
                                                                      , "" _
                                                                      , Is_Var_Brand _
                                                                      , Is_Var_Style _
                                                                      , Is_Var_Colour _
                                                                      , Is_Var_Size _
                                                                      , Is_Var_Design _
                                                                      , Is_Var_Gender _
                                                                      , Is_Var_Material)

                    Con.Remove_DataTable("Sales_ProdBillDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_ProdBillDtl_Report", False)
                    ' Calculation Part
                    Dv = New DataView(Con_DataSet.Tables("Sales_ProdBillDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    Jsonstr = """data""" + ":" + JsonConvert.SerializeObject(Dv.ToTable)

                    ' These are the same variant flags given to the query, so the column list
                    ' matches the columns the query returns.
                    Call Set_Report_Sales_ItemWise_BillwiseProdDtl_Columns(B, Columns _
                                                                            , Is_Var_Brand _
                                                                            , Is_Var_Style _
                                                                            , Is_Var_Colour _
                                                                            , Is_Var_Size _
                                                                            , Is_Var_Design _
                                                                            , Is_Var_Gender _
                                                                            , Is_Var_Material)
                    If Columns <> "" Then
                        Columns = Mid(Columns, 2, Len(Columns) - 1) ' Remove First Flower Bracket
                        Columns = Mid(Columns, 1, Len(Columns) - 1) ' Remove End Flower Bracket
                    End If
                    ' Calculation Part END
                    Msg = "{" + Columns + "," + Jsonstr + "}"

            End Select
        Catch ex As Exception
            ' The Finally block still runs before this value is returned.
            Return RunTimeErrorMsg + ex.Message
        Finally
            ' Only the local reference is cleared; nothing else is disposed here.
            B = Nothing
        End Try
        ' For a report name no case matches, Msg keeps the generator's result, which after a
        ' successful refresh is "", so the caller gets an empty string.
        Return Msg
    End Function

#End Region
'--------sales frequency report----------


    Public Function WebReport_SalesFreqReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        ' Mirrors the session report function, with only one named report and a different
        ' generator and node tree.
        Dim Jsonstr As String = ""
        Dim strheader As String = ""
        Dim Msg As String = ""
        Dim ReportIndex As Integer = 1                          '   reportindex =1
        Dim Dv As New DataView
        Dim B As New ZendeNo.Bp_Report(True)
        Dim Columns As String = "json"
        'report 1 param
        Dim RoundS As String = String.Empty
        Dim VatS As String = String.Empty
        Dim GroupFilter As String = String.Empty
        Dim desig_filter As String = String.Empty
        Dim Sprctr_Filter As String = String.Empty
        Dim MeasureIn As Integer = 1
        ' Declared alongside the other report parameters but not passed anywhere in this function.
        Dim Stock As Integer = 1

        Try
            Call Initiate()

            If Cfg_Profit_percentage_by_NetSales = 1 Then
                RoundS = "Bill_Net_Amt"
            Else
                RoundS = "Bill_Net_Amt-bill_Vat_amt"
            End If


            Call Check_Variant_Avail(Is_Var_Avail _
                            , Is_Var_Brand _
                            , Is_Var_Style _
                            , Is_Var_Design _
                            , Is_Var_Colour _
                            , Is_Var_Size _
                            , Is_Var_Gender _
                            , Is_Var_Material)


            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)

                ' -------------GENERATE PROGRESS START--------------
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' Unlike the session generator, this one takes no measure or amount
                    ' expression, only the cursor, the date range and the filter.
                    Msg = Generate_Report_Purchase_SalesFreq(CursorName _
                                                            , FromDate _
                                                            , ToDate _
                                                            , Sprctr_Filter _
                                                            )
                    ' A non-empty result from the generator is raised so that the Catch returns it
                    ' with the error prefix.
                    If Msg <> "" Then
                        Throw New Exception(Msg)
                    End If
                End If
            End If  'cursor
            ' --------------GENERATE PROGRESS END---------------
            ' ---------------HTML REPORT VIEW START--------------
            Select Case Repname.ToUpper

                Case ""
                    Dim TV_Repjoin As New TreeView
                    Dim Node_Columns As String = "json"
                    Msg = Generate_Report_Nodes_Purchase_SalesFrequency(TV_Repjoin, Node_Columns)
                    ' Same validity check as the session tree: the text must contain {"data":[ or
                    ' it is raised as an error.
                    If InStr(Msg.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(Msg)
                    End If

                Case "SalFreProdSum".ToUpper


                    ' The query builder gets only the cursor name, so the rows depend entirely on
                    ' what the last refresh wrote to that table.
                    Sql = Get_Report_Purchase_BillWise_Salesfreq_Query(CursorName)
                    Con.Remove_DataTable("SalFre_ProdDtl_Report", False)
                    Con.Fill_DataSet(Sql, "SalFre_ProdDtl_Report", False)
                    ' Calculation Part

                    Dv = New DataView(Con_DataSet.Tables("SalFre_ProdDtl_Report"), "", "Freq_Days", DataViewRowState.CurrentRows)
                    ' The view above sorts by Freq_Days ascending before the table is serialized
                    ' into the "data" fragment.
                    Jsonstr = """data""" + ":" + JsonConvert.SerializeObject(Dv.ToTable)

                    Call Set_Report_Purchase_BillWise_SalesFreq_Columns(B, Columns)

                    If Columns <> "" Then
                        ' Strips the outer braces in the same way as the session cases so the
                        ' column fragment can be merged with the data fragment.
                        Columns = Mid(Columns, 2, Len(Columns) - 1) ' Remove First Flower Bracket
                        Columns = Mid(Columns, 1, Len(Columns) - 1) ' Remove End Flower Bracket
                    End If
                    ' Calculation Part END
                    Msg = "{" + Columns + "," + Jsonstr + "}"

            End Select
        Catch ex As Exception
            ' Errors from the generator, the tree check or the query all end here as
            ' RunTimeErrorMsg followed by the message.
            Return RunTimeErrorMsg + ex.Message
        Finally
            B = Nothing
        End Try
        ' An unmatched report name returns Msg as left by the refresh step, which is "" when the
        ' refresh succeeded or no refresh ran.
        Return Msg
    End Function

End Module
