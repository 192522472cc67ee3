' Builds the form's sales reports from the bill rows in TmpSqlTable. They are a daily summary per
' branch and date, a bill-by-bill detail, and monthly and daily totals for cash and for card, with
' the cash and card reports split into one column per branch in Branch_Dv. Each method writes its
' SELECT into the shared Sql field, reloads a named table in Con_DataSet through con, and wraps it
' in a sorted DataView. It hands that view to a new Bp_Report docked in Pan_Rep, adds the columns
' and calls Execute. Drill_Down_Report_Query, when set, is appended as an extra AND condition by
' the daily summary, detail, cash and card methods, while the summary and monthly methods publish
' templates for such conditions through Report_Drill_Down_Query. Drill_Down_Report_Book_Type, when
' above zero, limits every query to one Bill_Book_Type, and the report query stores it as the
' @Book@ placeholder.
Imports ZendeNo
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Sums every payment, discount, tax and profit column per Branch_Id and Bill_Date, so each
    ''' result row is one branch on one day; its drill-down template aims at the Detail report type
    ''' with a Bill_Date condition.
    ''' </summary>
    Private Sub Report_DailySum()
        Dim MyView As New DataView
        Try
            Dim Branch_Filter As String
            ' Get_Branch_Filter's result is used as a ready SQL condition; empty text means no
            ' branch restriction.
            Branch_Filter = Get_Branch_Filter()
            Sql = "Select"
            Sql &= " Branch_Id, Bill_Date, Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql &= ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(Credit) as Credit, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon, Sum(DueBill) as DueBill"
            Sql &= ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt, Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
            Sql &= ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt, Sum(Bill_Redeem_Dis_amt) as Bill_Redeem_Dis_amt"
            Sql &= ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt, Sum(Bill_Vat_Amt) as Bill_Vat_Amt, Sum(Bill_Round_Off_Amt) as Bill_Round_Off_Amt, Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
            ' The divisor is net minus VAT, and a zero divisor is swapped for 1. Example: profit
            ' 150, net 1150, VAT 150 gives 150 * 100 / 1000 = 15. If net and VAT cancel to zero,
            ' the value is simply profit * 100.
            Sql &= ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
            ' Count(Bill_Date) counts the group's rows with a non-null Bill_Date, so it is the
            ' number of bills for that branch and day.
            Sql &= ", Count(Bill_Date) as Total_Bills"
            Sql &= " from " & TmpSqlTable
            If Not Branch_Filter = "" Then
                Sql &= " where " & Branch_Filter
            Else
                ' The self-comparison keeps a WHERE clause in place so the later conditions can
                ' all start with " and ". Under SQL null rules it still drops rows whose
                ' outlet_code is NULL.
                Sql &= " where outlet_code = outlet_code"
            End If
            ' Drill_Down_Report_Query is raw SQL text and is appended exactly as stored.
            If Not Drill_Down_Report_Query = String.Empty Then Sql &= " and " & Drill_Down_Report_Query
            ' The book type goes in as a literal number so that the Replace below can find the
            ' exact text "Bill_Book_Type = n".
            If Drill_Down_Report_Book_Type > 0 Then Sql &= " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql &= " Group by Branch_Id, Bill_Date"
            ' The table is dropped and refilled under the same name on every run, and the DataView
            ' below looks it up by that name.
            con.Remove_DataTable("Sales_DailySum_Report", False)
            con.Fill_DataSet(Sql, "Sales_DailySum_Report", False)
            ' No row filter, current rows only, ordered by branch and then date.
            MyView = New DataView(Con_DataSet.Tables("Sales_DailySum_Report"), "", "Branch_Id,Bill_Date", DataViewRowState.CurrentRows)
            ' Only a top-level run, with no drill condition, disposes the previous report. A
            ' drill-down keeps its parent control, and the new one is layered over it in Pan_Rep
            ' by BringToFront.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' Example: book type 2 turns "Bill_Book_Type = 2" into "Bill_Book_Type = @Book@". With
            ' type 0 no clause was appended, so the text is left unchanged.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Daily Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title
            MyRep.Report_Graph_Field = "Bill_Date"
            ' {0} is filled from the row's Bill_Date (the drill-down parameter) and is quoted as a
            ' string in the condition.
            MyRep.Report_Drill_Down_Query = "Bill_Date = '{0}'"
            MyRep.Report_Drill_Down_Param = "Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "Detail"
            MyRep.Add("Branch_Id", "Branch", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R", True, True, "", 0, False, 0, False, "", False)
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Cheque", "Cheque Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Coupon", "Coupon Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("DueBill", "DueBill Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' When the loyalty module is off, the redeem column is still added, but with width 0
            ' and the fourth argument True, so the column set matches the SELECT either way.
            If Inst_Module_Loyalty Then
                MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            ' Exchange amounts get the same treatment, shown only for the MetalShop business type.
            If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            MyRep.Add("Bill_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' Profit % gets no aggregate, unlike the amount columns, because summing daily
            ' percentages would not give the overall percentage.
            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Total_Bills", "Total Bills", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' Execute runs only after every column has been added.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to the control just created, because each run builds a new
            ' MyRep.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Any failure, from the query to the report setup, is shown with the form name and
            ' method name and is not rethrown.
            ShowErrorMsg(Me.Name, "Report_DailySum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The bills a daily summary row drills down to (its Bill_Date condition), one row per bill
    ''' with its branch, number, time, payments and amounts.
    ''' </summary>
    Private Sub Report_Detail()
        Dim MyView As New DataView
        Try
            ' The branch condition is chosen the same way as in the daily summary.
            Dim Branch_Filter As String = Get_Branch_Filter()
            ' There is no GROUP BY here, so each TmpSqlTable row that passes the filters becomes
            ' one report line.
            Sql = "Select Branch_Id, Bill_No, Bill_Ref_No, Bill_Date, Bill_Time, Bill_Net_Amt, Cash, Cheque, Credit, CreditCard, Coupon, DueBill"
            Sql &= ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Cash_Disc1_Amt, Bill_Vat_Amt, Bill_Round_Off_Amt, Bill_Profit_Amt, User_Id, Ctr_Code"
            Sql &= " from " & TmpSqlTable
            Sql &= " where " & If(Branch_Filter = "", "outlet_code = outlet_code", Branch_Filter)
            If Not Drill_Down_Report_Query = String.Empty Then Sql &= " and " & Drill_Down_Report_Query
            If Drill_Down_Report_Book_Type > 0 Then Sql &= " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
            con.Remove_DataTable("Sales_Detail_Report", False)
            con.Fill_DataSet(Sql, "Sales_Detail_Report", False)
            ' Rows are ordered by branch and then by the internal Bill_No.
            MyView = New DataView(Con_DataSet.Tables("Sales_Detail_Report"), "", "Branch_Id,Bill_No", DataViewRowState.CurrentRows)
            ' The same rule as the other reports decides whether the previous report is disposed.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Bill wise Detail"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title
            MyRep.Add("Branch_Id", "Branch", 100, False, "", "", "L", True)
            ' Bill_No is added at zero width. Only Bill_Ref_No is shown as "Bill No", while
            ' Bill_No still orders the rows through the view's sort.
            MyRep.Add("Bill_No", "Bill Number", 0, True, "", "", "L")
            MyRep.Add("Bill_Ref_No", "Bill No", 70, False, "", "", "L")
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L")
            ' Bill_Time is shown with its date and time down to seconds.
            MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L")
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Cheque", "Cheque Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Coupon", "Coupon Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("DueBill", "DueBill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, False, "#0.00", "Sum", "R")
            MyRep.Add("User_Id", "User", 70, False, "", "", "L")
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L")
            ' No Drill_Down handler is attached afterwards, unlike the other reports here.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
        Catch ex As Exception
            ' Errors are reported under this method's name and are not rethrown.
            ShowErrorMsg(Me.Name, "Report_Detail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Gives one row per calendar month with the total cash and one cash column per branch,
    ''' counting only bills with Cash above zero.
    ''' </summary>
    Private Sub Report_MonCash()
        Dim MyView As New DataView
        Try
            Sql = "Select"
            ' Grouping is by month and year, and min(Bill_Date) gives each month a real date for
            ' sorting, the graph and the "MMMM yyyy" label. Example: bills on the 3rd and 17th of
            ' a month yield the 3rd.
            Sql &= " month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date, Sum(Cash) as Cash"
            ' Each branch row adds one conditional sum column. Example: Branch_Id "Main Store"
            ' with Branch_Code "3" sums Cash where Outlet_Code = 3, with the alias built from
            ' Main_Store. The & "" turns DBNull into text, and Val of empty or non-numeric text is
            ' 0.
            For Ctr As Integer = 0 To Branch_Dv.Count - 1
                Sql &= ", Sum(case when Outlet_Code = " & Val(Branch_Dv(Ctr)("Branch_Code") & "") & " then Cash else 0 end) as " & Quote_Column_Alias((Branch_Dv(Ctr)("Branch_Id") & "").ToString.Replace(" ", "_"))
            Next
            Sql &= " from " & TmpSqlTable
            ' Cash > 0 also leaves out rows whose Cash is NULL.
            Sql &= " where Cash > 0"
            ' Unlike the daily reports, no branch filter and no Drill_Down_Report_Query are
            ' applied here, so every branch in Branch_Dv gets a column over all outlets.
            If Drill_Down_Report_Book_Type > 0 Then Sql &= " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
            ' Grouping on both month and year keeps the same month of different years apart.
            Sql &= " Group by month(Bill_Date), year(Bill_Date)"
            con.Remove_DataTable("Sales_MonCash_Report", False)
            con.Fill_DataSet(Sql, "Sales_MonCash_Report", False)
            MyView = New DataView(Con_DataSet.Tables("Sales_MonCash_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
            ' Although this SQL ignores Drill_Down_Report_Query, it still decides whether the
            ' previous report is disposed.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Monthly Cash Sales Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_Graph_Field = "Bill_Date"
            ' {0} and {1} are filled from Month_Bill_Date and Year_Bill_Date in the order given in
            ' Report_Drill_Down_Param.
            MyRep.Report_Drill_Down_Query = "month(Bill_Date) = {0} and year(Bill_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "Month_Bill_Date, Year_Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "Cash"
            ' Month and year are added at zero width but stay in the view, so the drill-down
            ' parameters can read them.
            MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
            For Ctr As Integer = 0 To Branch_Dv.Count - 1
                ' The column key reuses the underscored Branch_Id text of the SQL alias so it
                ' matches the result column, while the caption keeps the original spacing.
                MyRep.Add((Branch_Dv(Ctr)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(Ctr)("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            Next
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_MonCash", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors Report_MonCash step for step, but sums CreditCard instead of Cash and targets the
    ''' CreditCard drill-down type.
    ''' </summary>
    Private Sub Report_MonCard()
        Dim MyView As New DataView
        Try
            Sql = "Select"
            Sql &= " month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date, Sum(CreditCard) as CreditCard"
            For Ctr As Integer = 0 To Branch_Dv.Count - 1
                ' Same per-branch pivot as the cash version: Outlet_Code is compared with Val of
                ' Branch_Code, and the alias is the underscored Branch_Id.
                Sql &= ", Sum(case when Outlet_Code = " & Val(Branch_Dv(Ctr)("Branch_Code") & "") & " then CreditCard else 0 end) as " & Quote_Column_Alias((Branch_Dv(Ctr)("Branch_Id") & "").ToString.Replace(" ", "_"))
            Next
            Sql &= " from " & TmpSqlTable
            ' Only bills with a card amount above zero are counted, so months without card sales
            ' produce no row.
            Sql &= " where CreditCard > 0"
            If Drill_Down_Report_Book_Type > 0 Then Sql &= " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql &= " Group by month(Bill_Date), year(Bill_Date)"
            con.Remove_DataTable("Sales_MonCard_Report", False)
            con.Fill_DataSet(Sql, "Sales_MonCard_Report", False)
            MyView = New DataView(Con_DataSet.Tables("Sales_MonCard_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Monthly Card Sales Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_Graph_Field = "Bill_Date"
            ' The template is identical to the cash one, so both monthly reports pass month and
            ' year in the same order.
            MyRep.Report_Drill_Down_Query = "month(Bill_Date) = {0} and year(Bill_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "Month_Bill_Date, Year_Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "CreditCard"
            ' Hidden month and year columns are kept for the drill-down parameters, as in the cash
            ' version.
            MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("CreditCard", "Card Amount", 100, False, "#0.00", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
            For Ctr As Integer = 0 To Branch_Dv.Count - 1
                ' The report columns are keyed by the same underscored Branch_Id text as the SQL
                ' aliases.
                MyRep.Add((Branch_Dv(Ctr)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(Ctr)("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            Next
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_MonCard", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the cash totals per day, overall and per branch, for bills with Cash above zero. A set
    ''' Drill_Down_Report_Query narrows the days, for example to the month and year the monthly
    ''' template yields.
    ''' </summary>
    Private Sub Report_Cash()
        Dim MyView As New DataView
        Try
            Sql = "Select"
            Sql &= " Bill_Date, Sum(Cash) as Cash"
            For Ctr As Integer = 0 To Branch_Dv.Count - 1
                ' The per-branch conditional sums are built as in Report_MonCash.
                Sql &= ", Sum(case when Outlet_Code = " & Val(Branch_Dv(Ctr)("Branch_Code") & "") & " then Cash else 0 end) as " & Quote_Column_Alias((Branch_Dv(Ctr)("Branch_Id") & "").ToString.Replace(" ", "_"))
            Next
            Sql &= " from " & TmpSqlTable
            Sql &= " where Cash > 0"
            ' Here the drill condition is applied, unlike in the monthly reports.
            If Not Drill_Down_Report_Query = String.Empty Then Sql &= " and " & Drill_Down_Report_Query
            If Drill_Down_Report_Book_Type > 0 Then Sql &= " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
            ' Grouping is on date alone, so all branches share one row per day and the per-branch
            ' split lives only in the case columns.
            Sql &= " Group by Bill_Date"
            con.Remove_DataTable("Sales_CashDtl_Report", False)
            con.Fill_DataSet(Sql, "Sales_CashDtl_Report", False)
            ' The view is sorted by date only, which matches the grouping.
            MyView = New DataView(Con_DataSet.Tables("Sales_CashDtl_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
            ' The usual rule applies: the previous report is disposed only when there is no drill
            ' condition.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Cash Sales Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            ' The total cash column comes first, followed by one column per branch.
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
            For Ctr As Integer = 0 To Branch_Dv.Count - 1
                ' Column keys match the underscored aliases produced in the SELECT above.
                MyRep.Add((Branch_Dv(Ctr)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(Ctr)("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            Next
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' A Drill_Down handler is attached even though this report sets no
            ' Report_Drill_Down_Query.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Errors are reported under this method's name and are not rethrown.
            ShowErrorMsg(Me.Name, "Report_Cash", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors Report_Cash with CreditCard in place of Cash: per-day card totals, overall and per
    ''' branch, narrowed by Drill_Down_Report_Query when it is set.
    ''' </summary>
    Private Sub Report_Card()
        Dim MyView As New DataView
        Try
            Sql = "Select"
            Sql &= " Bill_Date, Sum(CreditCard) as CreditCard"
            For Ctr As Integer = 0 To Branch_Dv.Count - 1
                ' The per-branch sums test Outlet_Code against Val of Branch_Code and are aliased
                ' from the underscored Branch_Id.
                Sql &= ", Sum(case when Outlet_Code = " & Val(Branch_Dv(Ctr)("Branch_Code") & "") & " then CreditCard else 0 end) as " & Quote_Column_Alias((Branch_Dv(Ctr)("Branch_Id") & "").ToString.Replace(" ", "_"))
            Next
            Sql &= " from " & TmpSqlTable
            ' Rows with a zero, negative or NULL card amount are left out.
            Sql &= " where CreditCard > 0"
            If Not Drill_Down_Report_Query = String.Empty Then Sql &= " and " & Drill_Down_Report_Query
            If Drill_Down_Report_Book_Type > 0 Then Sql &= " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
            ' One row per date across all branches.
            Sql &= " Group by Bill_Date"
            con.Remove_DataTable("Sales_CardDtl_Report", False)
            con.Fill_DataSet(Sql, "Sales_CardDtl_Report", False)
            MyView = New DataView(Con_DataSet.Tables("Sales_CardDtl_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The book-type literal is swapped for @Book@ in the same way as in the other reports.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "CrediCard Sales Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            ' The overall card column comes before the per-branch columns.
            MyRep.Add("CreditCard", "Card Amount", 100, False, "#0.00", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
            For Ctr As Integer = 0 To Branch_Dv.Count - 1
                ' Per-branch columns are keyed to the SQL aliases by the same underscored
                ' Branch_Id text.
                MyRep.Add((Branch_Dv(Ctr)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(Ctr)("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            Next
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler binds to this newly created report control.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Errors are reported under this method's name and are not rethrown.
            ShowErrorMsg(Me.Name, "Report_Card", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
