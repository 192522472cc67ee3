''' <summary>
''' The sales bill-wise and item-wise work tables and the bill-wise summaries read from them: the back office
''' sales reports (FrmRep_Sales) and the web reports of 002 (Mod_WerbReport) build and read the same tables.
''' </summary>
Module Mod_Webservice_Sales

#Region "Tender and order type columns"
    ''' <summary>The report column of a tender or order type name: Prefix_ and its letters and digits.</summary>
    Private Function Report_Column(ByVal Prefix As String, ByVal Name As String) As String
        ' Nothing becomes "" through the & "", and every character that is not a letter or digit
        ' is dropped: Prefix "Tend" with "Credit Card" gives Tend_CreditCard. "Credit-Card" gives
        ' the same column, so names that differ only in spaces or punctuation share one column.
        Return Prefix & "_" & New String((Name & "").Where(Function(Ch) Char.IsLetterOrDigit(Ch)).ToArray)
    End Function

    ''' <summary>
    ''' The tender columns of the sales bill-wise table (one per tender of Mast_Tender): "Generate"
    ''' gives their sums for a query (" Sum(Tend_Cash) As Tend_Cash, ..."), "Add" their names
    ''' ("Tend_Cash,Tend_Card").
    ''' </summary>
    Public Function Get_Tender_Names(ByVal Action_Type As String, ByVal Tender_Type As Integer) As String
        ' Reads the visible tenders (Hide = 0) and passes them to Report_Columns under the prefix
        ' Tend. The names are cleaned the same way as the Tend_* columns that
        ' Generate_Report_Sales_BillWise creates, so each name here matches a column of that
        ' table.
        Return Report_Columns(Action_Type, "Tend", "Select distinct Description from Mast_Tender with (nolock) where Hide = 0")
    End Function

    ''' <summary>The order type columns (Order_Dine, ...) of the sales bill-wise table, as Get_Tender_Names gives the tenders.</summary>
    Public Function Get_OrderType_Names(ByVal Action_Type As String, ByVal Prefix As String) As String
        ' Reads only the active order types (status 1). With Prefix "Order", the names match the
        ' Order_* columns that Generate_Report_Sales_BillWise builds, because both go through
        ' Report_Column.
        Return Report_Columns(Action_Type, Prefix, "Select distinct Order_Type_Name from Mast_Order_Type with (nolock) where Order_Type_status = 1")
    End Function

    ''' <summary>
    ''' Loads the names into the shared Con_DataSet under a fixed table name, turns each into a
    ''' column name, and joins them either as a plain list or as Sum expressions. The result is
    ''' never empty, so a caller can always place it after a comma.
    ''' </summary>
    Private Function Report_Columns(ByVal Action_Type As String, ByVal Prefix As String, ByVal Name_Sql As String) As String
        ' Every call reuses the table name Report_Column_Names, so the table left by an earlier
        ' call is removed before this fill.
        Con.Remove_DataTable("Report_Column_Names", False)
        Con.Fill_DataSet(Name_Sql, "Report_Column_Names", False)
        ' Distinct runs after cleaning: "Dine In" and "Dine-In" both become Order_DineIn and are
        ' listed once.
        Dim Cols As List(Of String) = (From R As DataRow In Con_DataSet.Tables("Report_Column_Names").Rows Select Report_Column(Prefix, R(0) & "")).Distinct.ToList
        ' With an empty master the list still names a column: Tend_None or Order_None, the same
        ' placeholders that Generate_Report_Sales_BillWise adds when it finds no tenders or order
        ' types.
        If Cols.Count = 0 Then Cols.Add(Prefix & "_None")
        ' "Add" gives the bare names, for example "Tend_Cash,Tend_Card". Any other Action_Type
        ' gives the Sum form below.
        If Action_Type = "Add" Then Return String.Join(",", Cols)
        ' Each entry starts with a space and the list has no leading comma, because
        ' Get_Report_Sales_BillWise_Sum_Query inserts ", " before Order_List and Tend_List.
        Return String.Join(",", Cols.Select(Function(C) " Sum(" & C & ") As " & C))
    End Function
#End Region

