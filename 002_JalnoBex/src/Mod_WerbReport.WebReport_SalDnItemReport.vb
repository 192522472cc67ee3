' Turns a report name into one JSON string for a grid, holding the column layout members and a
' "data" array of rows. The function first calls Initiate, picks the amount expression from a
' configuration flag and fills the variant flags. When asked, it regenerates the cursor data
' through Generate_Report_SalDn_ItemWise. It then runs one Select Case branch. A builder returns
' SQL, Con drops and refills a named table in a shared dataset, a DataView sorts it, Newtonsoft
' serializes it, and a column setter working with BrReport supplies the layout. An empty report
' name returns the node tree output instead, and any exception is returned as RunTimeErrorMsg plus
' its message rather than thrown.
Imports ZendeNo
Imports Newtonsoft.Json

Partial Module Mod_WerbReport
    ''' <summary>
    ''' CursorName is handed to the refresh and to every query builder, which ties the regenerated
    ''' rows to the report that is read back. FromDate and ToDate reach only the refresh and the
    ''' overwrite, unlock ticket and void builders. The other builders receive no dates. The result
    ''' is merged report JSON, the node output, an empty string or error text.
    ''' </summary>
    Public Function WebReport_SalDnItemReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        ' Str_Json holds only the member text "data":[...] with no braces around it. It becomes
        ' valid JSON only after the case wraps it together with the layout members.
        Dim Str_Json As String = ""
        Dim Column_Json As String = ""
        ' Out_Str is used twice: first for the refresh generator's status text, then for the node
        ' output or the merged report. A successful refresh leaves it empty, so it carries a
        ' report only when a Case assigns it.
        Dim Out_Str As String = ""
        ' OrderType_Name is passed to the order, rack-wise and shelf-wise queries. addOrderList
        ' feeds the column setters of those same reports. Splitting an empty string gives a
        ' one-element array holding "", not an empty array.
        Dim OrderType_Name As String = Get_OrderType_Names("Generate", "Order")
        ' Both lookups call Get_OrderType_Names with a different first argument. The "Generate"
        ' result is passed whole to the builders. The "Add" result is split on commas, so "A,B"
        ' becomes {"A", "B"} for the column setters.
        Dim addOrderNames As String = Get_OrderType_Names("Add", "Order")
        Dim addOrderList() As String = addOrderNames.Split(","c)
        ' addOrderCount stays 1 for every report in this function.
        Dim addOrderCount As Integer = 1
        ' Each case replaces this view with one bound to its own freshly filled table, so no view
        ' state carries over from the initial empty DataView.
        Dim Res_Dview As New DataView
        ' Whichever column setter runs receives this one BrReport instance together with col_Name.
        Dim BrReport As New Bp_Report(True)
        Dim col_Name As String = "json"
        'Pass jqgrid and group as "json","jqgrid","group"
        Dim MenuCondition As String = String.Empty
        ' Condtion, ItemNames and CategoryNames are never assigned here. Every query builder below
        ' receives them as empty strings.
        Dim Condtion As String = String.Empty
        ' CanOrdTimeSql is filled only in the TimeProdSummary case and stays empty in every other
        ' branch.
        Dim CanOrdTimeSql As String = String.Empty
        Dim ItemNames As String = String.Empty
        ' ItemNames goes to the refresh and to the Ord, rack, shelf and bill-wise product detail
        ' builders. CategoryNames goes to the same builders, except the refresh, and also to the
        ' void detail builder.
        Dim CategoryNames As String = String.Empty

        ' ModuleFlag is read only by the refresh call, which always receives 1 from this function.
        Dim ModuleFlag As Integer = 1
        Dim isItemWiseDisplay As Integer = 1

        ' Initiate, the configuration check, the variant check and the refresh all sit inside the
        ' Try. A failure in any of them reaches the caller as error text rather than as an
        ' exception.
        Try

            ' Initiate is the first step of every request, before the configuration flag is read
            ' and before any table is touched.
            Call Initiate()

            ' MenuCondition is an SQL expression, not a value. It sets which amount the sales
            ' figures are based on. With the flag at 1 the net amount is used as is. Otherwise VAT
            ' is taken off, so a bill with net 1000 and VAT 50 counts as 950.
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                ' Only builders that list MenuCondition receive this expression. The audit,
                ' overwrite, unlock ticket, clear bill, void and time product builders are called
                ' without it.
                MenuCondition = "Bill_Net_Amt"
            Else
                MenuCondition = "Bill_Net_Amt-bill_Vat_amt"
            End If


            ' The Is_Var_* flags filled here are passed only to the two product detail reports.
            ' They go to both the query and the column setter.
            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            ' An empty CursorStatus skips both the temp table check and the refresh. The report is
            ' then built from whatever data already sits under CursorName.
            If CursorStatus <> "" Then
                ' Any non-empty status runs this table check, but only the text "refresh", in any
                ' letter case, goes on to regenerate. A status such as "view" checks the table and
                ' then reads the rows already there.
                Call Check_Report_Temp_Table_Avail(CursorName)
                'Refresh Data
                If (CursorStatus.ToUpper = "refresh".ToUpper) Then
                    ' The refresh uses MenuCondition, so the amount expression has to be chosen
                    ' before this point. It always receives an empty ItemNames and a ModuleFlag of
                    ' 1 from here.
                    Out_Str = Generate_Report_SalDn_ItemWise(CursorName, FromDate, ToDate, ItemNames, ModuleFlag, MenuCondition)
                    ' The generator returns an empty string on success and error text otherwise.
                    ' The text is thrown so the Catch below turns it into the error response.
                    If Out_Str <> "" Then Throw New Exception(Out_Str)
                End If

            End If

            ' Repname is upper-cased and every Case label is upper-cased too, so report names
            ' match regardless of letter case.
            Select Case Repname.ToUpper
                ' An empty Repname returns the report node tree instead of rows.
                Case "".ToUpper
                    'refresh nodes 
                    Dim dynamic_Tview As New TreeView
                    ' col_type is a separate "json" selector for the node generator, so col_Name
                    ' keeps its own starting value for the report cases.
                    Dim col_type As String = "json"
                    ' For the empty report name the node output is returned as it is. Unlike the
                    ' report cases, it is not merged with a column layout.
                    Out_Str = Generate_Report_Nodes_SalDn_Itemwise(dynamic_Tview, col_type)
                    ' The node generator's output counts as success only if it contains {"data":[
                    ' when compared in lower case. InStr returns 0 when the marker is absent, and
                    ' the whole output is then raised as an error message.
                    If InStr(Out_Str.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Out_Str)
                ' Every report case follows the same steps: build the SQL, drop and refill a named
                ' table, sort it through a DataView, serialize it, then fetch and trim the column
                ' layout. Only the builder, the table name, the sort column and the setter differ
                ' from case to case.
                Case "DnProdSum".ToUpper
                    ' The builder receives the cursor name rather than a table. The SQL therefore
                    ' reads whatever rows the refresh, or an earlier request, left under that
                    ' name.
                    Sql = Get_Report_SalDn_ItemWise_ProdSum_Query(CursorName, addOrderCount, Condtion, MenuCondition)
                    ' The table name is reused on every call in the shared dataset. The old table
                    ' is dropped before the fill so this request's rows are the only ones read
                    ' back.
                    Con.Remove_DataTable("SalesDn_ProdSum_Report", False)
                    ' Within a case, Remove_DataTable, Fill_DataSet and the DataView lookup must
                    ' all use exactly the same table name text. Otherwise the view would read a
                    ' different table from the one just filled.
                    Con.Fill_DataSet(Sql, "SalesDn_ProdSum_Report", False)
                    ' The DataView sorts by Item_Name with no row filter. ToTable copies the rows
                    ' in that order for serialization. Newtonsoft writes a DataTable as an array
                    ' of row objects keyed by column name.
                    Res_Dview = New DataView(Con_DataSet.Tables("SalesDn_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    ' CurrentRows takes every row that is not deleted, which after a fresh fill is
                    ' the whole table. With two rows the member reads
                    ' "data":[{"Item_Name":"A",...},{"Item_Name":"B",...}], already ordered by
                    ' Item_Name.
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    ' The column setter is not given the table, so the layout it returns and the
                    ' columns the query selects have to be kept in step by hand whenever either
                    ' one changes.
                    Call Set_Report_SalDn_ItemWise_ProdSum_Columns(BrReport, col_Name)

                    ' The trim runs only when col_Name holds some text after the setter call. An
                    ' empty string is passed through unchanged.
                    If col_Name <> "" Then
                        ' col_Name goes in as the format selector "json" and is read back as the
                        ' column layout object. These two Mid calls strip its first and last
                        ' characters so its members can be merged into one object. For example,
                        ' "{a:1}" becomes "a:1", and the output becomes "{a:1,"data":[...]}".
                        ' Every report case below repeats this trimming and depends on the layout
                        ' starting with "{" and ending with "}".
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        ' Len is taken on the already shortened text, so this second call drops
                        ' exactly one trailing character. The first call has already removed the
                        ' leading one.
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    ' The response is one object holding the column layout members followed by the
                    ' "data" array. The order is layout first, then rows.
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' This detail report's builder and setter receive no variant flags, unlike
                ' SoProdDetail and Report_ProdDtl_BillWise. Its rows are sorted by SalDn_No.
                Case "DnProdDetail".ToUpper
                    Sql = Get_Report_SalDn_ItemWise_ProdDtl_Query(CursorName, addOrderCount, Condtion, MenuCondition)
                    Con.Remove_DataTable("SalesDn_ProdDtl_Report", False)
                    Con.Fill_DataSet(Sql, "SalesDn_ProdDtl_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("SalesDn_ProdDtl_Report"), "", "SalDn_No", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_SalDn_ItemWise_ProdDtl_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' The sale audit summary and detail cases pass only the cursor, the count and the
                ' condition to their builders. They keep the query's row order.
                Case "SalAuditSum".ToUpper
                    Sql = Get_Report_Sales_AudSalSum_Query(CursorName, addOrderCount, Condtion)
                    Con.Remove_DataTable("Aud_Sal_Summary", False)
                    Con.Fill_DataSet(Sql, "Aud_Sal_Summary", False)
                    ' An empty sort string keeps the rows in the order the query returned them.
                    Res_Dview = New DataView(Con_DataSet.Tables("Aud_Sal_Summary"), "", "", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    ' The audit column setters take only BrReport and col_Name, with no order list
                    ' or variant flags.
                    Call Set_Report_Sales_Aud_SalSum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                Case "SalAuditDtl".ToUpper
                    Sql = Get_Report_Sales_AudSalDtl_Query(CursorName, addOrderCount, Condtion)
                    Con.Remove_DataTable("Aud_Sal_Detail", False)
                    Con.Fill_DataSet(Sql, "Aud_Sal_Detail", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Aud_Sal_Detail"), "", "", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_Aud_SalDtl_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' The SalDn audit cases use their own builders and table names but follow the same
                ' unsorted pattern as the sale audit cases above.
                Case "SalDnAuditSum".ToUpper
                    Sql = Get_Report_Sales_Aud_DnSum_Query(CursorName, addOrderCount, Condtion)
                    Con.Remove_DataTable("Aud_Dn_Summary", False)
                    Con.Fill_DataSet(Sql, "Aud_Dn_Summary", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Aud_Dn_Summary"), "", "", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_Aud_DnSum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                Case "SalDnAuditDtl".ToUpper
                    Sql = Get_Report_Sales_Aud_DnDtl_Query(CursorName, addOrderCount, Condtion)
                    Con.Remove_DataTable("Aud_Dn_Detail", False)
                    Con.Fill_DataSet(Sql, "Aud_Dn_Detail", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Aud_Dn_Detail"), "", "", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_Aud_DnDtl_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' This case passes FromDate and ToDate to the builder itself, so the date range
                ' reaches the query even when no refresh has run. Its rows are sorted by Bill_No.
                Case "SellingOvwrDtl".ToUpper
                    Sql = Get_Report_Sales_Aud_OverWrite_Query(CursorName, addOrderCount, Condtion, FromDate, ToDate)
                    Con.Remove_DataTable("Overwrite_Selling", False)
                    Con.Fill_DataSet(Sql, "Overwrite_Selling", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Overwrite_Selling"), "", "Bill_No", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_Aud_Overwrite_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"

                ' The unlock ticket builder also receives the date range, and its rows keep the
                ' query's order because the sort string is empty.
                Case "UnlockTicketSum".ToUpper
                    Sql = Get_Report_Sales_Aud_Unlock_Ticket_Query(CursorName, addOrderCount, Condtion, FromDate, ToDate)
                    Con.Remove_DataTable("Aud_Ticket_Summary", False)
                    Con.Fill_DataSet(Sql, "Aud_Ticket_Summary", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Aud_Ticket_Summary"), "", "", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_Aud_Unlock_Ticket_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' The two clear bill tables are spelled "Aud_clearSal_Summary" and
                ' "Aud_ClearSal_Detail", with different capitals. Each case repeats its own
                ' spelling across all three of its lookups.
                Case "ClearBillSum".ToUpper
                    Sql = Get_Report_Sales_Aud_ClearSum_Query(CursorName, addOrderCount, Condtion)
                    Con.Remove_DataTable("Aud_clearSal_Summary", False)
                    Con.Fill_DataSet(Sql, "Aud_clearSal_Summary", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Aud_clearSal_Summary"), "", "", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_Aud_ClearSum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                Case "ClearBillDtl".ToUpper
                    Sql = Get_Report_Sales_Aud_ClearDtl_Query(CursorName, addOrderCount, Condtion)
                    Con.Remove_DataTable("Aud_ClearSal_Detail", False)
                    Con.Fill_DataSet(Sql, "Aud_ClearSal_Detail", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Aud_ClearSal_Detail"), "", "", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_Aud_ClearDtl_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                Case "SoDailySum".ToUpper
                    ' This builder takes MenuCondition before Condtion, the reverse of the
                    ' item-wise builders. Keep each call's argument order as it stands.
                    Sql = Get_Report_SalOrd_BillWise_DailySum_Query(CursorName, addOrderCount, MenuCondition, Condtion)

                    Con.Remove_DataTable("SalesOrd_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "SalesOrd_DailySum_Report", False)
                    ' The daily and monthly order summaries both sort by SalOrd_Date, so rows come
                    ' back in date order.
                    Res_Dview = New DataView(Con_DataSet.Tables("SalesOrd_DailySum_Report"), "", "SalOrd_Date", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_SalOrd_BillWise_DailySum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                Case "SoMonSum".ToUpper
                    ' The monthly order summary takes no Condtion argument.
                    Sql = Get_Report_SalOrd_BillWise_MonSum_Query(CursorName, addOrderCount, MenuCondition)
                    Con.Remove_DataTable("SalesOrd_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "SalesOrd_MonSum_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("SalesOrd_MonSum_Report"), "", "SalOrd_Date", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_SalOrd_BillWise_MonSum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' The order detail and pending detail cases sort by SalOrd_No. Like the daily
                ' summary, they pass MenuCondition before Condtion.
                Case "SoDetail".ToUpper
                    Sql = Get_Report_SalOrd_BillWise_Dtl_Query(CursorName, addOrderCount, MenuCondition, Condtion)
                    Con.Remove_DataTable("SalesOrd_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "SalesOrd_Dtl_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("SalesOrd_Dtl_Report"), "", "SalOrd_No", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_SalOrd_BillWise_Dtl_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                Case "SoPendingDtl".ToUpper
                    Sql = Get_Report_SalOrd_BillWise_PendDtl_Query(CursorName, addOrderCount, MenuCondition, Condtion)
                    Con.Remove_DataTable("SalesOrd_PendDtl_Report", False)
                    Con.Fill_DataSet(Sql, "SalesOrd_PendDtl_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("SalesOrd_PendDtl_Report"), "", "SalOrd_No", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_SalOrd_BillWise_PendDtl_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' The order product summary uses the item-wise argument order, Condtion then
                ' MenuCondition, and sorts by Item_Name.
                Case "SoProdSum".ToUpper
                    Sql = Get_Report_SalOrd_ItemWise_ProdSum_Query(CursorName, addOrderCount, Condtion, MenuCondition)
                    Con.Remove_DataTable("SalesOrd_ProdSum_Report", False)
                    Con.Fill_DataSet(Sql, "SalesOrd_ProdSum_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("SalesOrd_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_SalOrd_ItemWise_ProdSum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                Case "SoProdDetail".ToUpper
                    ' The variant flags are passed to the query and to the column setter in the
                    ' same order. The grid columns then line up with the variant columns the query
                    ' selects.
                    Sql = Get_Report_SalOrd_ItemWise_ProdDtl_Query(CursorName, addOrderCount, Condtion, MenuCondition, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    Con.Remove_DataTable("SalesOrd_ProdDtl_Report", False)
                    Con.Fill_DataSet(Sql, "SalesOrd_ProdDtl_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("SalesOrd_ProdDtl_Report"), "", "SalOrd_No", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_SalOrd_ItemWise_ProdDtl_Columns(BrReport, col_Name, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' The three Ord cases pass the empty ItemNames and CategoryNames plus the whole
                ' OrderType_Name text to the builder, and give the split addOrderList to the
                ' setter. If the "Add" lookup returns "A,B", the setter receives two entries. If
                ' it returns "", the setter receives one empty entry.
                Case "OrdProdSum".ToUpper
                    Sql = Get_Report_Sales_ItemWise_OrdProdSum_Query(CursorName, addOrderCount, Condtion, ItemNames, CategoryNames, OrderType_Name, MenuCondition)
                    Con.Remove_DataTable("Sales_OrdProdSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_OrdProdSum_Report", False)
                    ' This case and the next two read the table through Con.Con_DataSet. The other
                    ' cases use Con_DataSet.
                    Res_Dview = New DataView(Con.Con_DataSet.Tables("Sales_OrdProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_ItemWise_OrdProdSum_Columns(BrReport, col_Name, addOrderList)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' OrdMajSum sorts by Maj_Name only. The next case adds Item_Name as a second key.
                Case "OrdMajSum".ToUpper
                    Sql = Get_Report_Sales_ItemWise_OrdMajSum_Query(CursorName, addOrderCount, Condtion, ItemNames, CategoryNames, OrderType_Name, MenuCondition)
                    Con.Remove_DataTable("Sales_OrdMajorSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_OrdMajorSum_Report", False)
                    Res_Dview = New DataView(Con.Con_DataSet.Tables("Sales_OrdMajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_ItemWise_OrdMajSum_Columns(BrReport, col_Name, addOrderList)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                Case "OrdMajGrpSum".ToUpper
                    Sql = Get_Report_Sales_ItemWise_OrdMajGrpSum_Query(CursorName, addOrderCount, Condtion, ItemNames, CategoryNames, OrderType_Name, MenuCondition)
                    Con.Remove_DataTable("Sales_OrdMajorGrpSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_OrdMajorGrpSum_Report", False)
                    ' A two-column sort orders rows by Maj_Name and then by Item_Name within each
                    ' group. Rows for group "M1" with items "B" and "A" therefore come out as
                    ' M1/A, then M1/B.
                    Res_Dview = New DataView(Con.Con_DataSet.Tables("Sales_OrdMajorGrpSum_Report"), "", "Maj_Name,Item_Name", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_ItemWise_OrdMajGrpSum_Columns(BrReport, col_Name, addOrderList)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                Case "TimeProdSummary".ToUpper
                    ' The time SQL must be built before the main query. The same text is passed to
                    ' the query and to the column setter so both use the same time grouping.
                    CanOrdTimeSql = Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(CursorName, "", Condtion)
                    ' Cfg_Commission_Slab is passed only to this builder. The time SQL above is
                    ' built with "" as its second argument and with the same CursorName and
                    ' condition as this main query.
                    Sql = Get_Report_Sales_BillWise_TimeProdSum_Query(CursorName, addOrderCount, Condtion, Cfg_Commission_Slab, CanOrdTimeSql)
                    Con.Remove_DataTable("Sales_TimeProdSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_TimeProdSum_Report", False)
                    ' Rows for the time product summary are sorted by Bill_Date.
                    Res_Dview = New DataView(Con_DataSet.Tables("Sales_TimeProdSum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    ' The setter receives "" in three places and CanOrdTimeSql as its fourth
                    ' argument. Keep that position if the signature changes, because the time
                    ' grouping must match the query's.
                    Call Set_Report_Sales_BillWise_TimeProdSum_Columns(BrReport, col_Name, "", CanOrdTimeSql, "", "")

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' Apart from the Ord group, only the rack-wise and shelf-wise summaries pass
                ' OrderType_Name to the builder and addOrderList to the setter.
                Case "RackWise".ToUpper
                    Sql = Get_Report_Sales_RackSum_Query(CursorName, addOrderCount, Condtion, ItemNames, CategoryNames, OrderType_Name, MenuCondition)

                    Con.Remove_DataTable("Sales_RackSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_RackSum_Report", False)
                    ' All three rack cases sort by Item_Rack, whether the summary is overall,
                    ' monthly or daily.
                    Res_Dview = New DataView(Con_DataSet.Tables("Sales_RackSum_Report"), "", "Item_Rack", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_RackSum_Columns(BrReport, col_Name, addOrderList)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"

                Case "RackMonSum".ToUpper
                    ' The monthly and daily rack and shelf reports pass "" where the rack-wise and
                    ' shelf-wise reports pass OrderType_Name. Their column setters get no
                    ' addOrderList.
                    Sql = Get_Report_Sales_RackMonSum_Query(CursorName, addOrderCount, Condtion, ItemNames, CategoryNames, "", MenuCondition)
                    Con.Remove_DataTable("Sales_RackMonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_RackMonSum_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Sales_RackMonSum_Report"), "", "Item_Rack", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_RackMonSum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"

                ' The daily rack summary differs from the monthly one only in its builder, table
                ' and setter. Both pass "" for the order type and no order list.
                Case "RackDailySum".ToUpper
                    Sql = Get_Report_Sales_RackDailySum_Query(CursorName, addOrderCount, Condtion, ItemNames, CategoryNames, "", MenuCondition)
                    Con.Remove_DataTable("Sales_RackDailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_RackDailySum_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Sales_RackDailySum_Report"), "", "Item_Rack", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_RackDailySum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"

                ' The shelf cases mirror the rack cases, with their tables and sorting keyed on
                ' Item_Shelf instead of Item_Rack.
                Case "ShelfWise".ToUpper
                    Sql = Get_Report_Sales_ShelfSum_Query(CursorName, addOrderCount, Condtion, ItemNames, CategoryNames, OrderType_Name, MenuCondition)

                    Con.Remove_DataTable("Sales_ShelfSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_ShelfSum_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Sales_ShelfSum_Report"), "", "Item_Shelf", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_ShelfSum_Columns(BrReport, col_Name, addOrderList)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"

                Case "ShelfMonSum".ToUpper
                    Sql = Get_Report_Sales_ShelfMonSum_Query(CursorName, addOrderCount, Condtion, ItemNames, CategoryNames, "", MenuCondition)
                    Con.Remove_DataTable("Sales_ShelfMonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_ShelfMonSum_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Sales_ShelfMonSum_Report"), "", "Item_Shelf", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_ShelfMonSum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"

                Case "ShelfDailySum".ToUpper
                    Sql = Get_Report_Sales_ShelfDailySum_Query(CursorName, addOrderCount, Condtion, ItemNames, CategoryNames, "", MenuCondition)

                    Con.Remove_DataTable("Sales_ShelfDailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_ShelfDailySum_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Sales_ShelfDailySum_Report"), "", "Item_Shelf", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_ShelfDailySum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' The session monthly summary takes only the cursor, the count and MenuCondition,
                ' with no Condtion, and sorts by Sess_Date.
                Case "SessMonSum".ToUpper
                    Sql = Get_Report_Session_MonSum_Query(CursorName, addOrderCount, MenuCondition)
                    Con.Remove_DataTable("Sess_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sess_MonSum_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Sess_MonSum_Report"), "", "Sess_Date", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Session_MonSum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"

                ' The "SessDetail" name maps to the session daily summary builder and its
                ' Sess_DailySum_Report table. That builder also takes Condtion after
                ' MenuCondition.
                Case "SessDetail".ToUpper
                    Sql = Get_Report_Session_DailySum_Query(CursorName, addOrderCount, MenuCondition, Condtion)
                    Con.Remove_DataTable("Sess_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Sess_DailySum_Report", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Sess_DailySum_Report"), "", "Sess_Date", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Session_DailySum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                ' Both void cases pass the date range to their builders and leave the sort string
                ' empty, so rows keep the query's order.
                Case "VoidSum".ToUpper
                    Sql = Get_Report_Sales_Aud_VoidSum_Query(CursorName, addOrderCount, Condtion, FromDate, ToDate)
                    Con.Remove_DataTable("Aud_Void_Summary", False)
                    Con.Fill_DataSet(Sql, "Aud_Void_Summary", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Aud_Void_Summary"), "", "", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_Aud_VoidSum_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                Case "VoidDtl".ToUpper
                    ' Of the two void reports, only the void detail report takes CategoryNames,
                    ' and it is empty here.
                    Sql = Get_Report_Sales_Aud_VoidDtl_Query(CursorName, addOrderCount, Condtion, FromDate, ToDate, CategoryNames)
                    Con.Remove_DataTable("Aud_Void_Detail", False)
                    Con.Fill_DataSet(Sql, "Aud_Void_Detail", False)
                    Res_Dview = New DataView(Con_DataSet.Tables("Aud_Void_Detail"), "", "", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    Call Set_Report_Sales_Aud_VoidDtl_Columns(BrReport, col_Name)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"
                Case "Report_ProdDtl_BillWise".ToUpper
                    ' This builder takes an extra "" argument between MenuCondition and the
                    ' variant flags. Keep it in place when changing the call.
                    Sql = Get_Report_Sales_ItemWise_BillwiseProdDtl_Query(CursorName, addOrderCount, Condtion, ItemNames, CategoryNames, MenuCondition, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

                    Con.Remove_DataTable("Sales_ProdBillDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_ProdBillDtl_Report", False)
                    ' Rows are sorted by Bill_No before serialization, as in the overwrite case.
                    Res_Dview = New DataView(Con_DataSet.Tables("Sales_ProdBillDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    Str_Json = """data"":" + JsonConvert.SerializeObject(Res_Dview.ToTable())

                    ' The setter gets the same seven variant flags in the same order as the
                    ' builder, without the builder's extra "" argument.
                    Call Set_Report_Sales_ItemWise_BillwiseProdDtl_Columns(BrReport, col_Name, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

                    If col_Name <> "" Then
                        col_Name = Mid(col_Name, 2, Len(col_Name) - 1)
                        col_Name = Mid(col_Name, 1, Len(col_Name) - 1)
                    End If
                    Out_Str = "{" + col_Name + "," + Str_Json + "}"

            End Select

        Catch ex As Exception
            ' On any failure the caller gets RunTimeErrorMsg followed by the message, not JSON.
            ' Callers must check for that prefix before parsing.
            Return RunTimeErrorMsg + ex.Message
        Finally
            ' BrReport is released whether the report succeeded or failed.
            BrReport = Nothing

        End Try
        ' A Repname that matches no Case returns an empty string, because Out_Str is still empty
        ' after a successful or skipped refresh.
        Return Out_Str

    End Function

End Module
