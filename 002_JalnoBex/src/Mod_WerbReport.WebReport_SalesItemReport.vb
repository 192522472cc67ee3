' Builds one sales report, chosen by Repname, and returns it as a JSON string. It first gathers
' shared inputs: order type names, a revenue SQL expression and the Is_Var_* variant flags. When
' CursorStatus asks for it, it rebuilds the temp table CursorName through
' Generate_Report_Sales_ItemWise. Most Select Case branches then build a query, refill a named
' table in the module's shared dataset, sort it with a DataView and serialize it with Json.NET.
' Each merges those rows with the column definitions its Set_*_Columns call writes into Dataname.
' Initiate runs first, the refresh runs before any report query, and failures come back as
' RunTimeErrorMsg plus the exception message.
Imports ZendeNo
Imports System.ServiceModel.Web
Imports System.ServiceModel
Imports Newtonsoft.Json

Partial Module Mod_WerbReport

    ''' *****************************************************************************************************************************
    ''' <summary>
    ''' Sales Report - Item wise
    ''' </summary>
    ''' <param name="Repname">Type of Report</param>
    ''' <param name="FromDate"></param>
    ''' <param name="ToDate"></param>
    ''' <param name="CursorName">Temp Table Name</param>
    ''' <param name="CursorStatus">Temp Table Refresh status</param>
    ''' <returns>SalesReport- Item wise DATA in JSON</returns>
    ''' <remarks>Created on 15-10-2018 for Lite Version</remarks>
    Public Function WebReport_SalesItemReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, _
                                              ByVal CursorName As String, ByVal CursorStatus As String) As String

        ' Str carries the result: the JSON text on success, or an empty string when Repname
        ' matches no Case. Errors leave this function through the Catch instead.
        Dim Str As String = ""
        Dim StrTemp As String = ""
        ' DataList_Fill holds the rows as a bare member, not a whole object. For a table with one
        ' row whose Item_Name is A, it reads "data":[{"Item_Name":"A"}], ready to sit after the
        ' column members inside one pair of braces.
        Dim DataList_Fill As String = ""
        ' Query builders get the "Generate" form of the order type names as one string. Column
        ' setters get the "Add" form split on commas.
        Dim OrderTypeHead As String = Get_OrderType_Names("Generate", "Order")
        ' Both name lists are fetched before the Try and before Initiate. An exception thrown
        ' while getting them therefore reaches the caller as an exception rather than as a
        ' RunTimeErrorMsg string.
        Dim OrderTypeHead_Add As String = Get_OrderType_Names("Add", "Order")
        ' Splitting on "," gives one header per order type. An empty list still yields a
        ' one-element array holding "".
        Dim OrTyHead() As String = OrderTypeHead_Add.Split(",")

        ' RowBrandno starts at 1 and is handed to every query builder without being changed by
        ' this function.
        Dim RowBrandno As Integer = 1
        ' Each branch that uses a view replaces this one with a new view over the table it has
        ' just filled. The initial empty view is never serialized.
        Dim tableview As New DataView

        ' Bp_Report goes as the first argument to every column setter in the Select, together with
        ' Dataname, and the Finally drops this reference however the Try ends. Like the name
        ' lists, it is created outside the Try, so a failure here is not turned into error text.
        Dim Bp_Report As New ZendeNo.Bp_Report(True)
        ' Dataname is handed to each column setter, which is expected to replace it with the
        ' column definition JSON. "json" is only its starting value.
        Dim Dataname As String = "json"
        ' Revenue is chosen inside the Try from a setting. It is then passed as SQL text to the
        ' refresh and to many of the summary, profit and tax queries, so its text must be valid
        ' inside their SQL.
        Dim Revenue As String = String.Empty
        ' Cate starts empty. It is passed to each query builder in the Select, including the time
        ' query builder used by TimeProdSummary.
        Dim Cate As String = String.Empty
        ' TimesqlQuery is filled only in the TimeProdSummary branch. There the same text goes to
        ' both the report query and its column setter.
        Dim TimesqlQuery As String = String.Empty
        ' ProSeryes starts empty and goes to the refresh before any report query sees it.
        ' ProSerCol, by contrast, is never given to the refresh.
        Dim ProSeryes As String = String.Empty
        ' ProSerCol follows ProSeryes in the argument lists of most report queries. It is not
        ' passed to the salesman, agent, serial, tax or time queries.
        Dim ProSerCol As String = String.Empty
        ' SerCol starts at 1 and goes to the refresh and to the two tax reports.
        Dim SerCol As Integer = 1
        Dim Catpercol As Integer = 1
        ' The Try spans everything from Initiate to the end of the Select. A failure in the
        ' refresh, any query, fill, serialization or column setter therefore returns error text
        ' instead of JSON.
        Try
            ' Initiate runs before any Cfg_ setting is read and before any table is removed or
            ' filled below.
            Call Initiate()

            ' Revenue is a SQL expression, not a value. It is the net amount when the profit
            ' setting is 1, otherwise net minus VAT. For example, a bill with Bill_Net_Amt 118 and
            ' bill_Vat_amt 18 counts as 118 in the first case and 100 in the second.
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                ' With the setting at 1, queries receive the single column name as their revenue
                ' expression.
                Revenue = "Bill_Net_Amt"
            Else
                ' Any setting value other than 1, not only 0, selects the net-minus-VAT
                ' expression. Nothing in this function evaluates the expression; the text is only
                ' passed on to the query builders.
                Revenue = "Bill_Net_Amt-bill_Vat_amt"
            End If

            ' The Is_Var_* flags go both to the refresh and to the detail reports, so this check
            ' runs before either of them.
            Call check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            ' An empty CursorStatus skips both the temp table check and the refresh. The report
            ' then reads CursorName as it already stands.
            If CursorStatus <> "" Then
                '**************** Check temp is available or not

                Check_Report_Temp_Table_Avail(CursorName)

                ' Only "refresh", in any letter case, rebuilds the temp table for FromDate to
                ' ToDate. Any other non-empty status only checks that the table exists.
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' The refresh receives the date range. Apart from it, only the
                    ' SerializedProdDtl and tax queries get FromDate and ToDate; the other report
                    ' queries get no dates, only CursorName. The refresh's variant flags come in
                    ' Brand, Style, Size, Design, Colour, Gender, Material order, which differs
                    ' from the detail calls further down. Each call must follow its own callee's
                    ' parameter list.
                    Str = Generate_Report_Sales_ItemWise(CursorName, FromDate, ToDate, ProSeryes, SerCol, Revenue, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    ' Generate returns an empty string on success and error text otherwise.
                    ' Throwing hands that text to the Catch, so no report is built after a failed
                    ' refresh.
                    If Str <> "" Then
                        ' The thrown message is the refresh text itself, so the caller receives
                        ' RunTimeErrorMsg followed by exactly that text. Because the throw happens
                        ' before the Select, no report table is removed or filled for this
                        ' request.
                        Throw New Exception(Str)
                    End If

                End If
            End If
            ' Each Case label is upper-cased like Repname, so matching ignores case. An unmatched
            ' Repname falls through every Case, and the function returns an empty string.
            Select Case Repname.ToUpper

                ' An empty Repname builds the full item-wise report through a TreeView fill rather
                ' than a query, passing "json" as the format argument.
                Case "".ToUpper
                    ' A new TreeView is made on every call, so no nodes carry over from an earlier
                    ' request.
                    Dim Tvw As New TreeView
                    ' This branch takes the fill's output as the whole result. It does no Dataname
                    ' merge, uses no DataView and touches no dataset table here, and
                    ' Cfg_Shipping_Address is the only setting passed to it.
                    Str = Generate_Report_Sales_Fill_Nodes_ItemWise(Tvw, "json", Cfg_Shipping_Address)

                    ' Output that lacks {"data":[ in any letter case is treated as error text and
                    ' thrown. InStr returns 0 when the text is absent.
                    If InStr(Str.ToLower(), Trim("{""data"":[").ToLower(), CompareMethod.Binary) = 0 Then
                        Throw New Exception(Str)
                    End If
                ' ProdSum is one of several branches whose query gets OrderTypeHead and Revenue,
                ' with OrderTypeHead first. The same holds for the Major and Minor summary
                ' branches and the Ord branches.
                Case "ProdSum".ToUpper
                    ' The built SQL is stored in the module-level SQl, which Fill_DataSet reads
                    ' two lines below. Every branch writes SQl before filling, so a branch never
                    ' reads SQL left by an earlier request.
                    SQl = Get_Report_Sales_ItemWise_ProdSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead, Revenue)
                    ' The named table is removed from the shared dataset before the fill, so this
                    ' request sees only the rows of this fill. Every Case below follows the same
                    ' steps: remove, fill, sort, serialize, trim.
                    con.Remove_DataTable("Sales_ProdSum_Report", False)
                    ' The DataView below looks the table up in Con_DataSet by this same name. The
                    ' name in Remove_DataTable, Fill_DataSet and the DataView must therefore agree
                    ' for the JSON to hold these rows.
                    con.Fill_DataSet(SQl, "Sales_ProdSum_Report", False)
                    ' The DataView applies no row filter and sorts by Item_Name. ToTable copies
                    ' the rows in that order, so the JSON array comes out sorted.
                    tableview = New DataView(Con_DataSet.Tables("Sales_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

                    ' Json.NET writes a DataTable as an array of row objects, giving
                    ' "data":[{...},{...}].
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    ' Splitting again here gives the setter a fresh array of header names. For an
                    ' Add list of "A,B", it receives two entries, A and B, one per order type.
                    Call Set_Report_Sales_ItemWise_ProdSum_Columns(Bp_Report, Dataname, OrderTypeHead_Add.Split(","))

                    ' The column setter must leave Dataname as one JSON object. The two Mid calls
                    ' drop its first and last characters, the outer braces, so its members can sit
                    ' beside "data". For example, {"a":1} (7 chars) becomes "a":1} (6 chars) and
                    ' then "a":1 (5 chars).
                    If Dataname <> "" Then
                        ' Mid is 1-based: starting at 2 with length Len-1 takes every character
                        ' after the first.
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        ' Starting at 1 with length one less than the current text drops the final
                        ' character, which is the closing brace.
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If
                    ' The result is one object: the column members first, then the "data" array.
                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Monthly product summary. The query gets OrderTypeHead as one string while the
                ' setter gets the same names split, so the query and the headers work from one
                ' order type list.
                Case "ProdMonSum".ToUpper
                    ' Unlike ProdSum, the monthly and daily product queries take no Revenue
                    ' argument.
                    SQl = Get_Report_Sales_ItemWise_ProdMonSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead)
                    con.Remove_DataTable("Sales_ProdMonSum_Report", False)
                    ' Like ProdSum, the fill, the removal above and the view lookup below all use
                    ' one table name. That name is shared with no other branch.
                    con.Fill_DataSet(SQl, "Sales_ProdMonSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_ProdMonSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    ' The monthly setter takes the same split order type names as the ProdSum
                    ' setter.
                    Call Set_Report_Sales_ItemWise_ProdMonSum_Columns(Bp_Report, Dataname, OrderTypeHead_Add.Split(","))

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    ' As in every branch but the empty one, the result is one JSON object. For
                    ' example, a trimmed Dataname of "a":1 and a DataList_Fill of "data":[] give
                    ' {"a":1,"data":[]}.
                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Daily product summary. It has the same query arguments as the monthly branch;
                ' only the query builder, table name and setter change.
                Case "ProdDailySum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_ProdDailySum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead)
                    con.Remove_DataTable("Sales_ProdDailySum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_ProdDailySum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_ProdDailySum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    ' Like the monthly and ProdSum setters, this one receives the order type names
                    ' as a freshly split array.
                    Call Set_Report_Sales_ItemWise_ProdDailySum_Columns(Bp_Report, Dataname, OrderTypeHead_Add.Split(","))

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Customer product summary. The query takes Revenue but no order type names, and
                ' the rows sort by Cust_Name, so each customer's rows sit together in the JSON.
                Case "CustProSum".ToUpper
                    SQl = Get_Report_Sales_Cust_ProdSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue)
                    con.Remove_DataTable("Sales_CustProdSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_CustProdSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_CustProdSum_Report"), "", "Cust_Name", DataViewRowState.CurrentRows)

                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    ' This setter takes only the report object and Dataname, so its headers do not
                    ' depend on the order type list.
                    Call Set_Report_Sales_Cust_ProdSum_Columns(Bp_Report, Dataname)
                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                Case "CustProDtl".ToUpper
                    ' The empty string sits where ProdDetail passes OrderTypeHead_Add, so this
                    ' detail query gets no order type list.
                    SQl = Get_Report_Sales_Cust_ProdDtl_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

                    ' This branch's own table name is removed and then refilled, following the
                    ' same steps as the summaries above.
                    con.Remove_DataTable("Sales_CustProdDtl_Report", False)
                    con.Fill_DataSet(SQl, "Sales_CustProdDtl_Report", False)
                    ' Detail reports sort by bill number, so the rows of each bill appear
                    ' together.
                    tableview = New DataView(Con_DataSet.Tables("Sales_CustProdDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)

                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    ' The setter receives the same seven flags, in the same order, as the query
                    ' above. The query and the setter therefore see one set of variant choices for
                    ' this request.
                    Call Set_Report_Sales_Cust_ProdDtl_Columns(Bp_Report, Dataname, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Floor summary. Revenue is passed but the order type names are not, and the rows
                ' sort by Floor_Name.
                Case "FloorSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_FloorSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue)
                    ' FloorSum fills the same table name that BrandSum uses. The removal before
                    ' each fill keeps their rows apart.
                    con.Remove_DataTable("Sales_BrandSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_BrandSum_Report", False)
                    ' Sorting by Floor_Name here, against Brand_Name in BrandSum, is the only
                    ' difference in how the two branches read the shared table name.
                    tableview = New DataView(Con_DataSet.Tables("Sales_BrandSum_Report"), "", "Floor_Name", DataViewRowState.CurrentRows)

                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    ' The floor setter takes no order type list.
                    Call Set_Report_Sales_ItemWise_FloorSum_Columns(Bp_Report, Dataname)
                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Floor monthly summary. Its table name, Sales_floorSum_Report, is its own, so it
                ' does not share the BrandSum table the way FloorSum does.
                Case "FloorMonSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_FloorMonSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue)
                    con.Remove_DataTable("Sales_floorSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_floorSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_floorSum_Report"), "", "Floor_Name", DataViewRowState.CurrentRows)

                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    ' Its setter, like the FloorSum one, takes only the report object and
                    ' Dataname.
                    Call Set_Report_Sales_ItemWise_FloorMonSum_Columns(Bp_Report, Dataname)
                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Manufacturer summary. Rows sort by Mfr_Name, and the setter takes only Bp_Report
                ' and Dataname.
                Case "MfrSum".ToUpper
                    ' The manufacturer and distributor queries take no Revenue argument.
                    SQl = Get_Report_Sales_ItemWise_MfrSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol)

                    con.Remove_DataTable("Sales_MfrSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_MfrSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_MfrSum_Report"), "", "Mfr_Name", DataViewRowState.CurrentRows)


                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_MfrSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Brand summary. It reuses the table name that FloorSum fills, and its rows sort
                ' by Brand_Name.
                Case "BrandSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_BrandSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue)
                    con.Remove_DataTable("Sales_BrandSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_BrandSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)

                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    ' Cfg_Brand_Breakup reaches only the column setter, not the query.
                    Call Set_Report_Sales_ItemWise_BrandSum_Columns(Bp_Report, Dataname, Cfg_Brand_Breakup)
                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"
                ' Major summary. Like ProdSum, the query gets OrderTypeHead then Revenue and the
                ' setter gets the split names; rows sort by Maj_Name.
                Case "MajorSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_MajorSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead, Revenue)
                    con.Remove_DataTable("Sales_MajorSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_MajorSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_MajorSum_Columns(Bp_Report, Dataname, OrderTypeHead_Add.Split(","))

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"
                ' Major monthly summary. It has the same arguments as MajorSum, with its own table
                ' name and setter.
                Case "MajorMonSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_MajorMonSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead, Revenue)
                    con.Remove_DataTable("Sales_MajorMonSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_MajorMonSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_MajorMonSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_MajorMonSum_Columns(Bp_Report, Dataname, OrderTypeHead_Add.Split(","))

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Major daily summary. It passes the same arguments again; only the builder, table
                ' and setter differ from the monthly branch.
                Case "MajorDailySum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_MajorDailySum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead, Revenue)
                    con.Remove_DataTable("Sales_MajorDailySum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_MajorDailySum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_MajorDailySum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_MajorDailySum_Columns(Bp_Report, Dataname, OrderTypeHead_Add.Split(","))

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Minor summary. It mirrors MajorSum with Min_Name as the sort key.
                Case "MinorSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_MinorSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead, Revenue)
                    con.Remove_DataTable("Sales_MinorSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_MinorSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_MinorSum_Columns(Bp_Report, Dataname, OrderTypeHead_Add.Split(","))

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"
                ' Minor monthly summary. It mirrors MajorMonSum, sorting by Min_Name.
                Case "MinorMonSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_MinorMonSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead, Revenue)
                    con.Remove_DataTable("Sales_MinorMonSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_MinorMonSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_MinorMonSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_MinorMonSum_Columns(Bp_Report, Dataname, OrderTypeHead_Add.Split(","))

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Inter summary. It passes Revenue but no order type names to its query, its
                ' setter takes no list, and rows sort by Int_Name.
                Case "InterSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_InterSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue)
                    con.Remove_DataTable("Sales_InterSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_InterSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_InterSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"
                ' Inter monthly summary. It passes the same query arguments as InterSum and sorts
                ' the same way.
                Case "InterMonSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_InterMonSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue)
                    ' InterMonSum reuses the InterSum table name. The removal before the fill
                    ' keeps their rows apart.
                    con.Remove_DataTable("Sales_InterSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_InterSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_InterMonSum_Columns(Bp_Report, Dataname)
                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If
                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                Case "MfrGrpSum".ToUpper
                    ' Group summaries take Cfg_ShortName and sort by group, then by item, so the
                    ' items of each group stay together.
                    SQl = Get_Report_Sales_ItemWise_MfrGrpSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue, Cfg_ShortName)
                    con.Remove_DataTable("Sales_MfrGrpSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_MfrGrpSum_Report", False)
                    ' With two keys the view orders by Mfr_Name first and uses Item_Name only
                    ' within one manufacturer. For rows (B,x), (A,z), (A,y), the output order is
                    ' (A,y), (A,z), (B,x).
                    tableview = New DataView(Con_DataSet.Tables("Sales_MfrGrpSum_Report"), "", "Mfr_Name,Item_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_MfrGrpSum_Columns(Bp_Report, Dataname)
                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If
                    Str = "{" + Dataname + "," + DataList_Fill + "}"
                ' Brand group summary. It uses the same query arguments as MfrGrpSum, including
                ' Cfg_ShortName, and sorts by Brand_Name then Item_Name.
                Case "BrandGrpSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_BrandGrpSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue, Cfg_ShortName)
                    con.Remove_DataTable("Sales_BrandGrpSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_BrandGrpSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_BrandGrpSum_Report"), "", "Brand_Name,Item_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_BrandGrpSum_Columns(Bp_Report, Dataname)
                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If
                    Str = "{" + Dataname + "," + DataList_Fill + "}"
                ' Brand monthly summary. It passes Revenue before OrderTypeHead, the reverse of
                ' the Major and Minor branches, so its arguments must follow this builder's own
                ' parameter order.
                Case "BrandMonSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_BrandMonSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue, OrderTypeHead)
                    con.Remove_DataTable("Sales_BrandMonSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_BrandMonSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_BrandMonSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    ' This setter gets Cfg_Brand_Breakup before the split order type names, and
                    ' the daily setter below does the same.
                    Call Set_Report_Sales_ItemWise_BrandMonSum_Columns(Bp_Report, Dataname, Cfg_Brand_Breakup, OrderTypeHead_Add.Split(","))

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Brand daily summary. It uses the same argument order as BrandMonSum and also
                ' sorts by Brand_Name.
                Case "BrandDailySum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_BrandDailySum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue, OrderTypeHead)
                    con.Remove_DataTable("Sales_BrandDailySum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_BrandDailySum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_BrandDailySum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_BrandDailySum_Columns(Bp_Report, Dataname, Cfg_Brand_Breakup, OrderTypeHead_Add.Split(","))

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Major group summary. Rows sort by Maj_Name, then by Item_Name within each
                ' Maj_Name.
                Case "MajorGrpSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_MajorGrpSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue, Cfg_ShortName)
                    con.Remove_DataTable("Sales_MajorGrpSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_MajorGrpSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_MajorGrpSum_Report"), "", "Maj_Name,Item_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_MajorGrpSum_Columns(Bp_Report, Dataname)
                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If
                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Minor group summary. Rows sort by Min_Name, then Item_Name.
                Case "MinorGrpSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_MinorGrpSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue, Cfg_ShortName)
                    con.Remove_DataTable("Sales_MinorGrpSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_MinorGrpSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_MinorGrpSum_Report"), "", "Min_Name,Item_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_MinorGrpSum_Columns(Bp_Report, Dataname)
                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If
                    Str = "{" + Dataname + "," + DataList_Fill + "}"
                ' Inter group summary. Rows sort by Int_Name, then Item_Name.
                Case "InterGrpSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_InterGrpSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue, Cfg_ShortName)
                    con.Remove_DataTable("Sales_InterGrpSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_InterGrpSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_InterGrpSum_Report"), "", "Int_Name,Item_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_InterGrpSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"
                Case "SManItemSum".ToUpper
                    ' Salesman reports take Cfg_Commission_Slab in place of the Revenue and
                    ' product series arguments. SManItemSum also fills the table name used by
                    ' SManItemMonSum.
                    SQl = Get_Report_Sales_ItemWise_SalesManSum_Query(CursorName, RowBrandno, Cate, Cfg_Commission_Slab)
                    con.Remove_DataTable("Sales_SalesManItemMonSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_SalesManItemMonSum_Report", False)
                    ' Although the table name says ItemMonSum, the rows here come from the
                    ' SalesManSum query and sort by SalesMan_Name alone.
                    tableview = New DataView(Con_DataSet.Tables("Sales_SalesManItemMonSum_Report"), "", "SalesMan_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_SalesManSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Salesman summary. It uses a bill-wise query builder and setter, with the same
                ' four query arguments as the item-wise salesman branches.
                Case "SmanSummary".ToUpper
                    SQl = Get_Report_Sales_BillWise_SalesManSumDtl_Query(CursorName, RowBrandno, Cate, Cfg_Commission_Slab)
                    ' This table name is written in lower case and is not used by any other
                    ' branch.
                    con.Remove_DataTable("sales_SmanSumdetails", False)
                    con.Fill_DataSet(SQl, "sales_SmanSumdetails", False)
                    tableview = New DataView(Con_DataSet.Tables("sales_SmanSumdetails"), "", "SalesMan_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_BillWise_SalesManSumDtl_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Salesman item monthly summary. It passes the same four query arguments as
                ' SManItemSum and refills the same table name, and its sort has two keys.
                Case "SManItemMonSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_SalesManItemMonSum_Query(CursorName, RowBrandno, Cate, Cfg_Commission_Slab)
                    con.Remove_DataTable("Sales_SalesManItemMonSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_SalesManItemMonSum_Report", False)
                    ' DataView accepts the space after the comma in the sort string. Rows order by
                    ' SalesMan_Name, then by Bill_Date within each salesman, so one salesman's
                    ' dates come out in ascending order.
                    tableview = New DataView(Con_DataSet.Tables("Sales_SalesManItemMonSum_Report"), "", "SalesMan_Name, Bill_Date", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_SalesManItemMonSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Salesman item daily summary. It sorts the same way as the monthly branch, by
                ' salesman and then by Bill_Date.
                Case "SmanItemDailySum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_SalesManItemDailySum_Query(CursorName, RowBrandno, Cate, Cfg_Commission_Slab)
                    con.Remove_DataTable("Sales_SalesManItemDailySum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_SalesManItemDailySum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_SalesManItemDailySum_Report"), "", "SalesMan_Name, Bill_Date", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_SalesManItemDailySum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Bill-level salesman summary, with rows ordered by SalesMan_Name and then
                ' Bill_No. The lower-case itemWise in the builder and setter names still binds,
                ' because Visual Basic identifiers ignore case.
                Case "SmanItemBillSummary".ToUpper
                    SQl = Get_Report_Sales_itemWise_SalesManItemSum_Query(CursorName, RowBrandno, Cate, Cfg_Commission_Slab)
                    con.Remove_DataTable("Sales_SalesManItemSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_SalesManItemSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_SalesManItemSum_Report"), "", "SalesMan_Name, Bill_No", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_itemWise_SalesManItemSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Salesman item-wise summary. It orders each salesman's rows by Bill_Item_code.
                Case "SManItemWiseSum".ToUpper
                    SQl = Get_Report_Sales_itemWise_SalesManItem_ItemSum_Query(CursorName, RowBrandno, Cate, Cfg_Commission_Slab)
                    con.Remove_DataTable("Sales_SalesManItem_ItemSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_SalesManItem_ItemSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_SalesManItem_ItemSum_Report"), "", "SalesMan_Name, Bill_Item_code", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_SalesManItem_ItemSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                Case "AgentSum".ToUpper
                    ' Agent reports pass only the temp table name, the row flag and Cate to their
                    ' queries.
                    SQl = Get_Report_Sales_BillWise_SalesAgentSum_Query(CursorName, RowBrandno, Cate)
                    con.Remove_DataTable("Sales_AgentSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_AgentSum_Report", False)
                    ' Agent summary rows sort by Agent_Name.
                    tableview = New DataView(Con_DataSet.Tables("Sales_AgentSum_Report"), "", "Agent_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_BillWise_SalesAgentSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"
                ' Agent monthly summary. It passes the same three query arguments as AgentSum and
                ' has its own table and setter.
                Case "AgentMonSum".ToUpper
                    SQl = Get_Report_Sales_BillWise_SalesAgentMonSum_Query(CursorName, RowBrandno, Cate)
                    con.Remove_DataTable("Sales_AgentMonSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_AgentMonSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_AgentMonSum_Report"), "", "Agent_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_BillWise_SalesAgentMonSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Agent detail orders by Agent_Name, then Bill_No, so each agent's bills appear
                ' together in ascending bill order.
                Case "AgentDtl".ToUpper
                    SQl = Get_Report_Sales_BillWise_SalesAgentDtl_Query(CursorName, RowBrandno, Cate)
                    con.Remove_DataTable("Sales_AgentDtl_Report", False)
                    con.Fill_DataSet(SQl, "Sales_AgentDtl_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_AgentDtl_Report"), "", "Agent_Name, Bill_No", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_BillWise_SalesAgentDtl_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"
                ' Distributor summary. Rows sort by Dist_Name, and the setter takes only Bp_Report
                ' and Dataname.
                Case "DistSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_DistSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol)
                    con.Remove_DataTable("Sales_DistSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_DistSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_DistSum_Report"), "", "Dist_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_DistSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"
                ' Distributor product summary. Its table name is also filled by DistInvProdSum.
                Case "DistProdSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_DistProdSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol)
                    con.Remove_DataTable("Sales_DistProdSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_DistProdSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_DistProdSum_Report"), "", "Dist_Name", DataViewRowState.CurrentRows)

                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_DistProdSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Distributor invoice summary, with its own table name and Dist_Name as the sort
                ' key.
                Case "DistInvSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_DistInvSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol)
                    con.Remove_DataTable("Sales_DistInvSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_DistInvSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_DistInvSum_Report"), "", "Dist_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_DistInvSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                Case "DistInvProdSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_DistInvProdSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol)
                    ' DistInvProdSum fills the same table name as DistProdSum.
                    con.Remove_DataTable("Sales_DistProdSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_DistProdSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_DistProdSum_Report"), "", "Dist_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_DistInvProdSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                Case "ProdDetail".ToUpper
                    ' ProdDetail is the only report that passes the whole comma list
                    ' OrderTypeHead_Add to its query.
                    SQl = Get_Report_Sales_ItemWise_ProdDtl_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, Revenue, OrderTypeHead_Add, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    con.Remove_DataTable("Sales_ProdDtl_Report", False)
                    con.Fill_DataSet(SQl, "Sales_ProdDtl_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_ProdDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    ' The setter gets the split order type list plus the seven variant flags, in
                    ' the same flag order as the query above.
                    Call Set_Report_Sales_ItemWise_ProdDtl_Columns(Bp_Report, Dataname, OrderTypeHead_Add.Split(","), Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                Case "SerializedProdDtl".ToUpper
                    ' The query receives the date range directly. The empty sort keeps the row
                    ' order the query returns.
                    SQl = Get_Report_Sales_SerialDtl_Query(CursorName, RowBrandno, Cate, FromDate, ToDate)
                    con.Remove_DataTable("serialized_Sales_Dtl_Report", False)
                    con.Fill_DataSet(SQl, "serialized_Sales_Dtl_Report", False)
                    ' With an empty filter and an empty sort, the view only copies the current
                    ' rows into ToTable, in the order the query returned them.
                    tableview = New DataView(Con_DataSet.Tables("serialized_Sales_Dtl_Report"), "", "", DataViewRowState.CurrentRows)

                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_SerialDtl_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Profit product summary. Each profit builder gets "" in the slot just before
                ' Revenue, and this one sorts by Item_Name.
                Case "ProfitProdSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_Profit_ProdSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, "", Revenue)
                    con.Remove_DataTable("Sales_ProfitProdSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_ProfitProdSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_ProfitProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_Profit_ProdSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Profit product detail. It uses the same query arguments as ProfitProdSum, with
                ' rows ordered by Bill_No.
                Case "ProfitProdDetail".ToUpper
                    SQl = Get_Report_Sales_ItemWise_Profit_ProdDtl_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, "", Revenue)
                    con.Remove_DataTable("Sales_ProfitProdDtl_Report", False)
                    con.Fill_DataSet(SQl, "Sales_ProfitProdDtl_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_ProfitProdDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_Profit_ProdDtl_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Profit by major group. Rows sort by Maj_Name.
                Case "ProfitProdMajor".ToUpper
                    SQl = Get_Report_Sales_ItemWise_Profit_MajSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, "", Revenue)
                    con.Remove_DataTable("Sales_ProfitMajSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_ProfitMajSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_ProfitMajSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_Profit_MajSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Profit by minor group. The table is Sales_ProfitMinorSum_Report and rows sort by
                ' Min_Name.
                Case "ProfitProdMinor".ToUpper
                    SQl = Get_Report_Sales_ItemWise_Profit_MinSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, "", Revenue)
                    con.Remove_DataTable("Sales_ProfitMinorSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_ProfitMinorSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_ProfitMinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_Profit_MinSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Profit by inter group. Rows sort by Int_Name.
                Case "ProfitProdInter".ToUpper
                    SQl = Get_Report_Sales_ItemWise_Profit_IntSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, "", Revenue)
                    con.Remove_DataTable("Sales_ProfitInterSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_ProfitInterSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_ProfitInterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_Profit_IntSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                Case "TaxSum".ToUpper
                    ' Tax reports take SerCol and the date range. Tax summary rows sort by
                    ' Bill_Vat_Perc.
                    SQl = Get_Report_Sales_ItemWise_Taxsum_Query(CursorName, RowBrandno, Cate, SerCol, Revenue, FromDate, ToDate)
                    con.Remove_DataTable("Sales_TaxSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_TaxSum_Report", False)
                    ' Rows come out in ascending Bill_Vat_Perc order, since DataView sorts
                    ' ascending when no direction is given.
                    tableview = New DataView(Con_DataSet.Tables("Sales_TaxSum_Report"), "", "Bill_Vat_Perc", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_Taxsum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"


                ' Tax detail. It takes the same seven query arguments as TaxSum, including SerCol
                ' and the dates, and sorts by Bill_No.
                Case "TaxDtl".ToUpper
                    SQl = Get_Report_Sales_ItemWise_TaxDtl_Query(CursorName, RowBrandno, Cate, SerCol, Revenue, FromDate, ToDate)

                    con.Remove_DataTable("Sales_TaxDtl_Report", False)
                    con.Fill_DataSet(SQl, "Sales_TaxDtl_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_TaxDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_TaxDtl_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Order-type product summary. Unlike ProdSum, its setter gets OrTyHead, the array
                ' split once at the top, rather than a fresh split; both hold the same names.
                Case "OrdProdSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_OrdProdSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead, Revenue)
                    con.Remove_DataTable("Sales_OrdProdSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_OrdProdSum_Report", False)
                    ' The three Ord branches read Con.Con_DataSet. Con and con are one identifier
                    ' in Visual Basic, since names ignore case.
                    tableview = New DataView(Con.Con_DataSet.Tables("Sales_OrdProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_OrdProdSum_Columns(Bp_Report, Dataname, OrTyHead)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Order-type major summary, sorted by Maj_Name, with OrTyHead going to its setter.
                Case "OrdMajSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_OrdMajSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead, Revenue)
                    con.Remove_DataTable("Sales_OrdMajorSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_OrdMajorSum_Report", False)
                    tableview = New DataView(Con.Con_DataSet.Tables("Sales_OrdMajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_OrdMajSum_Columns(Bp_Report, Dataname, OrTyHead)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Order-type major group summary, sorted by Maj_Name and then Item_Name.
                Case "OrdMajGrpSum".ToUpper
                    SQl = Get_Report_Sales_ItemWise_OrdMajGrpSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead, Revenue)
                    con.Remove_DataTable("Sales_OrdMajorGrpSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_OrdMajorGrpSum_Report", False)
                    tableview = New DataView(Con.Con_DataSet.Tables("Sales_OrdMajorGrpSum_Report"), "", "Maj_Name,Item_Name", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ItemWise_OrdMajGrpSum_Columns(Bp_Report, Dataname, OrTyHead)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                Case "TimeProdSummary".ToUpper
                    ' The time query is built first because both the report query and the column
                    ' setter take it, so the rows and headers follow the same time split.
                    TimesqlQuery = Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(CursorName, "", Cate)
                    ' The report query takes Cfg_Commission_Slab and the time query text rather
                    ' than Revenue or the product series values.
                    SQl = Get_Report_Sales_BillWise_TimeProdSum_Query(CursorName, RowBrandno, Cate, Cfg_Commission_Slab, TimesqlQuery)
                    con.Remove_DataTable("Sales_TimeProdSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_TimeProdSum_Report", False)
                    ' Rows sort by Bill_Date.
                    tableview = New DataView(Con_DataSet.Tables("Sales_TimeProdSum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    ' The setter gets TimesqlQuery as its fourth argument, with "" as the third,
                    ' fifth and sixth.
                    Call Set_Report_Sales_BillWise_TimeProdSum_Columns(Bp_Report, Dataname, "", TimesqlQuery, "", "")

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Rack summary. The query gets OrderTypeHead and Revenue, the setter gets
                ' OrTyHead, and rows sort by Item_Rack.
                Case "RackWise".ToUpper
                    SQl = Get_Report_Sales_RackSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead, Revenue)
                    con.Remove_DataTable("Sales_RackSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_RackSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_RackSum_Report"), "", "Item_Rack", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_RackSum_Columns(Bp_Report, Dataname, OrTyHead)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                Case "RackMonSum".ToUpper
                    ' Unlike RackWise and ShelfWise, the monthly and daily rack and shelf queries
                    ' pass "" where the order type names would go.
                    SQl = Get_Report_Sales_RackMonSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, "", Revenue)

                    con.Remove_DataTable("Sales_RackMonSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_RackMonSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_RackMonSum_Report"), "", "Item_Rack", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_RackMonSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Rack daily summary. It matches the monthly branch: no order type names, and rows
                ' sort by Item_Rack.
                Case "RackDailySum".ToUpper
                    SQl = Get_Report_Sales_RackDailySum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, "", Revenue)
                    con.Remove_DataTable("Sales_RackDailySum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_RackDailySum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_RackDailySum_Report"), "", "Item_Rack", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_RackDailySum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Shelf summary. It mirrors RackWise, including OrTyHead for the setter, sorted by
                ' Item_Shelf.
                Case "ShelfWise".ToUpper
                    SQl = Get_Report_Sales_ShelfSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, OrderTypeHead, Revenue)
                    con.Remove_DataTable("Sales_ShelfSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_ShelfSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_ShelfSum_Report"), "", "Item_Shelf", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ShelfSum_Columns(Bp_Report, Dataname, OrTyHead)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Shelf monthly summary. It mirrors RackMonSum, sorted by Item_Shelf.
                Case "ShelfMonSum".ToUpper
                    SQl = Get_Report_Sales_ShelfMonSum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, "", Revenue)
                    con.Remove_DataTable("Sales_ShelfMonSum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_ShelfMonSum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_ShelfMonSum_Report"), "", "Item_Shelf", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ShelfMonSum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If

                    Str = "{" + Dataname + "," + DataList_Fill + "}"

                ' Shelf daily summary. It mirrors RackDailySum, with its own table name and
                ' Item_Shelf as the sort key.
                Case "ShelfDailySum".ToUpper
                    SQl = Get_Report_Sales_ShelfDailySum_Query(CursorName, RowBrandno, Cate, ProSeryes, ProSerCol, "", Revenue)
                    con.Remove_DataTable("Sales_ShelfDailySum_Report", False)
                    con.Fill_DataSet(SQl, "Sales_ShelfDailySum_Report", False)
                    tableview = New DataView(Con_DataSet.Tables("Sales_ShelfDailySum_Report"), "", "Item_Shelf", DataViewRowState.CurrentRows)
                    DataList_Fill = """data"":" + JsonConvert.SerializeObject(tableview.ToTable())
                    Call Set_Report_Sales_ShelfDailySum_Columns(Bp_Report, Dataname)

                    If Dataname <> "" Then
                        Dataname = Mid(Dataname, 2, Len(Dataname) - 1)
                        Dataname = Mid(Dataname, 1, Len(Dataname) - 1)
                    End If
                    ' This last branch ends like the others, leaving the finished object in Str
                    ' for the Return after the Try.
                    Str = "{" + Dataname + "," + DataList_Fill + "}"

            End Select


        Catch Ex As Exception
            ' Any failure, including a refresh error thrown above, returns RunTimeErrorMsg
            ' followed by the message instead of JSON.
            Return RunTimeErrorMsg + Ex.Message
        Finally
            ' Finally runs on both the success and error paths, so the report object reference is
            ' cleared either way.
            Bp_Report = Nothing
        End Try
        ' This line is reached only when no exception occurred. Str then holds the merged JSON
        ' object, or the tree fill output for an empty Repname.
        Return Str

    End Function

End Module