#Region "Sales bill wise"
    ''' <summary>
    ''' Rebuilds CursorName (named TmpRep_<till>_BillSales when empty) with one row per sales bill of FromDate to ToDate: its amounts, its net
    ''' amount per order type (Order_*) and its payments per tender (Tend_*). "" or the error text.
    ''' </summary>
    Public Function Generate_Report_Sales_BillWise(ByRef CursorName As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal Ship_Flag As String, _
                                                   ByVal Mon_Cal_St As Integer, ByVal Profit_Calc As String) As String
        ' Any failure returns its message, and "" comes back only after the table is built and
        ' Bills is dropped. A Bills table left behind by a failed run is removed by the drop loop
        ' at the start of the next call.
        Try
            Dim Orders As New List(Of String), Tenders As New List(Of String)
            Con.Remove_DataTable("Report_Order_Types", False)
            Con.Remove_DataTable("Report_Tenders", False)
            ' Each active order type adds a min(case ...) column. Every row of a bill carries the
            ' same Bill_Order_Type and Bill_Net_Amt, so the min is the net amount when the type
            ' matches and 0 otherwise. A bill of net 500 whose type is Dine's code gives
            ' Order_Dine 500 and 0 in the other Order_* columns.
            Con.Fill_DataSet("Select Order_Type_Code, Order_Type_Name from Mast_Order_Type with (nolock) where Order_Type_status = 1", "Report_Order_Types", False)
            For Each R As DataRow In Con_DataSet.Tables("Report_Order_Types").Rows
                ' Val turns the code into a number, and an empty code reads as 0.
                Orders.Add(", min(case when h.Bill_Order_Type = " & Val(R(0) & "") & " then h.Bill_Net_Amt else 0 end) as " & Report_Column("Order", R(1) & ""))
            Next
            ' The item-wise report reuses the name Report_Order_Types, so the table is removed
            ' once its rows have been read.
            Con.Remove_DataTable("Report_Order_Types", False)
            ' Tender columns match on the tender's own code (Tid_Pk) and are summed over the
            ' bill's payment rows. A bill paid 300 in cash and 200 by card gives Tend_Cash 300 and
            ' Tend_Card 200.
            Con.Fill_DataSet("Select Tid_Pk, Description from Mast_Tender with (nolock) where Hide = 0", "Report_Tenders", False)
            For Each R As DataRow In Con_DataSet.Tables("Report_Tenders").Rows
                Tenders.Add(", Sum(case when p.Bill_Paym_TenderCode = " & Val(R(0) & "") & " then p.Bill_Paym_Amount else 0 end) as " & Report_Column("Tend", R(1) & ""))
            Next
            Con.Remove_DataTable("Report_Tenders", False)
            ' Without this placeholder the SELECT INTO would lack the Order_None or Tend_None
            ' column that Report_Columns names when a master is empty.
            If Orders.Count = 0 Then Orders.Add(", 0 as Order_None")
            If Tenders.Count = 0 Then Tenders.Add(", 0 as Tend_None")
            ' CursorName is passed ByRef, so a caller that passed "" learns the name of the table.
            ' The till's name in that name gives each till its own table.
            If CursorName = "" Then CursorName = "TmpRep_" & Till_Name & "_BillSales"

            ' The period's bills go first into Bills, so the statement that takes the dates as parameters stays short (as the item-wise one).
            Dim Bills As String = CursorName & "_Bills"
            ' Both tables are dropped only when they exist as user tables. This also clears a
            ' Bills table left behind by a failed run.
            For Each Tbl As String In {CursorName, Bills}
                Con.Execute("if exists (select * from dbo.sysobjects where id = object_id(N'dbo." & Tbl & "') and [Type] = 'U') Drop table " & Tbl)
            Next
            ' .Date strips the time and the upper bound is the day after ToDate, so the range
            ' covers all of ToDate whatever the bill's time. FromDate 10:30 on day 1 and ToDate
            ' day 31 give Bill_Date >= day 1 00:00 and < day 32 00:00.
            Con.Execute_Params("Select Bill_No into " & Bills & " from Tran_Sales_Head with (nolock) where Bill_Date >= @P0 and Bill_Date < @P1", FromDate.Date, ToDate.Date.AddDays(1))
            Sql = "Select h.Bill_No, min(h.Bill_Ref_No) as Bill_Ref_No, min(h.Bill_Date) as Bill_Date, min(h.Bill_Time) as Bill_Time, min(h.Bill_Book_Type) as Bill_Book_Type"
            Sql &= ", min(h.Ctr_Code) as Ctr_Code, min(h.User_Id) as User_Id, min(h.Ctr_Code) as Paym_Ctr, min(h.User_Id) as Paym_User, min(h.Bill_Cust_Code) as Bill_Cust_Code"
            For Each Col As String In {"Bill_Net_Amt", "Bill_Basic_Amt", "Bill_Item_Disc_Amt", "Bill_Item_Disc2_Amt", "Bill_Cash_Disc1_Amt", "Bill_Cash_Disc2_Amt", "Bill_Redeem_Dis_amt", _
                                       "Bill_Cess_Amt", "Bill_AddlCess_Amt", "Bill_Packing_Amt", "Bill_Freight_Amt", "Bill_Exchange_amt", "Bill_Vat_Amt", "Bill_Round_Off_Amt", "Bill_Profit_Amt", _
                                       "Bill_Cash_Disc1_Perc", "Bill_Cash_Disc2_Perc", "Bill_Paym_SrvChrg_Amt", "Bill_Total_Qty", "Bill_Paym_Cash_Tender", "Bill_Paym_Cash_Return"}
                ' min already skips nulls. The isnull makes a head value that is null on every row
                ' come out as 0 rather than null.
                Sql &= ", min(isnull(h." & Col & ", 0)) as " & Col
            Next
            ' SGST and CGST are each half of the bill's tax: a Bill_Vat_Amt of 36 gives 18 and 18.
            ' IGST and Coupon_Excess are always 0 here.
            Sql &= ", min(isnull(h.Bill_Vat_Amt, 0)) / 2 as SGST, min(isnull(h.Bill_Vat_Amt, 0)) / 2 as CGST, 0 as IGST, 0 as Coupon_Excess"
            Sql &= ", min(isnull(h.Bill_SrvChrg_Amt, 0)) as Addl_Price_SrvChg_Amt, min(isnull(h.Bill_Total_Qty, 0)) as No_Of_Items"
            ' Profit_Calc names head columns as Bill_..., and a case-insensitive Replace gives
            ' each one the h. alias: "Bill_Net_Amt - Bill_Vat_Amt" becomes "h.Bill_Net_Amt -
            ' h.Bill_Vat_Amt". nullif turns a zero base into null, so the percentage is 0 instead
            ' of a division error. Profit 50 on a base of 500 gives 10.
            Sql &= ", isnull(min(h.Bill_Profit_Amt) * 100 / nullif(min(" & Replace(Profit_Calc, "Bill_", "h.Bill_", , , CompareMethod.Text) & "), 0), 0) as Bill_Profit_Perc, h.Bill_No as Bill_Paym_Tran_No, min(h.Bill_Paym_Type) as Bill_Paym_Type"
            ' The payment-type, customer and salesman reports of 3002 read the bill's tender per type, its cheque, card or wallet reference, its customer and its salesman.
            For Each Tend In {({"Cash", 1}), ({"Cheque", 2}), ({"Credit", 3}), ({"CreditCard", 4}), ({"Coupon", 5}), ({"DueBill", 6}), ({"CreditNote", 13}), ({"Wallet", 14})}
                ' These columns sum by tender type (1 for cash, 2 for cheque, and so on), unlike
                ' the Tend_* columns, which sum by tender code. A bill with no payment rows still
                ' gets 0, because the left join gives one row whose case falls to else 0.
                Sql &= ", Sum(case when p.Bill_Paym_TenderType = " & Tend(1) & " then isnull(p.Bill_Paym_Amount, 0) else 0 end) as " & Tend(0)
            Next
            ' max skips the nulls of the non-cheque rows and keeps the cheque row's bank and date.
            ' A bill with two cheques keeps the greater value of each column, taken separately.
            Sql &= ", max(case when p.Bill_Paym_TenderType = 2 then p.Bill_Paym_Ref_Name end) as ChqBankName, max(case when p.Bill_Paym_TenderType = 2 then p.Bill_Paym_Ref_Date end) as ChqDate"
            For Each Ref In {({"ChqNo", 2}), ({"CardNo", 4}), ({"Mobileno", 14})}
                Sql &= ", max(case when p.Bill_Paym_TenderType = " & Ref(1) & " then p.Bill_Paym_Ref_Number end) as " & Ref(0)
            Next
            For Each Col As String In {"Cust_Id", "Cust_Name", "Cust_Mobile", "Cust_Address_1", "Cust_Address_2", "Cust_Address_3", "Cust_Place"}
                Sql &= ", min(c." & Col & ") as " & Col
            Next
            ' sd holds one salesman per bill (the lowest code), so the join adds no rows. A bill
            ' without a salesman gets code 0.
            Sql &= ", isnull(min(sd.SalesMan_Code), 0) as SalesMan_Code, min(sm.SalesMan_Name) as SalesMan_Name"
            ' Deliv_Bill_No is the bill's own number when it appears in Tran_Delivery and 0
            ' otherwise. The distinct in dl keeps several deliveries of one bill from adding rows.
            Sql &= ", min(h.Bill_Offline_Status) as Bill_Offline_Status, min(pl.Pl_Name) as Pl_Name, min(n.Bill_Note) as Bill_Note, isnull(min(dl.Deliv_Bill_No), 0) as Deliv_Bill_No"
            ' A bill's head values stand once per payment row: min takes them once.
            Sql &= String.Join("", Orders)
            ' Tenders sum rather than take the min, because each payment row adds its own amount.
            Sql &= String.Join("", Tenders)
            Sql &= " into " & CursorName
            Sql &= " from Tran_Sales_Head h with (nolock)"
            ' Only payment rows of the sales transaction type join, one output row per payment row
            ' before grouping. This is why head values go through min and payments through Sum.
            Sql &= " left outer join Tran_Paym_Dtl p with (nolock) on p.Bill_Paym_Tran_No = h.Bill_No and p.Bill_Paym_Tran_Type = " & CInt(ClsTransaction.Transaction.nt_sales)
            Sql &= " left outer join Mast_Customer c with (nolock) on c.Cust_Code = h.Bill_Cust_Code"
            Sql &= " left outer join (Select SalesMan_Bill_No, min(SalesMan_Code) as SalesMan_Code from Tran_SalesMan_Dtl with (nolock) group by SalesMan_Bill_No) sd on sd.SalesMan_Bill_No = h.Bill_No"
            Sql &= " left outer join Mast_Sales_Man sm with (nolock) on sm.SalesMan_Code = sd.SalesMan_Code"
            ' The price level is the one with the greatest Bill_Pl_Code among the bill's lines.
            Sql &= " left outer join Mast_Price_Level pl with (nolock) on pl.Pl_Code = (Select max(x.Bill_Pl_Code) from Tran_Sales_Dtl x with (nolock) where x.Bill_No = h.Bill_No) left outer join (Select distinct Deliv_Bill_No from Tran_Delivery with (nolock)) dl on dl.Deliv_Bill_No = h.Bill_No"
            Sql &= " left outer join (Select Bill_No, max(Bill_Note) as Bill_Note from Tran_Sales_Head_Note with (nolock) group by Bill_No) n on n.Bill_No = h.Bill_No"
            ' The inner join with Bills keeps only the period's bills.
            Sql &= " inner join " & Bills & " x on x.Bill_No = h.Bill_No"
            ' Grouping by Bill_No collapses the payment, customer and other joined rows into one
            ' row per bill.
            Sql &= " group by h.Bill_No"
            Con.Execute(Sql)
            ' Reached only on success. After a failure Bills stays until the next call's drop
            ' loop.
            Con.Execute("Drop table " & Bills)
        Catch ex As Exception
            ' CursorName may already hold the defaulted name even though the table was not built.
            Return ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>The sums of the bill-wise table by Group_Columns (all of them for Group_Columns "").</summary>
    Private Function Get_Report_Sales_BillWise_Sum_Query(ByVal TmpSqlTable As String, ByVal Select_Columns As String, ByVal Group_Columns As String, _
                                                         ByVal Order_List As String, ByVal Tend_List As String, ByVal Book_Type As Integer, ByVal Profit_Calc As String) As String
        ' Sql is the shared variable this module builds its statements in. Order_List and
        ' Tend_List are the Sum forms from Get_OrderType_Names and Get_Tender_Names, which are
        ' never empty, so the commas around them always stand between columns.
        Sql = "Select " & Select_Columns & ", Sum(Bill_Net_Amt) as Bill_Net_Amt, " & Order_List & ", " & Tend_List
        Sql &= ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt, Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt"
        ' GST is the sum of Bill_Vat_Amt. SGST, CGST and IGST sum the split columns of the
        ' bill-wise table.
        Sql &= ", Sum(Bill_Vat_Amt) as GST, Sum(SGST) as SGST, Sum(CGST) as CGST, Sum(IGST) as IGST, Sum(Bill_Round_Off_Amt) as Bill_Round_Off_Amt"
        Sql &= ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' The percentage is taken from the group's sums, not by averaging the bills: profits 50
        ' and 30 on bases 500 and 300 give 8000 / 800 = 10. Profit_Calc names the table's own
        ' columns here, so it needs no alias. A zero base divides by 1.
        Sql &= ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Calc & ") <> 0 then Sum(" & Profit_Calc & ") else 1 end as Bill_Profit_Perc"
        Sql &= ", Count(Bill_No) as Total_Bills, Sum(No_Of_Items) as No_Of_Items"
        Sql &= " from " & TmpSqlTable
        ' Book_Type 0 or 1 adds no filter; any greater value keeps only bills of that book type.
        If Book_Type > 1 Then Sql &= " where Bill_Book_Type = " & Val(Book_Type)
        If Group_Columns <> "" Then Sql &= " group by " & Group_Columns
        Return Sql
    End Function

    Public Function Get_Report_Sales_BillWise_MonSum_Query(ByVal TmpSqlTable As String, ByVal Order_List As String, ByVal Tend_List As String, _
                                                           ByVal Book_Type As Integer, ByVal Profit_Calc As String) As String
        ' Year * 100 + Month gives one key per month that sorts in time order and keeps the same
        ' month of different years apart. min(Bill_Date) gives a date inside the month for the
        ' MMM-yyyy format of the month column.
        Return Get_Report_Sales_BillWise_Sum_Query(TmpSqlTable, "Year(Bill_Date) * 100 + Month(Bill_Date) as Bill_Month, min(Bill_Date) as Bill_Date", _
                                                   "Year(Bill_Date) * 100 + Month(Bill_Date)", Order_List, Tend_List, Book_Type, Profit_Calc)
    End Function

    Public Function Get_Report_Sales_BillWise_DailySum_Query(ByVal TmpSqlTable As String, ByVal Order_List As String, ByVal Tend_List As String, _
                                                             ByVal Book_Type As Integer, ByVal Profit_Calc As String, ByVal Flag As String) As String
        ' One row per distinct Bill_Date value.
        Return Get_Report_Sales_BillWise_Sum_Query(TmpSqlTable, "Bill_Date", "Bill_Date", Order_List, Tend_List, Book_Type, Profit_Calc)
    End Function

    Public Function Get_Report_Sales_BillWise_CtrUser_Query(ByVal TmpSqlTable As String, ByVal Order_List As String, ByVal Tend_List As String, _
                                                            ByVal Book_Type As Integer, ByVal Profit_Calc As String, ByVal Flag As String) As String
        ' One row per date, counter and user, so each counter's takings are split by the user who
        ' billed.
        Return Get_Report_Sales_BillWise_Sum_Query(TmpSqlTable, "Bill_Date, Ctr_Code, User_Id", "Bill_Date, Ctr_Code, User_Id", Order_List, Tend_List, Book_Type, Profit_Calc)
    End Function

    ''' <summary>One row per bill: the sums over the bill's own row.</summary>
    Public Function Get_Report_Sales_BillWise_Detail_Query(ByVal TmpSqlTable As String, ByVal Order_List As String, ByVal Tend_List As String, _
                                                           ByVal Book_Type As Integer, ByVal Profit_Calc As String, ByVal Flag As String, _
                                                           ByVal Order_Columns As String, ByVal Tender_Columns As String) As String
        ' Bill_No is unique in the table, so each group is one bill: the sums equal the bill's
        ' values and Total_Bills is 1.
        Return Get_Report_Sales_BillWise_Sum_Query(TmpSqlTable, "Bill_No, Bill_Ref_No, Bill_Date, Bill_Time, Ctr_Code, User_Id, Bill_Cust_Code", _
                                                   "Bill_No, Bill_Ref_No, Bill_Date, Bill_Time, Ctr_Code, User_Id, Bill_Cust_Code", Order_List, Tend_List, Book_Type, Profit_Calc)
    End Function

    ''' <summary>The amount columns the four bill-wise reports share, after their own first columns.</summary>
    Private Sub Set_Report_Sales_BillWise_Amount_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String, ByVal Tender_Columns() As String)
        ' The Order_ and Tend_ prefixes are stripped for captions, so Order_Dine is shown as
        ' "Dine". Each name in the arrays must be a column of the query, like the "Add" list of
        ' Get_OrderType_Names or Get_Tender_Names.
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 125, , "#,##,##,###.00", "Sum", "R", , True)
        For Each Col As String In Order_Columns
            MyRep.Add(Col, Col.Replace("Order_", ""), 100, , "#,##,##,###.00", "Sum", "R")
        Next
        For Each Col As String In Tender_Columns
            MyRep.Add(Col, Col.Replace("Tend_", ""), 120, , "#,##,##,###.00", "Sum", "R")
        Next
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' Profit % has no Sum, because adding percentages over rows would not give a total's
        ' percentage.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Total_Bills", "Total Bills", 80, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("No_Of_Items", "Total Items", 90, , "#,##,##,###.00", "Sum", "R")
        ' A non-empty Json on entry marks that the caller wants the column layout as JSON, which
        ' then replaces it.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    Public Sub Set_Report_Sales_BillWise_MonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String, ByVal Tender_Columns() As String)
        ' The month query's min(Bill_Date) is shown in MMM-yyyy format, so any day of the month
        ' prints as that month.
        MyRep.Add("Bill_Date", "Month", 80, , "MMM-yyyy", , "L")
        Set_Report_Sales_BillWise_Amount_Columns(MyRep, Json, Order_Columns, Tender_Columns)
    End Sub

    Public Sub Set_Report_Sales_BillWise_DailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String, ByVal Tender_Columns() As String)
        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , "L")
        Set_Report_Sales_BillWise_Amount_Columns(MyRep, Json, Order_Columns, Tender_Columns)
    End Sub

    Public Sub Set_Report_Sales_BillWise_CtrUser_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String, ByVal Tender_Columns() As String)
        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , "L")
        MyRep.Add("Ctr_Code", "Counter", 130, , , , "L")
        MyRep.Add("User_Id", "User", 130, , , , "L", True)
        Set_Report_Sales_BillWise_Amount_Columns(MyRep, Json, Order_Columns, Tender_Columns)
    End Sub

    Public Sub Set_Report_Sales_BillWise_Detail_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String, ByVal Tender_Columns() As String)
        ' The bill's reference number is what is shown as Bill No. The internal Bill_No is not
        ' given a column.
        MyRep.Add("Bill_Ref_No", "Bill No", 80, , , , "L")
        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , "L")
        MyRep.Add("Ctr_Code", "Counter", 100, , , , "L")
        MyRep.Add("User_Id", "User", 100, , , , "L")
        Set_Report_Sales_BillWise_Amount_Columns(MyRep, Json, Order_Columns, Tender_Columns)
    End Sub
