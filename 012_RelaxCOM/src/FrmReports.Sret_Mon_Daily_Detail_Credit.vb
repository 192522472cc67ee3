' Builds four sales-return reports from the rows already held in TmpSqlTable: monthly totals,
' daily totals, one row per return, and credit notes only. Each method builds its SQL into the
' shared Sql field and fills a named table in Con_DataSet. It then wraps that table in a sorted
' DataView and hands it to a new Bp_Report docked in Pan_Rep, which gets a title, a period label,
' column definitions and a Drill_Down handler. The steps run in a fixed order: query, view,
' dispose the old report (unless drilling down), create and configure the new one, Execute, then
' attach the handler. Drill_Down_Report_Book_Type and Drill_Down_Report_Query are read here as
' shared state.
Imports System.Data.OleDb
Imports ZendeNo
Imports ZendeNo.Connect
Imports Bp_Panel
Imports System.Text.RegularExpressions
Imports CButtonLib.CButton

Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Monthly summary: one row per calendar month. Within each month the Cash, Credit and amount
    ''' columns are summed.
    ''' </summary>
    Private Sub Report_SretMonSum()
        Dim Report_View As New DataView
        Try

            Sql = "Select"
            ' The month() and year() columns are only grouping keys and get no alias or report
            ' column. min(SalRet_Date) gives each group a real date to sort and display. Returns
            ' dated the 3rd and the 17th of one month become a single row carrying the 3rd's date,
            ' which is shown only as month name and year.
            Sql += " month(SalRet_Date), year(SalRet_Date), min(SalRet_Date) SalRet_Date, Sum(SalRet_Net_Amt) as SalRet_Net_Amt"
            Sql += ", Sum(Cash) as Cash, Sum(Credit) as Credit"
            Sql += ", Sum(SalRet_Basic_Amt) as SalRet_Basic_Amt, Sum(SalRet_Item_Disc_Amt) as SalRet_Item_Disc_Amt, Sum(SalRet_Cash_Disc1_Amt) as SalRet_Cash_Disc1_Amt, Sum(SalRet_Vat_Amt) as SalRet_Vat_Amt"
            Sql += ", Sum(SalRet_Round_Off_Amt) as SalRet_Round_Off_Amt"
            Sql += " from " & TmpSqlTable

            ' A book type of zero or less adds no filter, so every book type is summed together.
            ' Otherwise the number is appended as a literal, for example "where SalRet_Book_Type =
            ' 2".
            If Drill_Down_Report_Book_Type > 0 Then Sql += " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            Sql += " Group by month(SalRet_Date), year(SalRet_Date)"

            ' The named table is cleared from the shared dataset before it is filled again under
            ' the same name.
            con.Remove_DataTable("SalesRet_MonSum_Report")
            con.Fill_DataSet(Sql, "SalesRet_MonSum_Report")
            ' An empty row filter keeps every current row, sorted ascending by the representative
            ' date.
            Report_View = New DataView(Con_DataSet.Tables("SalesRet_MonSum_Report"), "", "SalRet_Date", DataViewRowState.CurrentRows)

            'Dispose Report
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                ' The earlier report is disposed only when no drill-down query is set. During a
                ' drill-down it is left in place, and the new report is brought in front of it
                ' further down.
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' Stores the query with the book-type literal swapped for the @Book@ token, along with
            ' the column name and current value set next. With book type 2, "SalRet_Book_Type = 2"
            ' becomes "SalRet_Book_Type = @Book@". With book type 0 there is no where clause, so
            ' the query is stored unchanged.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = Report_View
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Return Monthly Summary"
            ' The date pickers only label the report here; this SQL applies no date range of its
            ' own.
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_Graph_Field = "SalRet_Date"

            ' The "MMMM yyyy" format shows the month's name and year instead of the day taken from
            ' min().
            MyRep.Add("SalRet_Date", "Date", 110, False, "MMMM yyyy", , "L", True, False)
            MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, , "#0.00", "Sum", "R", , True)
            MyRep.Add("Cash", "Cash Amount", 100, , "#0.00", "Sum", "R", , True)
            MyRep.Add("Credit", "Credit Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, , "#0.00", "Sum", "R", , False)
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Vat_Amt", "Vat Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, , "#0.00", "Sum", "R")

            ' Execute runs after every column is added. Because MyRep is a new instance on each
            ' call, the handler below is attached once to that instance.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Errors are reported with the form name and this method's name. Any report built
            ' before the failure stays as it was.
            ShowErrorMsg(Name, "Report_SretMonSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Daily summary: same totals as the monthly report, but grouped on the exact SalRet_Date
    ''' value, one row per distinct date.
    ''' </summary>
    Private Sub Report_SretDailySum()
        Dim Report_View As New DataView
        Try

            Sql = "Select"
            Sql += " SalRet_Date, Sum(SalRet_Net_Amt) as SalRet_Net_Amt"
            Sql += ", Sum(Cash) as Cash, Sum(Credit) as Credit"
            Sql += ", Sum(SalRet_Basic_Amt) as SalRet_Basic_Amt, Sum(SalRet_Item_Disc_Amt) as SalRet_Item_Disc_Amt, Sum(SalRet_Cash_Disc1_Amt) as SalRet_Cash_Disc1_Amt, Sum(SalRet_Vat_Amt) as SalRet_Vat_Amt"
            Sql += ", Sum(SalRet_Round_Off_Amt) as SalRet_Round_Off_Amt"
            Sql += " from " & TmpSqlTable

            ' The same book-type rule applies: zero or less means all types.
            If Drill_Down_Report_Book_Type > 0 Then Sql += " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            Sql += " Group by SalRet_Date"

            con.Remove_DataTable("SalesRet_DailySum_Report")
            con.Fill_DataSet(Sql, "SalesRet_DailySum_Report")
            Report_View = New DataView(Con_DataSet.Tables("SalesRet_DailySum_Report"), "", "SalRet_Date", DataViewRowState.CurrentRows)

            'Dispose Report
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' Same @Book@ substitution as the monthly report; without a book-type filter the query
            ' is stored as is.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = Report_View
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Return Daily Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_Graph_Field = "SalRet_Date"

            ' The date is shown as day, month and year because each row is a single date.
            MyRep.Add("SalRet_Date", "Date", 80, False, "dd/MM/yyyy", , "L", True, False)
            MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, , "#0.00", "Sum", "R", , True)
            MyRep.Add("Cash", "Cash Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Credit", "Credit Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, , "#0.00", "Sum", "R", , False)
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Vat_Amt", "Vat Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, , "#0.00", "Sum", "R")

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Name, "Report_SretDailySum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Detail report: one row per return with no grouping. It adds payment type, customer,
    ''' quantity, time, user and counter columns.
    ''' </summary>
    Private Sub Report_SretDetail()
        Dim Report_View As New DataView

        Try

            Sql = "Select"
            Sql += " SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Net_Amt, SalRet_Cust_Code, SalRet_Paym_Type"
            Sql += ", Cash, Credit"
            Sql += ", SalRet_Basic_Amt, SalRet_Item_Disc_Amt, SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, SalRet_Vat_Amt"
            Sql += ", SalRet_Round_Off_Amt"
            Sql += ", Cust_Id, Cust_Name"
            Sql += ", SalRet_Total_Qty, SalRet_Time"
            Sql += ", User_Id, Ctr_Code"
            Sql += " from " & TmpSqlTable

            ' This is the only condition, so it opens the where clause; with book type zero or
            ' less, every row in TmpSqlTable is returned.
            If Drill_Down_Report_Book_Type > 0 Then Sql += " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type

            con.Remove_DataTable("SalesRet_Dtl_Report")
            con.Fill_DataSet(Sql, "SalesRet_Dtl_Report")
            ' Rows are ordered by SalRet_No rather than by date.
            Report_View = New DataView(Con_DataSet.Tables("SalesRet_Dtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)

            'Dispose Report
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = Report_View
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Return Detail Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            ' SalRet_No and, at the end, SalRet_Cust_Code are added with width 0, yet both stay in
            ' the view and the query.
            MyRep.Add("SalRet_No", "SR Number", 0, True, "", "", "")
            MyRep.Add("SalRet_Ref_No", "SR No", 70, , "", "", "L")
            MyRep.Add("SalRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False)
            MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Paym_Type", "Payment Type", 70, , "", "", "C")
            MyRep.Add("Cash", "Cash Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Credit", "Credit Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, , "#0.00", "Sum", "R", , False)
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", "Sum", "R")
            ' The percentage column gets no "Sum" aggregate, unlike the amount columns around it.
            MyRep.Add("SalRet_Cash_Disc1_Perc", "Cash Disc%", 70, , "#0.00", "", "R")
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Vat_Amt", "Vat Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, , "#0.00", "Sum", "R")
            MyRep.Add("Cust_Id", "Cust Id", 80, , "", "", "L")
            MyRep.Add("Cust_Name", "Cust Name", 200, , "", "", "L")
            MyRep.Add("SalRet_Total_Qty", "Total Qty", 80, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Time", "Return Time", 130, , "dd/MM/yyyy HH:mm:ss", "", "L")
            MyRep.Add("User_Id", "User", 70, , "", "", "L")
            MyRep.Add("Ctr_Code", "Ctr Code", 70, , "", "", "L")
            ' SalRet_Cust_Code is selected in the SQL above so this column has data to bind.
            MyRep.Add("SalRet_Cust_Code", "Cust_Code", 0, True, "", "", "L")

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Name, "Report_SretDetail", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Credit note report: only returns with a positive Credit amount. The Cash column is neither
    ''' selected nor shown.
    ''' </summary>
    Private Sub Report_SretCredit()
        Dim Report_View As New DataView

        Try

            Sql = "Select"
            Sql += " SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Net_Amt, SalRet_Cust_Code"
            Sql += ", Credit"
            Sql += ", Cust_Id, Cust_Name"
            Sql += ", SalRet_Basic_Amt, SalRet_Item_Disc_Amt, SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, SalRet_Vat_Amt"
            Sql += ", SalRet_Round_Off_Amt"
            Sql += ", SalRet_Total_Qty, SalRet_Time"
            Sql += ", User_Id, Ctr_Code"
            Sql += " from " & TmpSqlTable
            ' This where clause is always present, so the book-type filter is joined with "and".
            ' Book type 3 yields "where Credit > 0 and SalRet_Book_Type = 3".
            Sql += " where Credit > 0"
            If Drill_Down_Report_Book_Type > 0 Then Sql += " and SalRet_Book_Type = " & Drill_Down_Report_Book_Type

            con.Remove_DataTable("SalesRet_CreditDtl_Report")
            con.Fill_DataSet(Sql, "SalesRet_CreditDtl_Report")
            ' Sorted by SalRet_No like the detail report; the table name keeps these rows apart
            ' from the detail report's table.
            Report_View = New DataView(Con_DataSet.Tables("SalesRet_CreditDtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)

            'Dispose Report
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' Only the book-type literal is swapped for @Book@; the Credit > 0 condition stays
            ' fixed in the stored query.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = Report_View
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Credit Note Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            MyRep.Add("SalRet_No", "SR Number", 0, True, "", "", "")
            MyRep.Add("SalRet_Ref_No", "SR No", 70, , "", "", "L")
            MyRep.Add("SalRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False)
            ' Return amount and credit amount appear side by side, each with its own "Sum" total.
            MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Credit", "Credit Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Cust_Id", "Cust Id", 80, , "", "", "L")
            MyRep.Add("Cust_Name", "Cust Name", 200, , "", "", "L")
            MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, , "#0.00", "Sum", "R", , False)
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Cash_Disc1_Perc", "Cash Disc%", 70, , "#0.00", "", "R")
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Vat_Amt", "Vat Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Total_Qty", "Total Qty", 80, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Time", "Return Time", 130, , "dd/MM/yyyy HH:mm:ss", "", "L")
            MyRep.Add("User_Id", "User", 70, , "", "", "L")
            MyRep.Add("Ctr_Code", "Ctr Code", 70, , "", "", "L")
            ' The customer code is kept as a zero-width column, as in the detail report.
            MyRep.Add("SalRet_Cust_Code", "Cust_Code", 0, True, "", "", "L")

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached only after Execute, and only if no exception occurred above.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Name, "Report_SretCredit", ex)
        End Try
    End Sub


End Class
