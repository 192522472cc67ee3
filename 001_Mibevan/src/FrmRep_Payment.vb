' Builds and shows one of several reports inside the Pan_Rep panel, covering expense and payment,
' income, chit, day-end and payment-approval data. Each Report_ routine follows the same path. It
' gets SQL from a Get_Report_* builder, or builds it inline for the day-end report, and refills a
' named table in Con_DataSet through Con. It then wraps that table in a sorted DataView, creates a
' fresh Bp_Report docked in Pan_Rep, sets the title, graph field, drill-down settings and columns,
' and calls Execute. Finally it brings the report forward and hooks its Drill_Down event to
' Drill_Down_Report. TmpSqlTable, Drill_Down_Report_Book_Type and Drill_Down_Report_Query are
' shared inputs to the builders, and Drill_Down_Report_Query also decides whether the previous
' report control is disposed.
Imports ZendeNo

Partial Public Class FrmRep_Payment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Report_DayEndDetail reads both pickers directly and Report_PaymentApproval_detail passes
    ''' their values to its builder; no other routine in this class reads them.
    ''' </summary>
    Friend WithEvents DtpToDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpFromDt As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' Host for every report control; each new Bp_Report is parented here and docked to fill it.
    ''' </summary>
    Friend WithEvents Pan_Rep As Bp_Panel.Bp_Panel

    ''' <summary>
    ''' Passed unchanged as the first argument to every Get_Report_* builder; nothing in this class
    ''' assigns it.
    ''' </summary>
    Dim TmpSqlTable As String
    ''' <summary>
    ''' When empty, each routine disposes the current MyRep before replacing it. When non-empty, the
    ''' old control stays in the panel under the new one, and the value is passed to every builder
    ''' except Report_IncomeMonSum's.
    ''' </summary>
    Dim Drill_Down_Report_Query As String
    ''' <summary>
    ''' Passed to every query builder as the second argument; Report_DayEndDetail builds its SQL
    ''' without it.
    ''' </summary>
    Dim Drill_Down_Report_Book_Type As Integer


    ''' <summary>
    ''' The report most recently built. Each routine overwrites this field, so only the newest
    ''' control is reachable through it even when earlier ones remain in Pan_Rep.
    ''' </summary>
    Dim MyRep As Bp_Report

    ''' <summary>
    ''' Expense and payment totals per ledger, sorted and graphed by Ledger_Name, with no drill-down
    ''' settings of its own.
    ''' </summary>
    Private Sub Report_ExpPaymLedSum()
        Dim Dv As New DataView
        Try


            Sql = Get_Report_Exp_LedSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query)
            ' The same table name goes to Remove_DataTable, then Fill_DataSet, then the DataView,
            ' so the view reads the table this run has just filled; renaming it means changing all
            ' three places.
            Con.Remove_DataTable("Expense_DailySum_Report", False)
            Con.Fill_DataSet(Sql, "Expense_DailySum_Report", False)

            ' An empty row filter keeps every row, CurrentRows shows rows as they now stand, and
            ' the sort string orders them by Ledger_Name.
            Dv = New DataView(Con_DataSet.Tables("Expense_DailySum_Report"), "", "Ledger_Name", DataViewRowState.CurrentRows)
            ' Without a drill-down query the previous report is disposed before a new one is made;
            ' otherwise it is left in Pan_Rep, and BringToFront below places the new control over
            ' it.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill


            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Expense and Payment Ledger Summary"
            MyRep.Report_Graph_Field = "Ledger_Name"

            Set_Report_Exp_LedSum_Columns(MyRep, "")

            ' Every routine finishes all settings on MyRep before Execute, so any new setting
            ' belongs above this call.
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to this new instance, so a drill-down request raised by this
            ' report reaches Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ExpPaymLedSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Expense and payment lines ordered by date, then by voucher number within a date; no graph
    ''' field or drill-down is set.
    ''' </summary>
    Private Sub Report_ExpPaymDetail()
        Dim Dv As New DataView
        Try

            Sql = Get_Report_Exp_Detail_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query)
            Con.Remove_DataTable("Expense_Dtl_Report", False)
            Con.Fill_DataSet(Sql, "Expense_Dtl_Report", False)
            Dv = New DataView(Con_DataSet.Tables("Expense_Dtl_Report"), "", "Vouch_Date, Vouch_No", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill


            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Expense and Payment Detail Report"
            Set_Report_Exp_Detail_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ExpPaymDetail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Top of the income chain: its builder gets no drill-down query, and its rows drill to the
    ''' IncomeDailySum level by month and year.
    ''' </summary>
    Private Sub Report_IncomeMonSum()
        Dim Dv As New DataView
        Try

            Sql = Get_Report_Income_MonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type)
            Con.Remove_DataTable("Income_MonSum_Report", False)
            Con.Fill_DataSet(Sql, "Income_MonSum_Report", False)

            Dv = New DataView(Con_DataSet.Tables("Income_MonSum_Report"), "", "Vouch_Date", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill


            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Income Monthly Summary"
            MyRep.Report_Graph_Field = "Vouch_Date"
            ' The {0} and {1} placeholders match, by position, the two column names in
            ' Report_Drill_Down_Param, so a row whose month_Vouch_Date is 3 gives
            ' month(Vouch_Date) = 3.
            MyRep.Report_Drill_Down_Query = "month(Vouch_Date) = {0} and year(Vouch_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "month_Vouch_Date, year_Vouch_Date"
            ' Names the next level; the value matches the Report_IncomeDailySum routine in this
            ' class, which in turn names IncomeDetail, matching Report_IncomeDetail.
            MyRep.Report_Drill_Down_Report_Type = "IncomeDailySum"
            Set_Report_Income_MonSum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_IncomeMonSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Middle of the income chain: it passes Drill_Down_Report_Query to its builder and drills
    ''' further by a single Vouch_Date.
    ''' </summary>
    Private Sub Report_IncomeDailySum()
        Dim Dv As New DataView
        Try

            Sql = Get_Report_Income_DailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query)
            Con.Remove_DataTable("Income_DailySum_Report", False)
            Con.Fill_DataSet(Sql, "Income_DailySum_Report", False)

            Dv = New DataView(Con_DataSet.Tables("Income_DailySum_Report"), "", "Vouch_Date", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill


            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Income Daily Summary"
            MyRep.Report_Graph_Field = "Vouch_Date"
            ' The quotes around {0} make the date a string literal in the next query.
            MyRep.Report_Drill_Down_Query = "Vouch_Date = '{0}'"
            MyRep.Report_Drill_Down_Param = "Vouch_Date"
            MyRep.Report_Drill_Down_Report_Type = "IncomeDetail"
            Set_Report_Income_DailySum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_IncomeDailySum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Income totals per ledger. It fills the table name Income_DailySum_Report, the same one
    ''' Report_IncomeDailySum fills, so running either one replaces the table the other built.
    ''' </summary>
    Private Sub Report_IncomeLedSum()
        Dim Dv As New DataView
        Try

            Sql = Get_Report_Income_LedSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query)
            Con.Remove_DataTable("Income_DailySum_Report", False)
            Con.Fill_DataSet(Sql, "Income_DailySum_Report", False)

            Dv = New DataView(Con_DataSet.Tables("Income_DailySum_Report"), "", "Ledger_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill


            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Income Ledger Summary"
            MyRep.Report_Graph_Field = "Ledger_Name"

            Set_Report_Income_LedSum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_IncomeLedSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Income lines sorted by Vouch_No alone, whereas the expense detail sorts by date first.
    ''' </summary>
    Private Sub Report_IncomeDetail()
        Dim Dv As New DataView
        Try

            Sql = Get_Report_Income_Detail_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query)
            Con.Remove_DataTable("Income_Dtl_Report", False)
            Con.Fill_DataSet(Sql, "Income_Dtl_Report", False)
            Dv = New DataView(Con_DataSet.Tables("Income_Dtl_Report"), "", "Vouch_No", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Income Detail Report"
            Set_Report_Income_Detail_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_IncomeDetail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Top of the chit chain. Unlike Report_IncomeMonSum, it still passes Drill_Down_Report_Query
    ''' to its builder, and its rows, sorted by chit name then date, drill to ChitDailySum by month
    ''' and year.
    ''' </summary>
    Private Sub Report_ChitMonSum()
        Dim Dv As New DataView
        Try

            Sql = Get_Report_Chit_MonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query)
            Con.Remove_DataTable("Chit_MonSum_Report", False)
            Con.Fill_DataSet(Sql, "Chit_MonSum_Report", False)

            Dv = New DataView(Con_DataSet.Tables("Chit_MonSum_Report"), "", "Chit_Name, Chit_Date", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill


            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Chit Monthly Summary"
            MyRep.Report_Graph_Field = "Chit_Date"
            MyRep.Report_Drill_Down_Query = "month(Chit_Date) = {0} and year(Chit_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "month_Chit_Date, year_Chit_Date"
            MyRep.Report_Drill_Down_Report_Type = "ChitDailySum"
            Set_Report_Chit_MonSum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ChitMonSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Drills by a single Chit_Date to the ChitDetail level; rows sort by chit name, then date.
    ''' </summary>
    Private Sub Report_ChitDailySum()
        Dim Dv As New DataView
        Try

            Sql = Get_Report_Chit_DailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query)
            Con.Remove_DataTable("Chit_DailySum_Report", False)
            Con.Fill_DataSet(Sql, "Chit_DailySum_Report", False)

            Dv = New DataView(Con_DataSet.Tables("Chit_DailySum_Report"), "", "Chit_Name, Chit_Date", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Chit Daily Summary"
            MyRep.Report_Graph_Field = "Chit_Date"
            MyRep.Report_Drill_Down_Query = "Chit_Date = '{0}'"
            MyRep.Report_Drill_Down_Param = "Chit_Date"
            MyRep.Report_Drill_Down_Report_Type = "ChitDetail"
            Set_Report_Chit_DailySum_Columns(MyRep, "")



            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ChitDailySum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Chit totals per customer, graphed by Cust_Name. It fills the same Chit_DailySum_Report table
    ''' as Report_ChitDailySum, so running either one replaces the other's table.
    ''' </summary>
    Private Sub Report_ChitCustSum()
        Dim Dv As New DataView
        Try


            Sql = Get_Report_Chit_CustSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query)
            Con.Remove_DataTable("Chit_DailySum_Report", False)
            Con.Fill_DataSet(Sql, "Chit_DailySum_Report", False)

            Dv = New DataView(Con_DataSet.Tables("Chit_DailySum_Report"), "", "Chit_Name, Cust_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill


            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Chit Customer Summary"
            MyRep.Report_Graph_Field = "Cust_Name"

            Set_Report_Chit_CustSum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ChitCustSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Chit lines sorted by chit name, then chit number, with no drill-down settings.
    ''' </summary>
    Private Sub Report_ChitDetail()
        Dim Dv As New DataView
        Try


            Sql = Get_Report_Chit_Detail_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query)
            Con.Remove_DataTable("Chit_Dtl_Report", False)
            Con.Fill_DataSet(Sql, "Chit_Dtl_Report", False)
            Dv = New DataView(Con_DataSet.Tables("Chit_Dtl_Report"), "", "Chit_Name, Chit_No", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Chit Detail Report"
            Set_Report_Chit_Detail_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ChitDetail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds its SQL inline from the date pickers instead of calling a builder, and defines its
    ''' columns directly with MyRep.Add.
    ''' </summary>
    Private Sub Report_DayEndDetail()
        Dim Dv As New DataView
        Try


            ' Each row is placed by vouch_tran_type: 10 or 12 goes to Debit, 3, 4, 9, 11 or 19 to
            ' Credit, and 18 to Expense. The lists share no value, so a row fills at most one
            ' amount column.
            Sql = "Select Vouch_Date,B.Ledger_Name as Ledger_Name,Tran_ref_Desc,"
            Sql += " Case When vouch_tran_type in (10,12) then Vouch_Amt else '' end as Debit,"
            ' Credit multiplies by -1, so a stored Vouch_Amt of -250 shows as 250 and a stored 250
            ' shows as -250.
            Sql += " Case When vouch_tran_type in (3,4,19,9,11) then (Vouch_Amt*-1) else '' end as Credit,"
            Sql += " Case When vouch_tran_type in (18) then Vouch_Amt else '' end as Expense "
            Sql += " From Acc_Voucher with (nolock)"
            ' The ledger table is joined twice. Alias A matches the voucher's own ledger and
            ' carries the parent-code filter; alias B matches the opposite ledger and supplies the
            ' Ledger_Name shown.
            Sql += " Inner Join MAst_Acc_Ledger  A with (nolock) On  Vouch_Ledger_code=A.Ledger_code"
            Sql += " Inner join Mast_Acc_Ledger  B with (nolock) On Vouch_opp_Ledger_code=B.Ledger_Code"
            Sql += " Inner join Tran_Ref_Master with (nolock) On Vouch_Tran_Type=Tran_Ref_Tran_Id"
            ' This type list is exactly the union of the three CASE lists, so every row returned
            ' falls into one amount column.
            Sql += " Where A.ledger_parent_code=-19 and vouch_tran_type in (3,4,9,10,11,12,18,19)"

            ' When both pickers hold the same date, an equality test is used instead of a one-day
            ' range.
            If DtpFromDt.Value.Date <> DtpToDt.Value.Date Then
                ' Dates are written as eight-digit year-month-day text with the invariant culture,
                ' so the string does not depend on regional settings; both ends of BETWEEN are
                ' inclusive.
                Sql += " And Vouch_Date between '" & DtpFromDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "' and '" & DtpToDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"

            Else
                Sql += " And Vouch_Date = '" & DtpFromDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"

            End If
            Con.Remove_DataTable("Report_DayEndDetail", False)
            Con.Fill_DataSet(Sql, "Report_DayEndDetail", False)

            ' The sort is empty and the query has no ORDER BY, so rows keep the table's order.
            Dv = New DataView(Con_DataSet.Tables("Report_DayEndDetail"), "", "", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "DayEnd Detail Report"
            ' Each Add names a view column, its header and its width. The three amount columns
            ' pass "Sum" and "R" where the text columns pass an empty string and "L".
            MyRep.Add("Vouch_date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
            MyRep.Add("Ledger_Name", "Name", 250, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            MyRep.Add("Tran_ref_Desc", "Transaction", 150, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            MyRep.Add("Debit", "Debit Amt", 110, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
            MyRep.Add("Credit", "Credit Amt", 110, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
            MyRep.Add("Expense", "Expense Amt", 110, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_DayEndDetail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The only builder call that also receives the pickers' values, passed with their time parts
    ''' rather than .Date. Rows sort by Dist_Name, then Out_App_no.
    ''' </summary>
    Private Sub Report_PaymentApproval_detail()
        Dim Dv As New DataView
        Try

            Sql = Get_Report_Paym_approval_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, DtpFromDt.Value, DtpToDt.Value)
            Con.Remove_DataTable("Paym_Appv_Dtl", False)
            Con.Fill_DataSet(Sql, "Paym_Appv_Dtl", False)
            Dv = New DataView(Con_DataSet.Tables("Paym_Appv_Dtl"), "", "Dist_Name, Out_App_no", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report()

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Payment Approval Detail Report"
            Set_Report_Paym_Approval_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_PaymentApproval_detail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Dim Prop_Tran_Type As Report_Payment
    ''' <summary>
    ''' A plain stored value with no checks; reading it returns whatever was last assigned.
    ''' </summary>
    Public Property Report_Type As Report_Payment
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As Report_Payment)
            Prop_Tran_Type = value
        End Set
    End Property
#End Region
End Class
