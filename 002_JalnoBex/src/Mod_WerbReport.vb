' Builds one sales report as a single JSON text for a web caller, and picks the report by its
' name. The function can first check and rebuild the per-cursor working table. Then, for each
' report name, it asks a query builder for SQL, loads the rows into a named table in the shared
' Con_DataSet, sorts them through a DataView and serializes them with Json.NET. A matching column
' setter works with the shared Bp_Report object to produce a second JSON fragment. Its outer
' wrapping characters are cut off so its members can sit beside the "data" member inside one
' object. Failures come back as text that starts with RunTimeErrorMsg, not as exceptions.
Imports Newtonsoft.Json
Partial Module Mod_WerbReport
    ''' <summary>
    ''' Returns one of three things: the assembled JSON object, error text, or an empty string when
    ''' Repname matches none of the cases. CursorName names the working table that every query
    ''' builder receives. CursorStatus decides whether that table is checked and rebuilt before the
    ''' report query runs.
    ''' </summary>
    Function WebReport_SalesBillReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As DateTime, ByVal ToDate As DateTime, ByVal CursorName As String, ByVal CursorStatus As String) As String
        ' DataStr holds only the "data" member, without surrounding braces, so it can be appended
        ' after the column fragment.
        Dim DataStr As String = ""
        Dim Jsoncolumns As String = ""
        ' msg has several roles: the error text returned by the generator and by the node filler,
        ' the finished JSON for the report cases, and the final return value.
        Dim msg As String = ""
        ' The "Generate" forms of the tender and order-type names go straight into the query
        ' builders. The "Add" forms below are passed whole to the detail and collection queries,
        ' and are also split into arrays for the column setters.
        Dim Tndr_Name As String = Get_Tender_Names("Generate", 0)
        Dim OrderType As String = Get_OrderType_Names("Generate", "Order")
        Dim Ref_Tndr_Name As String = Get_Tender_Names("Add", 0)
        Dim Ref_OrderType As String = Get_OrderType_Names("Add", "Order")
        ' Splitting on commas makes each name one array element. For example, "A,B,C" gives three
        ' elements, and an empty string still gives one empty element, so the column setters
        ' always receive an array with at least one entry.
        Dim Arr_Tndr_Name As String() = Ref_Tndr_Name.Split(","c)
        Dim Arr_OrderType As String() = Ref_OrderType.Split(","c)
        ' Fixed at 1 and handed unchanged to every query builder below; no path in this function
        ' changes it.
        Dim Bill_By_Bill As Integer = 1
        Dim Dv As New DataView
        ' One Bp_Report instance, created with True, is shared by whichever column setter the
        ' chosen case calls, and the reference is dropped in Finally.
        Dim Obj_Rep As New ZendeNo.Bp_Report(True)
        ' _strJson starts as "json" and is handed to the column setter. The trimming after each
        ' setter call assumes the text it then holds has exactly one wrapping character at each
        ' end.
        Dim _strJson As String = "json"
        Dim profit_calc As String = String.Empty
        ' Flagnew, timesql and ship_Flag start empty. Flagnew and ship_Flag reach the builders
        ' still empty, while timesql is filled only in the two time-based cases.
        Dim Flagnew As String = String.Empty
        Dim timesql As String = String.Empty
        Dim ship_Flag As String = String.Empty
        Dim by_bill As String = String.Empty
        ' Mon_Cal_st stays 1 and is used only by the refresh generator call.
        Dim Mon_Cal_st As Integer = 1
        Dim i As Integer = 1
        Try
            ' Initiate is called first and inside the Try, so any exception it raises becomes
            ' returned error text rather than leaving the function.
            Initiate()
            ' profit_calc is SQL expression text, not a number. When the setting equals 1, profit
            ' is based on Bill_Net_Amt alone. For any other value, such as 0 or 2, the VAT column
            ' is subtracted, giving "Bill_Net_Amt-bill_Vat_amt". The same text flows into the
            ' refresh and into every builder that takes profit_calc.
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                profit_calc = "Bill_Net_Amt"
            Else
                profit_calc = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ' Called on every request, before the cursor refresh and before any report query, with
            ' the module-level Is_Var_* flags.
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            ' An empty CursorStatus skips both the table check and the refresh, so the report
            ' reads whatever CursorName already holds. Any non-empty status at least runs the
            ' check.
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                ' Both sides are upper-cased, so "Refresh" or "REFRESH" also rebuild the data for
                ' FromDate to ToDate. Any other non-empty status, such as "keep", only runs the
                ' check above.
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    msg = Generate_Report_Sales_BillWise(CursorName, FromDate, ToDate, ship_Flag, Mon_Cal_st, profit_calc)
                    ' The generator signals failure with a non-empty string. Throwing it routes
                    ' that text through the Catch, so the caller gets RunTimeErrorMsg plus the
                    ' message and no report query runs.
                    If msg <> "" Then Throw New Exception(msg)
                End If
            End If
            ' Repname is upper-cased and compared with upper-cased literals, so report names are
            ' case-insensitive. A name that matches no Case leaves msg empty, and the function
            ' returns an empty string.
            Select Case Repname.ToUpper
                ' An empty report name returns the report tree as JSON, built through a TreeView
                ' that exists only for this call, instead of report rows.
                Case ""
                    Dim Tn As New TreeView
                    Dim type As String = "json"
                    msg = Generate_Report_Sales_Fill_Nodes_Billwise(Tn, type, Cfg_Shipping_Address, Cfg_Central_collection)
                    ' The node filler returns JSON or an error message in the same string. The
                    ' result counts as valid only if it contains {"data":[ when both sides are
                    ' lower-cased; otherwise the whole text is raised as the error.
                    If InStr(msg.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(msg)
                Case "MonSum".ToUpper
                    ' Monthly summary: the query takes both Generate name lists plus profit_calc.
                    Sql = Get_Report_Sales_BillWise_MonSum_Query(CursorName, OrderType, Tndr_Name, Bill_By_Bill, profit_calc)
                    ' The table name given to Remove_DataTable, Fill_DataSet and the DataView
                    ' lookup must match exactly, because the rows are read back from Con_DataSet
                    ' by that name.
                    Con.Remove_DataTable("Sales_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_MonSum_Report", False)
                    ' An empty row filter keeps every current row. The sort string orders only the
                    ' copy that ToTable produces, so the JSON array comes out in Bill_Date order.
                    Dv = New DataView(Con_DataSet.Tables("Sales_MonSum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
                    ' Json.NET writes a DataTable as an array of row objects keyed by column name,
                    ' so DataStr becomes "data":[{...},...]. With no rows it becomes "data":[].
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    ' The column setter receives the same split order-type and tender arrays whose
                    ' whole forms fed the query, so the columns and the SQL are built from the
                    ' same names.
                    Set_Report_Sales_BillWise_MonSum_Columns(Obj_Rep, _strJson, Arr_OrderType, Arr_Tndr_Name)
                    ' Skipping the trim on an empty string avoids calling Mid with a negative
                    ' length.
                    If _strJson <> "" Then
                        ' Drops the first character: for "{ab}" (length 4), Mid from position 2
                        ' for 3 characters gives "ab}".
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        ' Drops the last character: "ab}" becomes "ab", which leaves only the
                        ' inner members of the setter's object.
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    ' Joins both parts into one object. For example, inner text ab gives
                    ' {ab,"data":[...]}.
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "DailySum".ToUpper
                    ' The daily summary follows the monthly case with its own builder, table and
                    ' column setter, and also passes Flagnew, which is empty here.
                    Sql = Get_Report_Sales_BillWise_DailySum_Query(CursorName, OrderType, Tndr_Name, Bill_By_Bill, profit_calc, Flagnew)
                    Con.Remove_DataTable("Sales_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_DailySum_Report", False)
                    ' Rows are ordered by Bill_Date, one date after another.
                    Dv = New DataView(Con_DataSet.Tables("Sales_DailySum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_DailySum_Columns(Obj_Rep, _strJson, Arr_OrderType, Arr_Tndr_Name)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "CtrUserSum".ToUpper
                    ' The counter and user summary builder takes the same name lists and
                    ' profit_calc as the daily summary.
                    Sql = Get_Report_Sales_BillWise_CtrUser_Query(CursorName, OrderType, Tndr_Name, Bill_By_Bill, profit_calc, Flagnew)
                    Con.Remove_DataTable("Sales_CtrUserSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_CtrUserSum_Report", False)
                    ' Rows are ordered by date, then Ctr_Code, then User_Id, so each day's rows
                    ' stay grouped by counter and then by user.
                    Dv = New DataView(Con_DataSet.Tables("Sales_CtrUserSum_Report"), "", "Bill_Date, Ctr_Code, User_Id", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_CtrUser_Columns(Obj_Rep, _strJson, Arr_OrderType, Arr_Tndr_Name)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "Detail".ToUpper
                    ' Like the two collection detail cases further down, this query takes the
                    ' whole comma-separated Add lists in addition to the Generate lists.
                    Sql = Get_Report_Sales_BillWise_Detail_Query(CursorName, OrderType, Tndr_Name, Bill_By_Bill, profit_calc, Flagnew, Ref_OrderType, Ref_Tndr_Name)
                    Con.Remove_DataTable("Sales_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_Dtl_Report", False)
                    ' Bill-level reports from here on are ordered by Bill_No unless a case says
                    ' otherwise.
                    Dv = New DataView(Con_DataSet.Tables("Sales_Dtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_Detail_Columns(Obj_Rep, _strJson, Arr_OrderType, Arr_Tndr_Name)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "Cheque".ToUpper
                    ' The cheque report and the payment-type cases that follow take only
                    ' CursorName and Bill_By_Bill. Their column setters take no name arrays, so
                    ' their columns do not vary with the configured tenders or order types.
                    Sql = Get_Report_Sales_BillWise_Chque_Query(CursorName, Bill_By_Bill)
                    Con.Remove_DataTable("Sales_ChequeDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_ChequeDtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_ChequeDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_cheque_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "Credit".ToUpper
                    Sql = Get_Report_Sales_BillWise_Credit_Query(CursorName, Bill_By_Bill)
                    Con.Remove_DataTable("Sales_CreditDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_CreditDtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_CreditDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_Credit_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "DateCredit".ToUpper
                    ' The credit group summary passes two empty strings for its extra builder
                    ' arguments, and it is the only payment-type case that also takes profit_calc.
                    Sql = Get_Report_Sales_CreditGrpSum_Query(CursorName, Bill_By_Bill, Flagnew, "", "", profit_calc)
                    Con.Remove_DataTable("Sales_DateCreditDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_DateCreditDtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_DateCreditDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_CreditGrpSum_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "CreditCard".ToUpper
                    Sql = Get_Report_Sales_BillWise_Card_Query(CursorName, Bill_By_Bill)
                    Con.Remove_DataTable("Sales_CreditCardDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_CreditCardDtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_CreditCardDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_Card_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "Coupon".ToUpper
                    Sql = Get_Report_Sales_BillWise_Coupon_Query(CursorName, Bill_By_Bill)
                    Con.Remove_DataTable("Sales_CouponDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_CouponDtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_CouponDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_Coupon_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "Due".ToUpper
                    Sql = Get_Report_Sales_BillWise_Due_Query(CursorName, Bill_By_Bill)
                    Con.Remove_DataTable("Sales_DueDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_DueDtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_DueDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_Due_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "CreditNote".ToUpper
                    Sql = Get_Report_Sales_BillWise_CreditNote_Query(CursorName, Bill_By_Bill)
                    ' The table name must stay spelled identically in all three places below for
                    ' the DataView lookup to find the filled table.
                    Con.Remove_DataTable("Sales_CrditNoteDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_CrditNoteDtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_CrditNoteDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_CreditNote_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "Wallet".ToUpper
                    Sql = Get_Report_Sales_BillWise_Wallet_Query(CursorName, Bill_By_Bill)
                    Con.Remove_DataTable("Sales_walletDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_walletDtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_walletDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_Wallet_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "CustNew".ToUpper
                    ' The new-customer and missing-customer reports share one query builder. What
                    ' separates them is the @Type value passed when the procedure runs: 1 here and
                    ' 2 in CustMis.
                    Sql = Get_Report_Sales_Newcust_Query(CursorName, Bill_By_Bill, Flagnew, "", "", "", "")
                    Con.Remove_DataTable("Sales_CustNew_Report", False)
                    ' Fill_DataSet_Sp takes parallel comma-separated lists of parameter names,
                    ' types and values, matched by position. Both dates are formatted as
                    ' MM/dd/yyyy and joined with the type value, so no value may itself contain a
                    ' comma.
                    Con.Fill_DataSet_Sp(Sql, "Sales_CustNew_Report", "@Period_From,@Period_To,@Type", "Date,Date,int", Format(FromDate, "MM/dd/yyyy") & "," & Format(ToDate, "MM/dd/yyyy") & "," & 1, False)
                    ' New customers are ordered by Cust_Name.
                    Dv = New DataView(Con_DataSet.Tables("Sales_CustNew_Report"), "", "Cust_Name", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_NewCust_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "CustMis".ToUpper
                    Sql = Get_Report_Sales_Newcust_Query(CursorName, Bill_By_Bill, Flagnew, "", "", "", "")
                    Con.Remove_DataTable("Sales_CustMis_Report", False)
                    ' Same parameters as CustNew except that @Type receives 2.
                    Con.Fill_DataSet_Sp(Sql, "Sales_CustMis_Report", "@Period_From,@Period_To,@Type", "Date,Date,int", Format(FromDate, "MM/dd/yyyy") & "," & Format(ToDate, "MM/dd/yyyy") & "," & 2, False)
                    ' Missing customers are ordered by Last_Bill_Date rather than by name.
                    Dv = New DataView(Con_DataSet.Tables("Sales_CustMis_Report"), "", "Last_Bill_Date", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_CustMi_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "CustSum".ToUpper
                    ' The customer summary builder receives FromDate and ToDate directly, besides
                    ' the cursor table name.
                    Sql = Get_Report_Sales_BillWise_CustSum_Query(CursorName, Bill_By_Bill, FromDate, ToDate)
                    Con.Remove_DataTable("Sales_CustSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_CustSum_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_CustSum_Report"), "", "Cust_Name", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_CustSum_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "CustLoyRedem".ToUpper
                    ' The loyalty redemption builder also takes the date range, along with the
                    ' empty Flagnew.
                    Sql = Get_Report_Sales_BillWise_CustLoyRedem_Query(CursorName, Bill_By_Bill, Flagnew, FromDate, ToDate)
                    Con.Remove_DataTable("Sales_CustLoyRedem_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_CustLoyRedem_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_CustLoyRedem_Report"), "", "Cust_Name", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_Custloyredem_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "CustBillWise".ToUpper
                    Sql = Get_Report_Sales_BillWise_CustBillwise_Query(CursorName, Bill_By_Bill, Flagnew, FromDate, ToDate)
                    Con.Remove_DataTable("Sales_CustBillWise_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_CustBillWise_Report", False)
                    ' Customer bill-wise rows are ordered by Bill_Ref_No, not Bill_No.
                    Dv = New DataView(Con_DataSet.Tables("Sales_CustBillWise_Report"), "", "Bill_Ref_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_Custbillwise_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "SmanSum".ToUpper
                    ' The salesman reports pass Cfg_Commission_Slab to their builders; this
                    ' summary is ordered by salesman name alone.
                    Sql = Get_Report_Sales_BillWise_SalesmanSum_Query(CursorName, Bill_By_Bill, Flagnew, Cfg_Commission_Slab)
                    Con.Remove_DataTable("Sales_SalesManSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_SalesManSum_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_SalesManSum_Report"), "", "SalesMan_Name", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_SalesmanSum_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "SManMonSum".ToUpper
                    Sql = Get_Report_Sales_BillWise_SalesManMonSum_Query(CursorName, Bill_By_Bill, Flagnew, Cfg_Commission_Slab)
                    Con.Remove_DataTable("Sales_SalesManMonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_SalesManMonSum_Report", False)
                    ' Ordered by salesman and then date, so each salesman's periods appear
                    ' together.
                    Dv = New DataView(Con_DataSet.Tables("Sales_SalesManMonSum_Report"), "", "SalesMan_Name, Bill_Date", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_SalesManMonSum_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "SmanDailySum".ToUpper
                    Sql = Get_Report_Sales_BillWise_SalesManDailySum_Query(CursorName, Bill_By_Bill, Flagnew, Cfg_Commission_Slab)
                    Con.Remove_DataTable("Sales_SalesManDailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_SalesManDailySum_Report", False)
                    ' The daily salesman summary uses the same two-key order as the monthly one.
                    Dv = New DataView(Con_DataSet.Tables("Sales_SalesManDailySum_Report"), "", "SalesMan_Name, Bill_Date", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_SalesManDailySum_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "SmanDetail".ToUpper
                    Sql = Get_Report_Sales_BillWise_SalesManDtl_Query(CursorName, Bill_By_Bill, Flagnew, Cfg_Commission_Slab)
                    Con.Remove_DataTable("Sales_SalesManDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_SalesManDtl_Report", False)
                    ' Ordered by salesman and then Bill_No.
                    Dv = New DataView(Con_DataSet.Tables("Sales_SalesManDtl_Report"), "", "SalesMan_Name, Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_SalesManDtl_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "TimeMonSum".ToUpper
                    ' The time SQL fragment is built first and handed to both the report query and
                    ' the column setter, so the rows and their column layout come from the same
                    ' text.
                    timesql = Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(CursorName, "", "")
                    ' The time reports also pass Cfg_Commission_Slab, like the salesman reports.
                    Sql = Get_Report_Sales_BillWise_TimeMonSum_Query(CursorName, Bill_By_Bill, Flagnew, Cfg_Commission_Slab, timesql)
                    Con.Remove_DataTable("Sales_TimeMonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_TimeMonSum_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_TimeMonSum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_TimeMonSum_Columns(Obj_Rep, _strJson, "", timesql, "", "")
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "TimeDailySum".ToUpper
                    ' Differs from TimeMonSum only in passing Flagnew as the third argument.
                    ' Because Flagnew is empty here, this call receives the same arguments as in
                    ' TimeMonSum.
                    timesql = Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(CursorName, "", Flagnew)
                    Sql = Get_Report_Sales_BillWise_TimeDailySum_Query(CursorName, Bill_By_Bill, Flagnew, Cfg_Commission_Slab, timesql)
                    Con.Remove_DataTable("Sales_TimeDailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_TimeDailySum_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_TimeDailySum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_TimeDailySum_Columns(Obj_Rep, _strJson, "", timesql, "", "")
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "ProfitMonSum".ToUpper
                    ' The profit reports take profit_calc, so the net-sales setting read at the
                    ' top changes their profit figures.
                    Sql = Get_Report_Sales_BillWise_ProfitMonSum_Query(CursorName, Bill_By_Bill, Flagnew, profit_calc)
                    Con.Remove_DataTable("Sales_Profit_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_Profit_MonSum_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_Profit_MonSum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_ProfitMonSum_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "ProfitDailySum".ToUpper
                    Sql = Get_Report_Sales_BillWise_ProfitDailySum_Query(CursorName, Bill_By_Bill, Flagnew, profit_calc)
                    Con.Remove_DataTable("Sales_Profit_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_Profit_DailySum_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_Profit_DailySum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_ProfitDailySum_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "ProfitDetail".ToUpper
                    ' Profit detail rows are ordered per bill by Bill_No.
                    Sql = Get_Report_Sales_BillWise_ProfitDetail_Query(CursorName, Bill_By_Bill, Flagnew, profit_calc)
                    Con.Remove_DataTable("Sales_Profit_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_Profit_Dtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_Profit_Dtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_ProfitDetail_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "ShippBillDtl".ToUpper
                    ' The shipping detail builder receives the date range and ship_Flag, the same
                    ' empty flag that was passed to the refresh generator.
                    Sql = Get_Report_Sales_BillWise_ShippingDtl_Query(CursorName, Bill_By_Bill, FromDate, ToDate, ship_Flag)
                    Con.Remove_DataTable("Sales_ShippDtl_Report", False)
                    Con.Fill_DataSet(Sql, "Sales_ShippDtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("Sales_ShippDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_ShippingDtl_Columns(Obj_Rep, _strJson)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "CollectUser".ToUpper
                    ' The collection report by counter and user takes the same arguments as
                    ' CtrUserSum.
                    Sql = Get_Report_Sales_BillWise_Collection_CtrUser_Query(CursorName, OrderType, Tndr_Name, Bill_By_Bill, profit_calc, Flagnew)
                    Con.Remove_DataTable("SalesCol_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "SalesCol_DailySum_Report", False)
                    ' It also uses the same three-key order, so both reports list rows alike.
                    Dv = New DataView(Con_DataSet.Tables("SalesCol_DailySum_Report"), "", "Bill_Date, Ctr_Code, User_Id", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_BillWise_Collection_CtrUser_Columns(Obj_Rep, _strJson, Arr_OrderType, Arr_Tndr_Name)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "Collectbill".ToUpper
                    ' The collection detail takes both the Generate and the Add name lists, as the
                    ' Detail case does.
                    Sql = Get_Report_Sales_Collection_BillWise_Detail_Query(CursorName, OrderType, Tndr_Name, Bill_By_Bill, profit_calc, Flagnew, Ref_OrderType, Ref_Tndr_Name)
                    Con.Remove_DataTable("SalesCol_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "SalesCol_Dtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("SalesCol_Dtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_Collection_BillWise_Detail_Columns(Obj_Rep, _strJson, Arr_OrderType, Arr_Tndr_Name)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
                Case "CollectPend".ToUpper
                    ' The pending collection detail uses the same arguments and Bill_No ordering
                    ' as the collection detail above.
                    Sql = Get_Report_Sales_Collection_Pending_BillWise_Detail_Query(CursorName, OrderType, Tndr_Name, Bill_By_Bill, profit_calc, Flagnew, Ref_OrderType, Ref_Tndr_Name)
                    Con.Remove_DataTable("SalesPend_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "SalesPend_Dtl_Report", False)
                    Dv = New DataView(Con_DataSet.Tables("SalesPend_Dtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
                    DataStr = """data"":" & JsonConvert.SerializeObject(Dv.ToTable)
                    Set_Report_Sales_Collection_Pending_BillWise_Detail_Columns(Obj_Rep, _strJson, Arr_OrderType, Arr_Tndr_Name)
                    If _strJson <> "" Then
                        _strJson = Mid(_strJson, 2, Len(_strJson) - 1)
                        _strJson = Mid(_strJson, 1, Len(_strJson) - 1)
                    End If
                    msg = "{" & _strJson & "," & DataStr & "}"
            End Select
        Catch ex As Exception
            ' Any exception, including those raised above from helper messages, is turned into
            ' returned text, so the caller sees RunTimeErrorMsg followed by the message instead of
            ' an exception.
            Return RunTimeErrorMsg & ex.Message
        Finally
            ' Runs on both the normal path and the error path, dropping the reference to the
            ' shared Bp_Report object before the function returns.
            Obj_Rep = Nothing
        End Try
        ' Reached only when no exception occurred. msg then holds the assembled report JSON, the
        ' node-filler JSON, or an empty string for an unknown report name.
        Return msg
    End Function
End Module
