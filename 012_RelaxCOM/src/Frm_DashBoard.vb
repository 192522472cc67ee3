' Shows a sales dashboard built entirely in code: a refresh button and three stacked panels, each
' holding a Bp_Report. The top two reports are bound to per-branch period columns, and the bottom
' one charts Amount by Month for a single branch. Show_Sales_Rep reads both result sets of
' Sp_Sal_Dashboard; on the first call it declares and executes the two upper reports, and on later
' calls it only rebinds and refills them. Entering a row in the top grid passes its Branch_Name to
' Show_Sales_Rep_Chart, which filters the shared Branch_Dv view and redraws the chart. A thread
' timer started in Load ticks every 60 seconds and marshals Refresh_Dashboard onto the UI thread,
' the same routine the button calls directly, and the timer is paused while a refresh runs.
Imports Relax_Com.Mod_Message
Imports Relax_Com.ModConnect
Imports System.Data.SqlClient

Public Class Frm_DashBoard
    ''' <summary>
    ''' The timer runs its callback on a thread-pool thread, so the callback may not touch controls
    ''' itself and must hand the work to the UI thread.
    ''' </summary>
    Dim ThreadTimerCallBack As System.Threading.TimerCallback
    Dim ThreadTimer As System.Threading.Timer
    ''' <summary>
    ''' Parameterless delegate used to Invoke Refresh_Dashboard from the timer thread.
    ''' </summary>
    Private Delegate Sub MyDelegate()

    Dim Pan_Fill As New Bp_Panel.Bp_Panel
    Dim Pan_Sales As New Bp_Panel.Bp_Panel
    Dim Pan_Sales_CellChart As New Bp_Panel.Bp_Panel
    Dim Pan_Sales_Chart As New Bp_Panel.Bp_Panel

    Dim Rep_Sales_Data As New ZendeNo.Bp_Report
    Dim Rep_Sales_CellChart As New ZendeNo.Bp_Report
    Dim Rep_Sales_Chart As New ZendeNo.Bp_Report
    ''' <summary>
    ''' Branch-and-month rows for the chart, sorted by Branch_Name then Month. Show_Sales_Rep
    ''' replaces this view on every call and Show_Sales_Rep_Chart narrows it with a RowFilter, so
    ''' the chart report must be rebound whenever the view is replaced.
    ''' </summary>
    Dim Branch_Dv As New DataView
    Dim BtnRefresh As New Button
    Dim TmpSqlTable As String

    Private Sub Frm_DashBoard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        SetColor()
        SetThemes(Me, True, True)
        DesignForm()

        Me.Icon = Nothing

        ' Due time and period are both 60000 ms, so the first automatic refresh comes one minute
        ' after Load and then once a minute; DesignForm has already created every control by then.
        ThreadTimerCallBack = New System.Threading.TimerCallback(AddressOf Refresh_Dashboard_Timer)
        ThreadTimer = New System.Threading.Timer(ThreadTimerCallBack, Nothing, 60000, 60000)

    End Sub

    ''' <summary>The refresh stops with the form: a tick after it closed could not Invoke on it.</summary>
    Private Sub Frm_DashBoard_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ThreadTimer.Dispose()
    End Sub

    Private Sub Frm_DashBoard_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The first fill runs once the form is visible; with False it declares the columns and
        ' executes both upper reports.
        Show_Sales_Rep(False)

        ' The chart starts on the first branch row; with no rows, no chart is built.
        If Rep_Sales_Data.Dgv_Body.RowCount > 0 Then Show_Sales_Rep_Chart(Rep_Sales_Data.Dgv_Body.Item("Branch_Name", 0).Value)

        ' The handler is attached only after the first fill, so rows entered while the grid is
        ' first populated do not each redraw the chart.
        AddHandler Rep_Sales_Data.Dgv_Body.RowEnter, AddressOf Obj_RowEnter

    End Sub

    Private Sub DesignForm()
        Try

            With Pan_Fill
                .Name = "Pan_Fill"
                .Parent = Me
                .AutoScroll = True
            End With

            ' The button sits inside Pan_Fill; Size_Panels takes its Left from the panel width and
            ' the panel tops from the button's Top and Height.
            With BtnRefresh
                .Name = "BtnRefresh"
                .Parent = Pan_Fill
                .Top = 2
                .Width = 100
                .BackColor = Color.White
                .Font = New Font("verdana", 8, FontStyle.Bold)
                .Text = "&1. Refresh"
                .TabStop = False

                ' A click runs the same Refresh_Dashboard as a timer tick, already on the UI
                ' thread.
                AddHandler .Click, AddressOf Obj_Click
            End With

            Pan_Sales.Name = "Pan_Sales"
            Pan_Sales.Parent = Pan_Fill
            Pan_Sales_CellChart.Name = "Pan_Sales_CellChart"
            Pan_Sales_CellChart.Parent = Pan_Fill
            Pan_Sales_Chart.Name = "Pan_Sales_Chart"
            Pan_Sales_Chart.Parent = Pan_Fill
            ' The panels must be parented first, since Size_Panels reads Parent.ClientSize.
            Size_Panels()

            With Rep_Sales_Data
                .Name = "Rep_Sales_Data"
                .Parent = Pan_Sales
                .Dock = DockStyle.Fill
            End With

            With Rep_Sales_CellChart
                .Name = "Rep_Sales_CellChart"
                .Parent = Pan_Sales_CellChart
                .Dock = DockStyle.Fill
            End With

            With Rep_Sales_Chart
                .Name = "Rep_Sales_Chart"
                .Parent = Pan_Sales_Chart
                .Dock = DockStyle.Fill
            End With


        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the panels to the form, when it is designed and on each resize: a maximized MDI child
    ''' gets its full size after Load where the parent is maximized later (Mono under a window
    ''' manager), and panels left at the first size hid the branch rows.
    ''' </summary>
    Private Sub Size_Panels()
        With Pan_Fill
            .Top = 0
            .Width = 0
            .Width = .Parent.ClientSize.Width
            .Height = .Parent.ClientSize.Height
        End With

        ' Right-aligns the button with a margin equal to its Top: with a client width of 1000 it
        ' lands at 1000 - 100 - 2 = 898.
        BtnRefresh.Left = Pan_Fill.ClientSize.Width - BtnRefresh.Width - BtnRefresh.Top

        With Pan_Sales
            ' The three panels stack without gaps below the button row: with Top 2 and a 23-pixel
            ' button, Pan_Sales starts at 2 * 2 + 23 = 27.
            .Top = BtnRefresh.Top * 2 + BtnRefresh.Height
            .Left = 2
            ' Each upper panel takes 35% of the client height. For a height of 800 that is 280, so
            ' Pan_Sales_CellChart starts at 307 and Pan_Sales_Chart at 587, taking the remaining
            ' 213.
            .Height = Pan_Fill.ClientSize.Height * 0.35
            .Width = Pan_Fill.ClientSize.Width - .Left
        End With

        With Pan_Sales_CellChart
            .Top = Pan_Sales.Top + Pan_Sales.Height
            .Left = Pan_Sales.Left
            .Height = Pan_Sales.Height
            .Width = Pan_Sales.Width
        End With

        With Pan_Sales_Chart
            .Top = Pan_Sales_CellChart.Top + Pan_Sales_CellChart.Height
            .Left = Pan_Sales_CellChart.Left
            .Width = Pan_Sales_CellChart.Width
            .Height = .Parent.ClientSize.Height - .Top
        End With
    End Sub

    ''' <summary>The panels follow the form once DesignForm has placed them.</summary>
    Private Sub Frm_DashBoard_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Pan_Fill.Parent Is Me Then Size_Panels()
    End Sub
    Private Sub Obj_RowEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Try
            With CType(sender, DataGridView)
                ' e.RowIndex is the row being entered, so the chart follows mouse or keyboard
                ' selection; a refresh that moves the current cell to another row also arrives
                ' here.
                Show_Sales_Rep_Chart(.Item("Branch_Name", e.RowIndex).Value)
            End With
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Obj_RowEnter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Refresh_Dashboard()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Obj_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Refresh_Dashboard_Timer()
        ' Invoke blocks this thread-pool thread until Refresh_Dashboard has finished on the UI
        ' thread.
        Me.Invoke(New MyDelegate(AddressOf Refresh_Dashboard))
    End Sub

    Private Sub Refresh_Dashboard()
        Try

            ' A due time of -1 stops the timer for the length of the refresh, so a slow query
            ' cannot stack further ticks behind this one. If any step below throws, the restart at
            ' the end is skipped and no timed refresh runs until a refresh completes, for example
            ' from the button.
            ThreadTimer.Change(-1, 0)

            With BtnRefresh
                .BackColor = Color.OrangeRed
                .Text = "Refreshing"
            End With

            ' Lets the button repaint in its busy state before the query blocks the UI thread.
            Application.DoEvents()

            Show_Sales_Rep(True)

            With BtnRefresh
                .BackColor = Color.White
                .Text = "&1. Refresh"
            End With

            Application.DoEvents()

            ' Restarts the one-minute cycle, counted from the end of this refresh.
            ThreadTimer.Change(60000, 60000)

        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Refresh_Dashboard", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Refresh False declares the columns of the two upper reports and executes them; True only
    ''' swaps in the new views and refills all three reports, keeping the current row index.
    ''' </summary>
    Private Sub Show_Sales_Rep(ByVal Refresh As Boolean)
        Dim Tmp_Dt As New DataTable
        Dim Tmp_Dt_Month As New DataTable
        Dim Tmp_Dr As SqlDataReader

        Dim Tmp_DV As New DataView
        Dim TmpRow As Integer
        Try
            Tmp_Dt.TableName = "Dash_Board_Month_Sales"
            Tmp_Dt_Month.TableName = "Dash_Board_Sales"

            ' Sp_Sal_Dashboard returns two result sets on one reader, and DataTable.Load moves the
            ' reader on to the next set. The order of the two Loads therefore decides the data:
            ' the first set, with the per-branch columns the upper reports bind to, goes into
            ' Tmp_Dt_Month, and the second, with Branch_Name, Month and Amount, goes into Tmp_Dt.
            Tmp_Dr = con.GetValue_Sp("Sp_Sal_Dashboard", "", "", "")

            Tmp_Dt_Month.Load(Tmp_Dr)

            Tmp_Dt.Load(Tmp_Dr)

            ' Empty filter strings keep all current rows; only the sort differs between the two
            ' views.
            Tmp_DV = New DataView(Tmp_Dt_Month, "", "Branch_Name", DataViewRowState.CurrentRows)
            Branch_Dv = New DataView(Tmp_Dt, "", "Branch_Name,Month", DataViewRowState.CurrentRows)

            If Refresh Then
                ' The position is kept as a row index, not a branch. Rows are sorted by
                ' Branch_Name, so the same branch is reselected only if the branch list is
                ' unchanged. A dashboard opened with no rows has no current row: the first is taken.
                If Rep_Sales_Data.Dgv_Body.CurrentRow IsNot Nothing Then TmpRow = Rep_Sales_Data.Dgv_Body.CurrentRow.Index

                Rep_Sales_Data.Report_View = Tmp_DV
                Rep_Sales_CellChart.Report_View = Tmp_DV
                ' The new Branch_Dv starts without a RowFilter. Because Show_Sales_Rep_Chart
                ' compares against that empty filter, the next branch it receives is always
                ' applied.
                Rep_Sales_Chart.Report_View = Branch_Dv

                Rep_Sales_Data.ReFill()
                Rep_Sales_CellChart.ReFill()
                Rep_Sales_Chart.ReFill()

                ' The saved index is applied only when the refilled grid has a current cell and
                ' still has more rows than that index; the current cell's column is kept.
                If Rep_Sales_Data.Dgv_Body.CurrentCell IsNot Nothing And TmpRow < Rep_Sales_Data.Dgv_Body.RowCount Then
                    Rep_Sales_Data.Dgv_Body.CurrentCell = Rep_Sales_Data.Dgv_Body(Rep_Sales_Data.Dgv_Body.CurrentCell.ColumnIndex, TmpRow)
                    Rep_Sales_Data.Dgv_Body.CurrentCell.Selected = True
                End If
                Rep_Sales_Data.Dgv_Body.Focus()

                Exit Sub
            End If
            ' First call only: the columns are declared once here, and later calls take the
            ' Refresh branch above instead of adding them again.
            With Rep_Sales_Data
                .Report_View = Tmp_DV
                .Report_Query = Sql
                .Report_Show_AlternateColor = False
                .Report_isExport = False
                .Report_isAutoFit = True
                .Report_Title = "Dashboard - Sales"

                ' Both upper reports declare the same columns in the same order over the same
                ' Tmp_DV; each of the four periods has TY, LY, List, Change and Share fields.
                .Add("Branch_Name", "Branch", 150, False, "", "", "L", True, False, "", 0, False, 0.2, False, "", False)

                .Add("Today_TY", "Today", 150, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.1, False, "", False)
                .Add("Today_LY", "Today Last_Year", 150, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.1, False, "", False)
                .Add("Today_List", "Today_ThisYear Today_LastYear", 150, True, "", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("Today_Change", "% Change", 70, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("Today_Share", "% Total", 70, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)

                .Add("WTD_TY", "WTD", 150, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.1, False, "", False)
                .Add("WTD_LY", "WTD Last_Year", 150, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.1, False, "", False)
                .Add("WTD_List", "WeekToDate_TY WeekToDate_LY", 150, True, "", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("WTD_Change", "% Change", 70, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("WTD_Share", "% Total", 70, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)

                .Add("MTD_TY", "MTD", 150, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.1, False, "", False)
                .Add("MTD_LY", "MTD Last_Year", 150, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.1, False, "", False)
                .Add("MTD_List", "MonthToDate_TY MonthToDate_LY", 150, True, "", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("MTD_Change", "% Change", 70, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("MTD_Share", "% Total", 70, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)

                .Add("YTD_TY", "YTD", 150, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.1, False, "", False)
                .Add("YTD_LY", "YTD Last_Year", 150, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.1, False, "", False)
                .Add("YTD_List", "YearToDate_TY YearToDate_LY", 150, True, "", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("YTD_Change", "% Change", 70, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("YTD_Share", "% Total", 70, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)

                .Execute()
                .BringToFront()
            End With

            With Rep_Sales_CellChart
                .Report_View = Tmp_DV
                .Report_Query = Sql
                .Report_Show_AlternateColor = False
                .Report_isExport = False
                .Report_isAutoFit = True
                .Report_Title = "Sales Contribution"

                .Add("Branch_Name", "Branch", 150, False, "", "", "L", True, False, "", 0, False, 0.2, False, "", False)

                .Add("Today_TY", "Today", 150, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("Today_LY", "Today Last_Year", 150, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                ' Here each *_List entry names its period's TY and LY columns as a comma list,
                ' with the flag just before that list set to True; in Rep_Sales_Data the same
                ' entries leave the list empty.
                .Add("Today_List", "Today_ThisYear Today_LastYear", 150, False, "", "", "R", False, False, "", 0, False, 0.1, True, "Today_TY,Today_LY", False)
                .Add("Today_Change", "% Change", 70, False, "#0.00", "", "C", False, False, "", 0, False, 0.05, False, "", False)
                .Add("Today_Share", "% Total", 70, False, "#0.00", "", "C", False, False, "", 0, False, 0.05, False, "", False)

                .Add("WTD_TY", "WTD", 150, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("WTD_LY", "WTD Last_Year", 150, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("WTD_List", "WeekToDate_TY WeekToDate_LY", 150, False, "", "", "R", False, False, "", 0, False, 0.1, True, "WTD_TY,WTD_LY", False)
                .Add("WTD_Change", "% Change", 70, False, "#0.00", "", "C", False, False, "", 0, False, 0.05, False, "", False)
                .Add("WTD_Share", "% Total", 70, False, "#0.00", "", "C", False, False, "", 0, False, 0.05, False, "", False)

                .Add("MTD_TY", "MTD", 150, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("MTD_LY", "MTD Last_Year", 150, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("MTD_List", "MonthToDate_TY MonthToDate_LY", 150, False, "", "", "R", False, False, "", 0, False, 0.1, True, "MTD_TY,MTD_LY", False)
                .Add("MTD_Change", "% Change", 70, False, "#0.00", "", "C", False, False, "", 0, False, 0.05, False, "", False)
                .Add("MTD_Share", "% Total", 70, False, "#0.00", "", "C", False, False, "", 0, False, 0.05, False, "", False)

                .Add("YTD_TY", "YTD", 150, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("YTD_LY", "YTD Last_Year", 150, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                .Add("YTD_List", "YearToDate_TY YearToDate_LY", 150, False, "", "", "R", False, False, "", 0, False, 0.1, True, "YTD_TY,YTD_LY", False)
                .Add("YTD_Change", "% Change", 70, False, "#0.00", "", "C", False, False, "", 0, False, 0.05, False, "", False)
                .Add("YTD_Share", "% Total", 70, False, "#0.00", "", "C", False, False, "", 0, False, 0.05, False, "", False)

                .Execute()
                .BringToFront()
            End With
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Show_Sales_Rep", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Filters Branch_Dv to one branch and redraws the bottom chart. A branch equal to the current
    ''' filter returns at once, so entering a row of the same branch does no work.
    ''' </summary>
    Private Sub Show_Sales_Rep_Chart(ByVal BranchName As String)
        Try
            ' Quotes in the name are doubled for the RowFilter expression, so A'B becomes
            ' Branch_Name = 'A''B'.
            If Branch_Dv.RowFilter = "Branch_Name = '" & Replace(BranchName, "'", "''") & "'" Then Exit Sub

            Branch_Dv.RowFilter = "Branch_Name = '" & Replace(BranchName, "'", "''") & "'"

            ' Once the report holds a query, it is only retitled and redrawn over the view it is
            ' bound to, which Show_Sales_Rep rebinds after each refresh.
            If Not Rep_Sales_Chart.Report_Query = "" Then
                Rep_Sales_Chart.Report_Title = BranchName & " - Last 12 months sales"

                Rep_Sales_Chart.Show_Chart()

            Else
                ' Otherwise the report control is disposed and replaced. The field then points at
                ' the new control, which is the one Show_Sales_Rep's refresh path rebinds and
                ' refills.
                Rep_Sales_Chart.Dispose()
                Rep_Sales_Chart = New ZendeNo.Bp_Report
                Rep_Sales_Chart.Parent = Pan_Sales_Chart
                Rep_Sales_Chart.Dock = DockStyle.Fill

                With Rep_Sales_Chart
                    .Report_View = Branch_Dv
                    .Report_Query = Sql
                    .Report_Show_AlternateColor = False
                    ' Month supplies the chart's category axis, and Amount is the only column
                    ' whose ninth argument is True.
                    .Report_Graph_Field = "Month"
                    .Report_Graph_3D = False
                    .Report_Graph_ShowLabel = True
                    .Report_GraphViewer = True
                    .Report_isExport = False
                    .Report_Title = BranchName & " - Last 12 months sales"

                    .Add("Branch_Name", "Branch", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
                    .Add("Month", "Month", 150, False, "MMM", "", "R", False, False, "", 0, False, 0, False, "", False)
                    .Add("Amount", "Amount", 150, False, "#0.00", "", "R", False, True, "", 0, False, 0, False, "", False)

                    .Execute()
                    .BringToFront()
                End With
            End If
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Show_Sales_Rep", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
