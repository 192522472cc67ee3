' Builds the salesman, hourly-sales, profit and sales-return reports and shows each one in the
' form's report panel. Every report method follows the same path. It gets SQL from a query builder
' using TmpSqlTable, the current book type and a filter, then refills a named table in
' Con_DataSet. It wraps that table in a sorted DataView and hands the view to a new
' ZendeNo.Bp_Report docked in Pan_Rep. The fields Drill_Down_Report_Book_Type, Cfg_Commission_Slab
' and Profit_Report_Query, together with Drill_Down_Report_Query, are shared state that these
' methods read, so they must be set before a report method runs. Several reports carry a
' drill-down template and route their Drill_Down event back to Drill_Down_Report.
Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' DtpFromDt and DtpToDt are read only to build the period label shown on each report, at the
    ''' moment the report is built.
    ''' </summary>
    Friend WithEvents DtpToDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpFromDt As System.Windows.Forms.DateTimePicker

#End Region

#Region "Report"
    Private Drill_Down_Report_Book_Type As Integer

    ''' <summary>
    ''' Commission slab setting passed to the salesman and hourly query builders; the profit and
    ''' sales return builders take Profit_Report_Query instead.
    ''' </summary>
    Private Cfg_Commission_Slab As Integer
    ''' <summary>
    ''' Extra query text handed to the profit and sales return query builders. For the profit
    ''' reports it goes alongside the drill-down filter; for sales returns it is the only filter
    ''' text passed.
    ''' </summary>
    Private Profit_Report_Query As String

#End Region

#Region "Sales Man Item Wise Summary Report"

    ''' <summary>
    ''' Salesman report grouped by bill number, sorted by salesman and then bill. A selected row can
    ''' drill down to that salesman's item-wise summary through the SalesMan_Code template.
    ''' </summary>
    Private Sub Report_SalesManItem_Summary()
        Dim dv As New DataView
        Try
            Sql = Get_Report_Sales_itemWise_SalesManItemSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab)
            ' Removing the old table first means each run refills the same table name with fresh
            ' rows only, instead of adding to the previous results.
            Con.Remove_DataTable("Sales_SalesManItemSum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_SalesManItemSum_Report", False)

            ' An empty row filter keeps every row, and the sort groups each salesman's lines
            ' together ordered by bill number.
            dv = New DataView(Con_DataSet.Tables("Sales_SalesManItemSum_Report"), "", "SalesMan_Name, Bill_No", DataViewRowState.CurrentRows)

            ' The previous report is disposed only for a top-level run. When a drill-down filter
            ' is present, the earlier report stays in Pan_Rep beneath the new one.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' Stores the SQL with the book-type literal swapped for @Book@. For example, with book
            ' type 3, "Bill_Book_Type = 3" becomes "Bill_Book_Type = @Book@". The match is exact
            ' text, so the builder must write the condition with single spaces around "=" for the
            ' swap to happen.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Man Bill No wise Summary Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The control is named after its report title.
            MyRep.Name = MyRep.Report_Title

            ' {0} is filled from the SalesMan_Code column named in the parameter line below. A row
            ' with code 12 gives "SalesMan_Code = 12 " as the filter for the SManItemWiseSum
            ' report type.
            MyRep.Report_Drill_Down_Query = "SalesMan_Code = {0} "
            MyRep.Report_Drill_Down_Param = "SalesMan_Code"
            MyRep.Report_Drill_Down_Report_Type = "SManItemWiseSum"

            ' Columns are configured only after the query, view, title and drill-down properties
            ' are in place, and Execute runs after that.
            Set_Report_Sales_itemWise_SalesManItemSum_Columns(MyRep, "")

            MyRep.Execute()


            ' Bringing the report to front after Execute places it above any earlier reports kept
            ' in Pan_Rep during drill-down.
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached only after Execute succeeds. If any earlier step throws, the
            ' catch shows the error and the handler is never added.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Name, "Report_SalesManItem_Summary", ex, "", MsgBoxStyle.Critical)
        End Try


    End Sub

    ''' <summary>
    ''' Same flow as the bill-wise salesman summary, but rows are sorted by salesman and then item
    ''' code. No drill-down template is set for this report.
    ''' </summary>
    Private Sub Report_SalesManItem_ItemSum()
        Dim dv As New DataView
        Try
            Sql = Get_Report_Sales_itemWise_SalesManItem_ItemSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab)
            Con.Remove_DataTable("Sales_SalesManItem_ItemSum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_SalesManItem_ItemSum_Report", False)

            dv = New DataView(Con_DataSet.Tables("Sales_SalesManItem_ItemSum_Report"), "", "SalesMan_Name, Bill_Item_code", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Man Item Wise Summary Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title

            Set_Report_Sales_ItemWise_SalesManItem_ItemSum_Columns(MyRep, "")

            MyRep.Execute()


            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Name, "Report_SalesManItem_ItemSum", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region "Hourly Sales Report Functions"

    ''' <summary>
    ''' Monthly hourly-sales summary. A time SQL fragment is built first, then embedded in the main
    ''' query and also passed to the column setup, so the query and the columns come from the same
    ''' fragment.
    ''' </summary>
    Private Sub Report_TimeMonSum()
        Dim dv As New DataView
        Dim TimeSQLQuery As String
        Dim ColParam1, ColParam2, ColParam3 As String
        Try
            ' Both filter arguments are empty here, so the fragment is not narrowed. The daily and
            ' product reports pass the drill-down filter instead.
            TimeSQLQuery = Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(TmpSqlTable, "", "")

            Sql = Get_Report_Sales_BillWise_TimeMonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab, TimeSQLQuery)
            Con.Remove_DataTable("Sales_TimeMonSum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_TimeMonSum_Report", False)

            ' Sorting by Bill_Date keeps the months in date order; Bill_Date is also used as the
            ' graph field.
            dv = New DataView(Con_DataSet.Tables("Sales_TimeMonSum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Hourly Sales Monthly Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title

            MyRep.Report_Graph_Field = "Bill_Date"
            ' The placeholders pair in order with the parameter columns: {0} takes Month_Bill_Date
            ' and {1} takes Year_Bill_Date. A row with month 4 therefore yields "month(Bill_Date)
            ' = 4 and year(Bill_Date) = " followed by that row's year.
            MyRep.Report_Drill_Down_Query = "month(Bill_Date) = {0} and year(Bill_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "Month_Bill_Date, Year_Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "TimeDailySum"

            ' The TimeSQLQuery passed here is the same fragment already embedded in Sql above.
            Set_Report_Sales_BillWise_TimeMonSum_Columns(MyRep, "", ColParam1, TimeSQLQuery, ColParam2, ColParam3)

            MyRep.Execute()


            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Name, "Report_TimeMonSum", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Daily hourly-sales summary, the TimeDailySum target named by the monthly and product hourly
    ''' reports.
    ''' </summary>
    Private Sub Report_TimeDailySum()
        Dim dv As New DataView
        Dim TimeSQLQuery As String
        Dim ColParam1, ColParam2, ColParam3 As String
        Try

            ' Unlike the monthly report, the drill-down filter is passed into the time fragment
            ' too, so the fragment and the main query are narrowed by the same month and year
            ' condition.
            TimeSQLQuery = Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(TmpSqlTable, "", Drill_Down_Report_Query)

            Sql = Get_Report_Sales_BillWise_TimeDailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab, TimeSQLQuery)
            Con.Remove_DataTable("Sales_TimeDailySum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_TimeDailySum_Report", False)

            dv = New DataView(Con_DataSet.Tables("Sales_TimeDailySum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Hourly Sales Daily Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title

            ' Only the graph field is set here; this report defines no further drill-down
            ' template.
            MyRep.Report_Graph_Field = "Bill_Date"

            Set_Report_Sales_BillWise_TimeDailySum_Columns(MyRep, "", ColParam1, TimeSQLQuery, ColParam2, ColParam3)


            MyRep.Execute()


            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Name, "Report_TimeDailySum", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Product-level hourly summary. Its time fragment and main query are both narrowed by the
    ''' drill-down filter, and its rows drill down to the same TimeDailySum type as the monthly
    ''' summary.
    ''' </summary>
    Private Sub Report_TimeProdSum()
        Dim dv As New DataView
        Dim TimeSQLQuery As String
        Dim ColParam1, ColParam2, ColParam3 As String
        Try
            TimeSQLQuery = Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(TmpSqlTable, "", Drill_Down_Report_Query)

            ' The time fragment built just above must exist before this call, because it is
            ' embedded in the product query.
            Sql = Get_Report_Sales_BillWise_TimeProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab, TimeSQLQuery)
            Con.Remove_DataTable("Sales_TimeProdSum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_TimeProdSum_Report", False)

            dv = New DataView(Con_DataSet.Tables("Sales_TimeProdSum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Hourly Sales Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title

            MyRep.Report_Graph_Field = "Bill_Date"
            MyRep.Report_Drill_Down_Query = "month(Bill_Date) = {0} and year(Bill_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "Month_Bill_Date, Year_Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "TimeDailySum"

            Set_Report_Sales_BillWise_TimeProdSum_Columns(MyRep, "", ColParam1, TimeSQLQuery, ColParam2, ColParam3)

            MyRep.Execute()


            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Name, "Report_TimeProdSum", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region "Sales Profit Monthly Report Functions"

    ''' <summary>
    ''' Monthly profit summary. Drill_Down_Report_Query narrows the rows, and Profit_Report_Query is
    ''' passed through to the builder. A selected month drills down to ProfitDailySum for that month
    ''' and year.
    ''' </summary>
    Private Sub Report_ProfitMonSum()
        Dim dv As New DataView
        Try
            'Drill_Down_Report_Query   --- for pass query for Filtration
            Sql = Get_Report_Sales_BillWise_ProfitMonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Profit_Report_Query)
            Con.Remove_DataTable("Sales_Profit_MonSum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_Profit_MonSum_Report", False)

            ' The data table name here differs from the daily and detail profit reports, so
            ' refilling one level does not clear the tables behind the others.
            dv = New DataView(Con_DataSet.Tables("Sales_Profit_MonSum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Profit Monthly Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title

            MyRep.Report_Graph_Field = "Bill_Date"
            MyRep.Report_Drill_Down_Query = "month(Bill_Date) = {0} and year(Bill_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "Month_Bill_Date, Year_Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "ProfitDailySum"

            Set_Report_Sales_BillWise_ProfitMonSum_Columns(MyRep, "")

            MyRep.Execute()


            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Name, "Report_ProfitMonSum", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Daily profit summary, the ProfitDailySum target of the monthly profit report. Each day
    ''' drills down to the bill-wise ProfitDetail report.
    ''' </summary>
    Private Sub Report_ProfitDailySum()
        Dim dv As New DataView
        Try
            Sql = Get_Report_Sales_BillWise_ProfitDailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Profit_Report_Query)
            Con.Remove_DataTable("Sales_Profit_DailySum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_Profit_DailySum_Report", False)

            dv = New DataView(Con_DataSet.Tables("Sales_Profit_DailySum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Profit Daily Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title

            MyRep.Report_Graph_Field = "Bill_Date"
            ' The value is quoted because Bill_Date is substituted into the filter as a text
            ' literal, e.g. "Bill_Date = '<row value>'".
            MyRep.Report_Drill_Down_Query = "Bill_Date = '{0}'"
            MyRep.Report_Drill_Down_Param = "Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "ProfitDetail"

            Set_Report_Sales_BillWise_ProfitDailySum_Columns(MyRep, "")


            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Name, "Report_ProfitDailySum", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Bill-wise profit detail, the last level of the profit drill-down chain. Rows are sorted by
    ''' bill number, and no further drill-down template is set.
    ''' </summary>
    Private Sub Report_ProfitDetail()
        Dim dv As New DataView
        Try
            'Drill_Down_Report_Query   --- for pass query for Filtration
            Sql = Get_Report_Sales_BillWise_ProfitDetail_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Profit_Report_Query)
            Con.Remove_DataTable("Sales_Profit_Dtl_Report", False)
            Con.Fill_DataSet(Sql, "Sales_Profit_Dtl_Report", False)

            dv = New DataView(Con_DataSet.Tables("Sales_Profit_Dtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)

            ' As in the other reports, the summary the user drilled from stays in Pan_Rep when a
            ' filter is present; only a top-level run disposes it.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Bill No wise Profit Detail Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title

            Set_Report_Sales_BillWise_ProfitDetail_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Name, "Report_ProfitDetail", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region "Sales_Return_On_Months"

    ''' <summary>
    ''' Monthly sales-return summary built on the SalRet_ columns. The builder receives the book
    ''' type and Profit_Report_Query but not the drill-down filter.
    ''' </summary>
    Private Sub Report_SretMonSum()
        Dim dv As New DataView
        Try

            Sql = Get_Report_SalRet_BillWise_MonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query)

            Con.Remove_DataTable("SalesRet_MonSum_Report", False)
            Con.Fill_DataSet(Sql, "SalesRet_MonSum_Report", False)

            dv = New DataView(Con_DataSet.Tables("SalesRet_MonSum_Report"), "", "SalRet_Date", DataViewRowState.CurrentRows)

            ' Drill_Down_Report_Query still decides whether the previous report is disposed, even
            ' though it is not passed to this report's query builder.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' Uses the sales-return column name, so the placeholder swap looks for
            ' "SalRet_Book_Type = n" rather than the bill column. The book-type column property is
            ' set to match.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Return Monthly Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            ' Only the graph field is set here; no drill-down template or drill-down report type
            ' is assigned for this report.
            MyRep.Report_Graph_Field = "SalRet_Date"


            Set_Report_SalRet_BillWise_MonSum_Columns(MyRep, "")


            ' Execute, bring to front and handler wiring happen in the same order as in the other
            ' reports.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Name, "Report_SretMonSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region

End Class