#End Region

#Region "Sales item wise"
    ''' <summary>
    ''' Rebuilds CursorName (named TmpRep_<till>_ItemSales when empty) with one row per sales line of FromDate to ToDate, with its bill's head
    ''' values and the item's name and categories. "" or the error text.
    ''' </summary>
    Public Function Generate_Report_Sales_ItemWise(ByRef CursorName As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal Pro_Series As String, _
                                                   ByVal Ser_Col As String, ByVal Revenue As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, _
                                                   ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Colour As Boolean, _
                                                   ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean) As String
        Try
            ' As in the bill-wise report, CursorName is ByRef and the default table name carries
            ' the till's name.
            If CursorName = "" Then CursorName = "TmpRep_" & Till_Name & "_ItemSales"
            ' A line's profit % is of the Revenue the configuration names (the line's net, or net less tax).
            Dim Rev As String = "(" & Replace(If(Revenue = "", "Bill_Net_Amt", Revenue), "Bill_", "d.Bill_", , , CompareMethod.Text) & ")"
            ' The period's bills go first into Bills and the lines join them, so the statement that takes the dates as parameters stays
            ' short (the SQL Server stand-in reads no parameterised statement of over 4000 characters).
            Dim Bills As String = CursorName & "_Bills"
            ' Drops this report's table and any Bills table left by a failed run.
            For Each Tbl As String In {CursorName, Bills}
                Con.Execute("if exists (select * from dbo.sysobjects where id = object_id(N'dbo." & Tbl & "') and [Type] = 'U') Drop table " & Tbl)
            Next
            ' The same whole-day range as the bill-wise report: from FromDate's midnight up to the
            ' midnight after ToDate.
            Con.Execute_Params("Select Bill_No into " & Bills & " from Tran_Sales_Head with (nolock) where Bill_Date >= @P0 and Bill_Date < @P1", FromDate.Date, ToDate.Date.AddDays(1))
            ' The line's own Bill_Date and Bill_Book_Type stay empty on a sale: the bill's head gives them.
            Sql = "Select h.Bill_Ref_No, h.Bill_Date, h.Bill_Time, h.Bill_Book_Type, h.Bill_Cust_Code, h.Ctr_Code, h.User_Id"
            ' Each line column is read through isnull, so a missing value sums as 0 in the
            ' summaries.
            For Each Col As String In {"Bill_No", "Bill_Sno", "Bill_Item_Code", "Bill_Formula_Id", "Bill_Mrp", "Bill_Selling", "Bill_Vat_Perc", "Bill_Item_Disc_Perc", _
                                       "Bill_Qty", "Bill_Free_Qty", "Bill_Void_Qty", "Bill_Void_Amt", "Bill_Net_Amt", "Bill_Basic_Amt", "Bill_Item_Disc_Amt", "Bill_Item_Disc2_Amt", _
                                       "Bill_Cash_Disc1_Amt", "Bill_Cash_Disc2_Amt", "Bill_Exchange_amt", "Bill_Vat_Amt", "Bill_Sgst_Amt", "Bill_Cgst_Amt", "Bill_Cess_Amt", _
                                       "Bill_Cess_Rate", "Bill_Taxable_Selling", "Bill_Taxable_PurcAmt", "Bill_Profit_Amt", "Bill_Conv_Qty", "Bill_Item_Disc2_Perc"}
                Sql &= ", isnull(d." & Col & ", 0) as " & Col
            Next
            ' On a bill of Bill_Type 2 the line's whole tax goes to IGST; on any other bill it
            ' goes to SGST and CGST from the line's own columns. A line with Vat 18, Sgst 9 and
            ' Cgst 9 gives IGST 18 on type 2, and SGST 9 plus CGST 9 otherwise.
            Sql &= ", case when h.Bill_Type = 2 then 0 else isnull(d.Bill_Sgst_Amt, 0) end as SGST, case when h.Bill_Type = 2 then 0 else isnull(d.Bill_Cgst_Amt, 0) end as CGST"
            Sql &= ", case when h.Bill_Type = 2 then isnull(d.Bill_Vat_Amt, 0) else 0 end as IGST"
            Sql &= ", i.Item_Id, i.Item_Name, i.Item_Cat_Major, i.Item_Cat_Minor, i.Item_Cat_Inter"
            ' The columns the product filters of the report screen select on (Get_Report_Filter).
            Sql &= ", i.Item_Type, i.Item_Mfr, i.Item_Brand as Brand_Code, i.Item_Cat_Major as Maj_Code, i.Item_Cat_Minor as Min_Code, i.Item_Cat_Inter as Int_Code"
            ' The matrix summaries (3009) group by the item's id, its manufacturer, brand, categories and floor.
            Sql &= ", i.Item_Id as Item_IdOrg, i.Item_Mfr as Mfr_Code, m.Mfr_Id, m.Mfr_Name, b.Brand_Id, b.Brand_Name, mj.Maj_Id, mj.Maj_Name"
            Sql &= ", mn.Min_Id, mn.Min_Name, n.Int_Id, n.Int_Name, i.Item_Floor as Floor_Code, f.Floor_Id, f.Floor_Name"
            ' The group, customer, rack and detail summaries of 3005 read the line's tax as GST and these names.
            Sql &= ", isnull(d.Bill_Vat_Amt, 0) as GST, isnull(d.Bill_Void_Amt, 0) as Void_Amt, isnull(d.Bill_Profit_Amt * 100 / isnull(nullif(" & Rev & ", 0), 1), 0) as Bill_Profit_Perc"
            ' The price level and offer come from the line itself (Bill_Pl_Code, Bill_Offer_Code);
            ' the customer comes from the bill's head.
            Sql &= ", i.Item_Short_Name, i.Item_Rack, i.Item_Shelf, u.Uom_Name, c.Cust_Id, c.Cust_Name, c.Cust_Mobile, d.Bill_Pl_Code as Pl_Code, p.Pl_Name, o.Off_Head_Name"
            ' The line's salesman (Tran_SalesMan_Dtl), the item's sales commission of the bill's day and the line's quantity per order type (Order_*).
            Sql &= ", isnull(sd.SalesMan_Code, 0) as SalesMan_Code, sm.SalesMan_Id, sm.SalesMan_Name, sc.Scom_Type, sc.Scom_Value"
            ' The order types are read into the same table name the bill-wise report uses, so that
            ' copy is removed first.
            Con.Remove_DataTable("Report_Order_Types", False)
            Con.Fill_DataSet("Select Order_Type_Code, Order_Type_Name from Mast_Order_Type with (nolock) where Order_Type_status = 1", "Report_Order_Types", False)
            For Each R As DataRow In Con_DataSet.Tables("Report_Order_Types").Rows
                ' A line's quantity lands only in the column of its bill's order type. A quantity
                ' of 3 on a bill whose Bill_Order_Type equals the code of "Take Away" gives
                ' Order_TakeAway 3 and 0 in every other Order_* column.
                Sql &= ", case when h.Bill_Order_Type = " & Val(R(0) & "") & " then isnull(d.Bill_Qty, 0) else 0 end as " & Report_Column("Order", R(1) & "")
            Next
            ' Keeps an Order_None column when no order type is active, as in the bill-wise table.
            If Con_DataSet.Tables("Report_Order_Types").Rows.Count = 0 Then Sql &= ", 0 as Order_None"
            Sql &= " into " & CursorName
            Sql &= " from Tran_Sales_Dtl d with (nolock)"
            ' These are inner joins, so lines without a head or without an item in Mast_Item are
            ' left out of the table.
            Sql &= " inner join Tran_Sales_Head h with (nolock) on h.Bill_No = d.Bill_No"
            Sql &= " inner join Mast_Item i with (nolock) on i.Item_Code = d.Bill_Item_Code"
            Sql &= " left outer join Mast_Mfr m with (nolock) on m.Mfr_Code = i.Item_Mfr left outer join Mast_Brand b with (nolock) on b.Brand_Code = i.Item_Brand"
            Sql &= " left outer join Mast_Category_Major mj with (nolock) on mj.Maj_Code = i.Item_Cat_Major left outer join Mast_Category_Minor mn with (nolock) on mn.Min_Code = i.Item_Cat_Minor"
            Sql &= " left outer join Mast_Category_Inter n with (nolock) on n.Int_Code = i.Item_Cat_Inter left outer join Mast_Floor f with (nolock) on f.Floor_Code = i.Item_Floor"
            Sql &= " left outer join Mast_Uom u with (nolock) on u.Uom_Code = i.Item_Uom left outer join Mast_Customer c with (nolock) on c.Cust_Code = h.Bill_Cust_Code"
            Sql &= " left outer join Mast_Price_Level p with (nolock) on p.Pl_Code = d.Bill_Pl_Code left outer join Mast_Offer_Head o with (nolock) on o.Off_Head_Code = d.Bill_Offer_Code"
            ' The salesman is matched per line on bill number and serial number.
            Sql &= " left outer join Tran_SalesMan_Dtl sd with (nolock) on sd.SalesMan_Bill_No = d.Bill_No and sd.SalesMan_Bill_Sno = d.Bill_Sno left outer join Mast_Sales_Man sm with (nolock) on sm.SalesMan_Code = sd.SalesMan_Code"
            ' A commission applies only when it is active and the bill's date lies within its from
            ' and to dates, for the same item and batch as the line.
            Sql &= " left outer join Mast_Item_Vs_SalesCom sc with (nolock) on sc.Scom_Code = d.Bill_Item_Code and sc.Scom_Batch_Code = d.Bill_Batch_Code and sc.Scom_Status = 1 and h.Bill_Date between sc.Scom_FrmDate and sc.Scom_Todate"
            ' The inner join with Bills keeps only the lines of the period's bills.
            Sql &= " inner join " & Bills & " x on x.Bill_No = h.Bill_No"
            Con.Execute(Sql)
            ' Reached only when the SELECT INTO succeeded.
            Con.Execute("Drop table " & Bills)
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function
#End Region

End Module
