' Builds the JSON responses for three web reports: sales audit, bill-wise sales orders and
' item-wise sales orders. All three follow the same steps: Initiate, pick the net amount
' expression, check the variants, and optionally regenerate the data for CursorName, then pick a
' sub-report by name. For a named sub-report, the query text goes into the shared Sql and is
' filled into a named table of the shared Con_DataSet. That table is serialized as a "data" array
' and merged with a column definition built from bp into one JSON object. An empty report name
' instead returns a node tree in JSON. On any exception the returned string is RunTimeErrorMsg
' followed by the exception message, so callers must tell error from payload by its content.
Imports Newtonsoft.Json

Partial Module Mod_WerbReport
    ''' <summary>
    ''' Returns the JSON for one sales audit sub-report chosen by Repname, or the node tree when
    ''' Repname is empty. The result is carried in ErrorMessage, which holds both error text and the
    ''' successful payload.
    ''' </summary>
    Public Function WebReport_SalAudReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Sqlstring As String = ""
        Dim ColumnsString As String = ""
        Dim ErrorMessage As String = ""
        Dim Counter As Integer = 1
        Dim SqlDataView As New DataView
        ' A new Bp_Report is made for each call and passed to the column builder of the chosen
        ' case; Finally drops the reference on every exit path.
        Dim bp As New ZendeNo.Bp_Report(True)
        ' Columnas starts as "json" and is handed to the Set_..._Columns call of the chosen case,
        ' whose text is then trimmed and merged with the data below.
        Dim Columnas As String = "json"
        Dim Check_BillDisc As String = String.Empty
        Dim Cate_mem_promo_option As String = String.Empty
        Dim MaxMinEndDate As String = String.Empty
        Dim MaxEndDate As String = String.Empty
        Dim Endcounter As String = String.Empty
        Dim Counter1 As Integer = 1
        Dim Counter2 As Integer = 1
        Try
            'INITIATE PROCEDURE
            Initiate()
            ' Check_BillDisc holds SQL expression text, not a value: with the setting at 1 the net
            ' amount column is used as is, otherwise VAT is subtracted, so a bill with net 110 and
            ' VAT 10 counts as 100.
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Check_BillDisc = "Bill_Net_Amt"
            Else
                Check_BillDisc = "Bill_Net_Amt-bill_Vat_amt"
            End If

            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            ' An empty CursorStatus means view mode: the data already held for CursorName is read
            ' as it stands, with no availability check and no regeneration.
            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)
                ' Only "refresh", compared case-insensitively, rebuilds the data; any other
                ' non-empty status stops after the availability check.
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    'Refresh Condition:
                    ErrorMessage = Generate_Report_Sales_Audit(CursorName, FromDate, ToDate, MaxEndDate, Counter1, Check_BillDisc)
                    ' The generator reports failure by returning non-empty text; throwing it
                    ' routes it through the Catch so it comes back prefixed with RunTimeErrorMsg.
                    ' On success ErrorMessage stays empty.
                    If ErrorMessage <> "" Then
                        Throw New Exception(ErrorMessage)
                    End If
                Else
                End If
            Else
                'proceed to view condition
            End If
            ' Both sides are upper-cased, so matching ignores case; a name with no matching Case
            ' leaves ErrorMessage as it is, normally empty, and that empty string is returned.
            Select Case Repname.ToUpper
                Case "".ToUpper
                    ' A new TreeView and the "json" format go to the node generator; only its
                    ' returned string is used afterwards.
                    Dim Nodes As New TreeView
                    Dim FormatType As String = "json"
                    ErrorMessage = Generate_Report_Nodes_Audit(Nodes, FormatType)
                    ' The node text is accepted only if it contains {"data":[ in any letter case;
                    ' anything else is treated as an error message and thrown. Accepted text stays
                    ' in ErrorMessage and becomes the return value.
                    If InStr(ErrorMessage.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(ErrorMessage)
                    End If

                Case "SalAuditSum".ToUpper
                    Sql = Get_Report_Sales_AudSalSum_Query(CursorName, Counter, Cate_mem_promo_option)
                    ' The same table name is removed from Con, filled again, and read back from
                    ' Con_DataSet on the next line; when a case is copied, all three occurrences
                    ' must change together.
                    Con.Remove_DataTable("Aud_Sal_Summary")
                    Con.Fill_DataSet(Sql, "Aud_Sal_Summary")
                    ' An empty filter and sort keep the rows in query order, and CurrentRows
                    ' leaves out deleted rows. ToTable copies the view, and Json.NET writes a
                    ' DataTable as an array of row objects keyed by column name.
                    SqlDataView = New DataView(Con_DataSet.Tables("Aud_Sal_Summary"), "", "", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_Sales_Aud_SalSum_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        ' The two Mid calls strip the first and then the last character, the outer
                        ' braces of the column object. For example, "{ab}" (length 4) becomes
                        ' "ab}" and then "ab", so its members can sit beside "data" in one object.
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ' Produces {<column members>,"data":[...]}; the merge is valid JSON only if
                    ' the column builder returned an object.
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"

                Case "SalAuditDtl".ToUpper
                    Sql = Get_Report_Sales_AudSalDtl_Query(CursorName, Counter, Cate_mem_promo_option)
                    Con.Remove_DataTable("Aud_Sal_Detail")
                    Con.Fill_DataSet(Sql, "Aud_Sal_Detail")
                    SqlDataView = New DataView(Con_DataSet.Tables("Aud_Sal_Detail"), "", "", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_Sales_Aud_SalDtl_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"

                Case "SalDnAuditSum".ToUpper
                    Sql = Get_Report_Sales_Aud_DnSum_Query(CursorName, Counter, Cate_mem_promo_option)
                    Con.Remove_DataTable("Aud_Dn_Summary")
                    Con.Fill_DataSet(Sql, "Aud_Dn_Summary")
                    SqlDataView = New DataView(Con_DataSet.Tables("Aud_Dn_Summary"), "", "", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_Sales_Aud_DnSum_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"
                Case "SalDnAuditDtl".ToUpper
                    Sql = Get_Report_Sales_Aud_DnDtl_Query(CursorName, Counter, Cate_mem_promo_option)
                    Con.Remove_DataTable("Aud_Dn_Detail")
                    Con.Fill_DataSet(Sql, "Aud_Dn_Detail")
                    SqlDataView = New DataView(Con_DataSet.Tables("Aud_Dn_Detail"), "", "", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_Sales_Aud_DnDtl_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"
                Case "SellingOvwrDtl".ToUpper
                    ' Unlike the summary and detail queries, the overwrite query also receives
                    ' FromDate and ToDate directly.
                    Sql = Get_Report_Sales_Aud_OverWrite_Query(CursorName, Counter, Cate_mem_promo_option, FromDate, ToDate)
                    Con.Remove_DataTable("Overwrite_Selling")
                    Con.Fill_DataSet(Sql, "Overwrite_Selling")
                    ' Sorted on Bill_No, so the serialized rows follow bill number instead of
                    ' query order.
                    SqlDataView = New DataView(Con_DataSet.Tables("Overwrite_Selling"), "", "Bill_No", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_Sales_Aud_Overwrite_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"
                Case "UnlockTicketSum".ToUpper
                    ' The unlock ticket query also takes the date range itself, not only the data
                    ' built for CursorName.
                    Sql = Get_Report_Sales_Aud_Unlock_Ticket_Query(CursorName, Counter, Cate_mem_promo_option, FromDate, ToDate)
                    Con.Remove_DataTable("Aud_Ticket_Summary")
                    Con.Fill_DataSet(Sql, "Aud_Ticket_Summary")
                    SqlDataView = New DataView(Con_DataSet.Tables("Aud_Ticket_Summary"), "", "", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_Sales_Aud_Unlock_Ticket_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"
                Case "ClearBillSum".ToUpper
                    Sql = Get_Report_Sales_Aud_ClearSum_Query(CursorName, Counter, Cate_mem_promo_option)
                    Con.Remove_DataTable("Aud_clearSal_Summary")
                    Con.Fill_DataSet(Sql, "Aud_clearSal_Summary")
                    SqlDataView = New DataView(Con_DataSet.Tables("Aud_clearSal_Summary"), "", "", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_Sales_Aud_ClearSum_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"
                Case "ClearBillDtl".ToUpper
                    Sql = Get_Report_Sales_Aud_ClearDtl_Query(CursorName, Counter, Cate_mem_promo_option)
                    Con.Remove_DataTable("Aud_ClearSal_Detail")
                    Con.Fill_DataSet(Sql, "Aud_ClearSal_Detail")
                    SqlDataView = New DataView(Con_DataSet.Tables("Aud_ClearSal_Detail"), "", "", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_Sales_Aud_ClearDtl_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"
            End Select
        Catch ex As Exception
            ' Any failure ends here, whether it comes from the generator, the node check or data
            ' access, and the caller gets RunTimeErrorMsg plus the message instead of JSON.
            Return RunTimeErrorMsg + ex.Message
        Finally
            bp = Nothing
        End Try
        Return ErrorMessage
    End Function
    ''' <summary>
    ''' Same flow as WebReport_SalAudReport, but refresh runs the bill-wise sales order generator,
    ''' and the named sub-reports are the daily, monthly, detail and pending-detail sales order
    ''' views.
    ''' </summary>
    Public Function WebReport_SalSoBillReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Sqlstring As String = ""
        Dim ColumnsString As String = ""
        Dim ErrorMessage As String = ""
        Dim Counter As Integer = 1
        Dim SqlDataView As New DataView
        Dim bp As New ZendeNo.Bp_Report(True)
        Dim Columnas As String = "json"
        Dim Check_BillDisc As String = String.Empty
        Dim Cate_mem_promo_option As String = String.Empty
        Dim MaxMinEndDate As String = String.Empty
        Dim MaxEndDate As String = String.Empty
        Dim Endcounter As String = String.Empty
        Dim Counter1 As Integer = 1
        Dim Counter2 As Integer = 1
        Try
            'INITIATE PROCEDURE
            Initiate()
            ' Same choice as in the audit report: the setting 1 keeps the net amount, any other
            ' value subtracts VAT inside the SQL expression.
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Check_BillDisc = "Bill_Net_Amt"
            Else
                Check_BillDisc = "Bill_Net_Amt-bill_Vat_amt"
            End If

            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            ' Empty status reads the existing data for CursorName; a non-empty one first checks
            ' the temporary table, and only "refresh" regenerates it.
            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    'Refresh Condition:
                    ErrorMessage = Generate_Report_SalesOrd_Billwise(CursorName, FromDate, ToDate, MaxEndDate, Counter1, Check_BillDisc)
                    ' Non-empty text from the generator is an error and is thrown so it returns
                    ' through the Catch.
                    If ErrorMessage <> "" Then
                        Throw New Exception(ErrorMessage)
                    End If
                Else
                End If
            Else
                'proceed to view condition
            End If
            Select Case Repname.ToUpper
                Case "".ToUpper
                    ' The empty report name returns the sales order node tree in JSON instead of
                    ' report rows.
                    Dim Nodes As New TreeView
                    Dim FormatType As String = "json"
                    ErrorMessage = Generate_Report_Nodes_SalOrd_Billwise(Nodes, FormatType)
                    ' Accepted only when the text contains {"data":[ ignoring case; otherwise it
                    ' is rethrown as an error.
                    If InStr(ErrorMessage.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(ErrorMessage)
                    End If

                Case "SoDailySum".ToUpper
                    ' The daily summary query gets both Check_BillDisc and Cate_mem_promo_option.
                    Sql = Get_Report_SalOrd_BillWise_DailySum_Query(CursorName, Counter, Check_BillDisc, Cate_mem_promo_option)
                    Con.Remove_DataTable("SalesOrd_DailySum_Report")
                    Con.Fill_DataSet(Sql, "SalesOrd_DailySum_Report")
                    ' Rows are ordered by SalOrd_Date before serialization.
                    SqlDataView = New DataView(Con_DataSet.Tables("SalesOrd_DailySum_Report"), "", "SalOrd_Date", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_SalOrd_BillWise_DailySum_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"

                Case "SoMonSum".ToUpper
                    ' The monthly query takes Check_BillDisc but not Cate_mem_promo_option, unlike
                    ' the other three sales order queries.
                    Sql = Get_Report_SalOrd_BillWise_MonSum_Query(CursorName, Counter, Check_BillDisc)
                    Con.Remove_DataTable("SalesOrd_MonSum_Report")
                    Con.Fill_DataSet(Sql, "SalesOrd_MonSum_Report")
                    SqlDataView = New DataView(Con_DataSet.Tables("SalesOrd_MonSum_Report"), "", "SalOrd_Date", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_SalOrd_BillWise_MonSum_Columns(bp, Columnas)
                    ' Strips the outer braces of the column object, one character from each end,
                    ' so it merges with "data" below.
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"

                Case "SoDetail".ToUpper
                    Sql = Get_Report_SalOrd_BillWise_Dtl_Query(CursorName, Counter, Check_BillDisc, Cate_mem_promo_option)
                    Con.Remove_DataTable("SalesOrd_Dtl_Report")
                    Con.Fill_DataSet(Sql, "SalesOrd_Dtl_Report")
                    ' Detail rows are ordered by SalOrd_No.
                    SqlDataView = New DataView(Con_DataSet.Tables("SalesOrd_Dtl_Report"), "", "SalOrd_No", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_SalOrd_BillWise_Dtl_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"

                Case "SoPendingDtl".ToUpper
                    Sql = Get_Report_SalOrd_BillWise_PendDtl_Query(CursorName, Counter, Check_BillDisc, Cate_mem_promo_option)
                    Con.Remove_DataTable("SalesOrd_PendDtl_Report")
                    Con.Fill_DataSet(Sql, "SalesOrd_PendDtl_Report")
                    ' Pending rows are also ordered by SalOrd_No.
                    SqlDataView = New DataView(Con_DataSet.Tables("SalesOrd_PendDtl_Report"), "", "SalOrd_No", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_SalOrd_BillWise_PendDtl_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"

            End Select
        Catch ex As Exception
            ' On any exception the caller gets RunTimeErrorMsg plus the message, not JSON.
            Return RunTimeErrorMsg + ex.Message
        Finally
            bp = Nothing
        End Try
        Return ErrorMessage
    End Function
    ''' <summary>
    ''' Same flow again for item-wise sales orders. Here the variant flags also shape the data: they
    ''' go to the generator on refresh and to both the product detail query and its column builder.
    ''' </summary>
    Public Function WebReport_SalSoItemReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Sqlstring As String = ""
        Dim ColumnsString As String = ""
        Dim ErrorMessage As String = ""
        Dim Counter As Integer = 1
        Dim SqlDataView As New DataView
        Dim bp As New ZendeNo.Bp_Report(True)
        Dim Columnas As String = "json"
        Dim Check_BillDisc As String = String.Empty
        Dim Cate_mem_promo_option As String = String.Empty
        Dim MaxMinEndDate As String = String.Empty
        Dim MaxEndDate As String = String.Empty
        Dim Endcounter As String = String.Empty
        Dim Counter1 As Integer = 1
        Dim Counter2 As Integer = 1
        Try
            'INITIATE PROCEDURE
            Initiate()
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Check_BillDisc = "Bill_Net_Amt"
            Else
                Check_BillDisc = "Bill_Net_Amt-bill_Vat_amt"
            End If

            ' The variant flags checked here are read further down by the generator and the
            ' product detail case, so this call must come before both.
            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    'Refresh Condition:
                    ErrorMessage = Generate_Report_SalOrd_ItemWise(CursorName, FromDate, ToDate, MaxEndDate, Counter1, Check_BillDisc, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    If ErrorMessage <> "" Then
                        Throw New Exception(ErrorMessage)
                    End If
                Else
                End If
            Else
                'proceed to view condition
            End If
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim Nodes As New TreeView
                    Dim FormatType As String = "json"
                    ' The node generator here is the item-wise one; its output must still contain
                    ' {"data":[ to be accepted.
                    ErrorMessage = Generate_Report_Nodes_SalOrd_Itemwise(Nodes, FormatType)
                    If InStr(ErrorMessage.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(ErrorMessage)
                    End If

                Case "SoProdSum".ToUpper
                    ' The product summary query receives Cate_mem_promo_option before
                    ' Check_BillDisc, the reverse of the bill-wise daily query's argument order.
                    Sql = Get_Report_SalOrd_ItemWise_ProdSum_Query(CursorName, Counter, Cate_mem_promo_option, Check_BillDisc)
                    Con.Remove_DataTable("SalesOrd_ProdSum_Report")
                    Con.Fill_DataSet(Sql, "SalesOrd_ProdSum_Report")
                    ' Rows are ordered by Item_Name.
                    SqlDataView = New DataView(Con_DataSet.Tables("SalesOrd_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_SalOrd_ItemWise_ProdSum_Columns(bp, Columnas)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"

                Case "SoProdDetail".ToUpper
                    ' The query and the column builder below receive the same flags in the same
                    ' order, so the column definitions follow the same variant choices as the
                    ' returned rows.
                    Sql = Get_Report_SalOrd_ItemWise_ProdDtl_Query(CursorName, Counter, Cate_mem_promo_option, Check_BillDisc, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    Con.Remove_DataTable("SalesOrd_ProdDtl_Report")
                    Con.Fill_DataSet(Sql, "SalesOrd_ProdDtl_Report")
                    ' Detail rows are ordered by SalOrd_No.
                    SqlDataView = New DataView(Con_DataSet.Tables("SalesOrd_ProdDtl_Report"), "", "SalOrd_No", DataViewRowState.CurrentRows)
                    ColumnsString = """data"":" + JsonConvert.SerializeObject(SqlDataView.ToTable)
                    Set_Report_SalOrd_ItemWise_ProdDtl_Columns(bp, Columnas, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    If Columnas <> "" Then
                        Columnas = Mid(Columnas, 2, Len(Columnas) - 1)
                        Columnas = Mid(Columnas, 1, Len(Columnas) - 1)
                    End If
                    ' Joins the trimmed column members and the data array into one JSON object for
                    ' the caller.
                    ErrorMessage = "{" & Columnas & "," & ColumnsString & "}"

            End Select
        Catch ex As Exception
            ' On any exception the caller gets RunTimeErrorMsg plus the message, not JSON.
            Return RunTimeErrorMsg + ex.Message
        Finally
            bp = Nothing
        End Try
        Return ErrorMessage
    End Function
End Module
