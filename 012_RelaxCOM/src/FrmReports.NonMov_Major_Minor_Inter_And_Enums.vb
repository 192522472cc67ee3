' Builds three non-moving stock summaries, grouped by major, minor or inter category, from rows of
' the table named by TmpSqlTable whose trn_qty_out is zero. Each method takes the same path. It
' reads the branch filter and assembles a grouped query into the shared Sql field. It loads the
' result into Con_DataSet through con under its own table name, wraps it in a DataView sorted by
' name, and hands that to a new ZendeNo.Bp_Report docked in Pan_Rep. With a branch filter the
' report shows total quantity and amount; without one it shows total quantity plus one quantity
' column per row of Branch_Dv, and each category row can drill down into the NonMovProdSum report
' through Drill_Down_Report.
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values are set explicitly from 1, so only the integers 1 through 6 map to a name here and 0
    ''' has none.
    ''' </summary>
    Private Enum Rep_Stock_Value_By
        Cost_without_Tax = 1
        Cost_with_Tax = 2
        LatestCost_without_Tax = 3
        LatestCost_with_Tax = 4
        LatestMRP = 5
        LatestSelling = 6
    End Enum

    ''' <summary>
    ''' No explicit values, so Today_Date is 0 and Custom is 4 by default numbering.
    ''' </summary>
    Private Enum Report_Period
        Today_Date
        Yesterday_Date
        This_Month
        This_Year
        Custom
    End Enum

    ''' <summary>
    ''' Default numbering gives Bill_Wise 0, Item_Wise 1 and Stock_Wise 2; being Public, it can
    ''' appear in members visible outside the form.
    ''' </summary>
    Public Enum Reports_Type
        Bill_Wise
        Item_Wise
        Stock_Wise
    End Enum

    Private Sub Report_NonMovMajorSum()

        Dim Filter_Str As String
        Dim Rep_Dv As New DataView
        Dim Default_Filter As String
        Default_Filter = ""
        Try

            Default_Filter = Get_Default_Filter()
            ' An empty branch filter selects the all-branches layout with per-branch columns; a
            ' non-empty one is ANDed into the WHERE clause and selects the quantity-and-amount
            ' layout.
            Filter_Str = Get_Branch_Filter()
            Sql = "Select "
            Sql += " Maj_Code"
            Sql += ", Maj_Id"
            Sql += ", Maj_Name"

            If Filter_Str <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For i As Integer = 0 To Branch_Dv.Count - 1
                    ' Adds one conditional sum per branch. For a branch with Branch_Code 3 and
                    ' Branch_Id "Main Store" this adds sum(case when Outlet_Code = 3 then clo_qty
                    ' else 0 end) with an alias built from Main_Store. Val turns a blank or
                    ' non-numeric code into 0, so such a branch sums the rows whose Outlet_Code is
                    ' 0.
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv.Item(i)("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv.Item(i)("Branch_Id") & "").ToString.Replace(" ", "_")) & ""
                Next
            End If
            Sql += " from " & TmpSqlTable & ""
            ' Only rows with no outward quantity count as non-moving; the branch filter, when
            ' present, narrows this further.
            Sql += " where trn_qty_out = 0"

            If Filter_Str <> String.Empty Then
                Sql += " and " & Filter_Str & ""
            End If
            ' The group keys match the three non-aggregated columns of the select list, which the
            ' database requires for the query to run.
            Sql += " Group by"
            Sql += " Maj_Code"
            Sql += ", Maj_Id"
            Sql += ", Maj_Name"
            ' The result table is dropped by name and filled again under the same name, which the
            ' DataView below looks up in Con_DataSet.
            con.Remove_DataTable("NonMovStk_MajorSum_Report", False)
            con.Fill_DataSet(Sql, "NonMovStk_MajorSum_Report", False)

            ' No row filter is applied; rows are ordered by Maj_Name for display.
            Rep_Dv = New DataView(Con_DataSet.Tables("NonMovStk_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
            ' The previous report control is disposed only when no drill-down query is pending;
            ' during a drill-down it is left in place and the new control is brought in front of
            ' it.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = Rep_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Major Category Non Moving Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' {0} is the slot for the value of the column named in Report_Drill_Down_Param, so a
            ' row with Maj_Code 15 gives the condition Maj_Code = '15' for the NonMovProdSum
            ' report.
            MyRep.Report_Drill_Down_Query = "Maj_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Maj_Code"
            MyRep.Report_Drill_Down_Report_Type = "NonMovProdSum"
            MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Maj_Id", "Major Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)


            If Filter_Str <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

                MyRep.Add("clo_amt", "Amount", 200, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                For i As Integer = 0 To Branch_Dv.Count - 1
                    ' The column name is built exactly like the SQL alias in the query loop above,
                    ' with spaces replaced by underscores, while the header keeps the raw
                    ' Branch_Id; both name expressions must stay identical for each column to
                    ' match its data.
                    MyRep.Add((Branch_Dv.Item(i)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv.Item(i)("Branch_Id") & "", 100, False, "", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
                Next
            End If

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to the control just created, so a drill-down on any category
            ' row reaches Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any failure while building the query, loading data or setting up the report is shown
            ' with the form and method name, and the method then ends without rethrowing.
            ShowErrorMsg(Me.Name, "Report_NonMovMajorSum", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same steps as Report_NonMovMajorSum, but groups by Min_Code, Min_Id and Min_Name
    ''' and stores its rows in NonMovStk_MinorSum_Report.
    ''' </summary>
    Private Sub Report_NonMovMinorSum()

        Dim Filter_Str As String
        Dim Rep_Dv As New DataView
        Dim Default_Filter As String
        Default_Filter = ""
        Try

            Default_Filter = Get_Default_Filter()
            Filter_Str = Get_Branch_Filter()
            Sql = "Select "
            Sql += " Min_Code"
            Sql += ", Min_Id"
            Sql += ", Min_Name"

            If Filter_Str <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For i As Integer = 0 To Branch_Dv.Count - 1
                    ' Per-branch quantity columns whose aliases are built the same way as the
                    ' report column names added further down.
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv.Item(i)("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv.Item(i)("Branch_Id") & "").ToString.Replace(" ", "_")) & ""
                Next
            End If
            Sql += " from " & TmpSqlTable & ""
            Sql += " where trn_qty_out = 0"

            If Filter_Str <> String.Empty Then
                Sql += " and " & Filter_Str & ""
            End If
            Sql += " Group by"
            Sql += " Min_Code"
            Sql += ", Min_Id"
            Sql += ", Min_Name"
            con.Remove_DataTable("NonMovStk_MinorSum_Report", False)
            con.Fill_DataSet(Sql, "NonMovStk_MinorSum_Report", False)

            Rep_Dv = New DataView(Con_DataSet.Tables("NonMovStk_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)
            ' Same dispose rule as the major summary: kept during a drill-down, disposed
            ' otherwise.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = Rep_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Minor Category Non Moving Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' A selected minor row drills into NonMovProdSum filtered by that row's Min_Code
            ' value.
            MyRep.Report_Drill_Down_Query = "Min_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Min_Code"
            MyRep.Report_Drill_Down_Report_Type = "NonMovProdSum"
            MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Min_Id", "Minor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

            If Filter_Str <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

                MyRep.Add("clo_amt", "Amount", 200, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                For i As Integer = 0 To Branch_Dv.Count - 1
                    ' Must stay in step with the alias built in this report's query loop.
                    MyRep.Add((Branch_Dv.Item(i)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv.Item(i)("Branch_Id") & "", 100, False, "", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
                Next
            End If


            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_NonMovMinorSum", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the major and minor summaries for the inter category, grouping by Int_Code, Int_Id
    ''' and Int_Name into NonMovStk_InterSum_Report.
    ''' </summary>
    Private Sub Report_NonMovInterSum()

        Dim Filter_Str As String
        Dim Rep_Dv As New DataView
        Dim Default_Filter As String
        Default_Filter = ""
        Try

            Default_Filter = Get_Default_Filter()
            Filter_Str = Get_Branch_Filter()
            Sql = "Select "
            Sql += " Int_Code"
            Sql += ", Int_Id"
            Sql += ", Int_Name"

            If Filter_Str <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For i As Integer = 0 To Branch_Dv.Count - 1
                    ' Same per-branch conditional sum as the other summaries; a branch whose code
                    ' Val reads as 0 collects rows with Outlet_Code 0.
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv.Item(i)("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv.Item(i)("Branch_Id") & "").ToString.Replace(" ", "_")) & ""
                Next
            End If
            Sql += " from " & TmpSqlTable & ""
            ' Same non-moving rule: only rows with zero outward quantity are summed.
            Sql += " where trn_qty_out = 0"

            If Filter_Str <> String.Empty Then
                Sql += " and " & Filter_Str & ""
            End If
            Sql += " Group by"
            Sql += " Int_Code"
            Sql += ", Int_Id"
            Sql += ", Int_Name"

            con.Remove_DataTable("NonMovStk_InterSum_Report", False)
            con.Fill_DataSet(Sql, "NonMovStk_InterSum_Report", False)

            Rep_Dv = New DataView(Con_DataSet.Tables("NonMovStk_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)
            ' The earlier report stays under the new one while a drill-down query is set;
            ' otherwise it is disposed before the new control replaces it.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = Rep_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Inter Category Non Moving Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The placeholder takes the Int_Code of the chosen row, so the product summary shows
            ' only that inter category.
            MyRep.Report_Drill_Down_Query = "Int_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Int_Code"
            MyRep.Report_Drill_Down_Report_Type = "NonMovProdSum"
            MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Int_Id", "Inter Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Int_Name", "Inter Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

            If Filter_Str <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

                MyRep.Add("clo_amt", "Amount", 200, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                For i As Integer = 0 To Branch_Dv.Count - 1
                    ' Header text is the raw Branch_Id, and the column name is the underscored
                    ' form used as the SQL alias.
                    MyRep.Add((Branch_Dv.Item(i)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv.Item(i)("Branch_Id") & "", 100, False, "", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
                Next
            End If

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to each newly created control, after the report has been
            ' executed and brought to the front.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_NonMovInterSum", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

End Class
