' Builds three stock summary reports on FrmReports that total closing stock per item under its
' brand, major category or minor category, all read from the table named by TmpSqlTable. Each
' method follows the same path: it reads the branch filter, composes a grouped SQL query into the
' shared Sql field, refills a named table in Con_DataSet through con, wraps it in a sorted
' DataView and hands that to a new Bp_Report docked in Pan_Rep. With a branch filter set, the
' query and report carry one quantity total and one amount total. Without one, they carry the
' overall quantity plus one pivoted quantity column per row of Branch_Dv. MyRep and
' Drill_Down_Report_Query are form-level state shared by all three methods and by the drill-down
' handler each report is wired to.
Imports Bp_Panel.Bp_Panel
Imports CButtonLib.CButton
Imports ZendeNo
Imports ZendeNo.Bp_ReportViewer
Imports ZendeNo.Bp_Report
Imports ZendeNo.Bp_Printing
Imports ZendeNo.Bp_VariableColRpt

Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "report Form Variables"


#End Region
#Region "Stk_Reports - Stock Reports"

    ''' <summary>
    ''' Shows closing quantity per item grouped under brand; with a branch filter it also shows
    ''' closing amount, otherwise it spreads quantity across one column per branch in Branch_Dv. Any
    ''' exception is caught and shown through ShowErrorMsg, so the method itself never throws.
    ''' </summary>
    Private Sub Report_StkBrandGrpSum()
        Dim Dv As New DataView
        Dim Tmp_Sql As String
        Dim Tmp_Delimeter As String

        Tmp_Delimeter = ""
        Tmp_Sql = ""
        Try

            'Get Default Filters
            Tmp_Sql = Get_Default_Filter()

            Dim Tmp_Branch_Filter As String

            ' This one value drives both the SELECT list below and the report columns further
            ' down, which keeps the query and the layout in step: empty selects the per-branch
            ' pivot, non-empty becomes the WHERE clause and selects the quantity-and-amount
            ' layout.
            Tmp_Branch_Filter = Get_Branch_Filter()


            Sql = "Select "
            Sql += " Brand_Code"
            Sql += ", Brand_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"

            If Tmp_Branch_Filter <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For I As Integer = 0 To Branch_Dv.Count - 1
                    ' Builds one conditional sum per branch row. Example: Branch_Code "7" and
                    ' Branch_Id "Main Store" add ", sum(case when Outlet_Code = 7 then clo_qty
                    ' else 0 end) as " followed by Main_Store passed through Quote_Column_Alias.
                    ' Val turns an empty or non-numeric code into 0, so such a row only sums
                    ' outlet 0.
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv.Item(I)("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv.Item(I)("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next


            End If


            Sql += " from " & TmpSqlTable
            ' Without a branch filter no WHERE clause is written, so rows of every outlet are
            ' summed together into clo_qty.
            Tmp_Delimeter = " where "

            If Tmp_Branch_Filter <> String.Empty Then
                Sql += Tmp_Delimeter & Tmp_Branch_Filter
                Tmp_Delimeter = " and "
            End If


            ' Code and name are both grouped so both can be selected; a brand code that appears
            ' with two different names yields a separate row for each name.
            Sql += " Group by"
            Sql += " Brand_Code"
            Sql += ", Brand_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            ' Removes any table of the same name first, so each run fills the report table afresh
            ' from the new query.
            con.Remove_DataTable("CurStk_BrandGrpSum_Report", False)
            con.Fill_DataSet(Sql, "CurStk_BrandGrpSum_Report", False)


            ' No row filter is applied; rows are ordered by brand name then item name, and both
            ' sort keys must be columns in the SELECT list or the DataView constructor throws.
            Dv = New DataView(Con_DataSet.Tables("CurStk_BrandGrpSum_Report"), "", "Brand_Name, Item_Name", DataViewRowState.CurrentRows)


            ' The previous report control is disposed only when no drill-down query is pending;
            ' during a drill-down it is not disposed here, and MyRep is simply pointed at the new
            ' control.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            ' A new control is created on every run; BringToFront below lifts it above any earlier
            ' report still parented to Pan_Rep.
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Brand wise Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_DocumentViewer = True

            ' Both branches add the same columns in the same order; they differ only in the fourth
            ' argument for Item_Id and clo_amt and in the format strings for the filtered clo_qty
            ' and the per-branch columns.
            If Installed_Business_Type = Relax_Business_Type.WineShop Then
                MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Brand_Name", "Brand Name", 400, False, "", "", "L", True, False, "", 0, True, 0.0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)

                If Tmp_Branch_Filter <> "" Then
                    MyRep.Add("clo_qty", "Qty", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("clo_amt", "Amount", 200, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                Else
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    For I As Integer = 0 To Branch_Dv.Count - 1
                        ' The column name is rebuilt exactly as the SQL alias was, so Branch_Id
                        ' "Main Store" binds to column Main_Store while the header shows "Main
                        ' Store". One column is added per Branch_Dv row, matching the SELECT loop
                        ' as long as Branch_Dv does not change in between.
                        MyRep.Add((Branch_Dv.Item(I)("Branch_Id") & "").ToString.Replace(" ", "_"), CStr(Branch_Dv.Item(I)("Branch_Id") & ""), 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0.0, False, "", False)
                    Next
                End If
            Else
                MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Brand_Name", "Brand Name", 400, False, "", "", "L", True, False, "", 0, True, 0.0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)

                If Tmp_Branch_Filter <> "" Then
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("clo_amt", "Amount", 200, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                Else
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    For I As Integer = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv.Item(I)("Branch_Id") & "").ToString.Replace(" ", "_"), CStr(Branch_Dv.Item(I)("Branch_Id") & ""), 100, False, "", "Sum", "R", False, True, "", 0, False, 0.0, False, "", False)
                    Next
                End If

            End If
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached only after Execute returns, so an exception earlier in the
            ' method leaves the new control without drill-down handling.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch Ex As Exception
            ' Errors from the query, the fill or the report setup all end here; the label passed
            ' tells ShowErrorMsg which report failed.
            Call ShowErrorMsg(Me.Name, "CurStk_StkBrandGrpSum_Report", Ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub


    ''' <summary>
    ''' Same flow as the brand summary, grouping each item under Maj_Code and Maj_Name instead of
    ''' brand.
    ''' </summary>
    Private Sub Report_StkMajorGrpSum()
        Dim Dv As New DataView
        Dim Tmp_Sql As String
        Dim Tmp_Delimeter As String

        Tmp_Delimeter = ""
        Tmp_Sql = ""
        Try
            'Get Default Filters
            Tmp_Sql = Get_Default_Filter()

            Dim Tmp_Branch_Filter As String

            ' As in the brand summary, an empty filter selects the per-branch pivot and a
            ' non-empty one becomes the WHERE clause plus a clo_amt total.
            Tmp_Branch_Filter = Get_Branch_Filter()


            Sql = "Select "
            Sql += " Maj_Code"
            Sql += ", Maj_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"

            If Tmp_Branch_Filter <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For I As Integer = 0 To Branch_Dv.Count - 1
                    ' Each branch row contributes a sum of clo_qty limited to its Val-converted
                    ' Branch_Code, aliased by Branch_Id with spaces turned into underscores; that
                    ' alias must match the column name added to the report below.
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv.Item(I)("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv.Item(I)("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If


            Sql += " from " & TmpSqlTable
            Tmp_Delimeter = " where "

            ' Skipped when the filter is empty, leaving the query unrestricted across outlets.
            If Tmp_Branch_Filter <> String.Empty Then
                Sql += Tmp_Delimeter & Tmp_Branch_Filter
                Tmp_Delimeter = " and "
            End If


            Sql += " Group by"
            Sql += " Maj_Code"
            Sql += ", Maj_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            ' The table name here must match the one looked up in Con_DataSet two lines below, or
            ' Tables returns nothing and the DataView constructor fails.
            con.Remove_DataTable("CurStk_MajorGrpSum_Report", False)
            con.Fill_DataSet(Sql, "CurStk_MajorGrpSum_Report", False)


            Dv = New DataView(Con_DataSet.Tables("CurStk_MajorGrpSum_Report"), "", "Maj_Name, Item_Name", DataViewRowState.CurrentRows)

            ' Disposal is again skipped while a drill-down query is pending.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Major Category wise Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_DocumentViewer = True


            ' Column names passed to Add are the SELECT aliases; renaming one side without the
            ' other leaves the report column unbound.
            If Installed_Business_Type = Relax_Business_Type.WineShop Then
                MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, False, "", 0, True, 0.0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)


                If Tmp_Branch_Filter <> "" Then
                    MyRep.Add("clo_qty", "Qty", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("clo_amt", "Amount", 200, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                Else
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    For I As Integer = 0 To Branch_Dv.Count - 1
                        ' Header keeps the raw Branch_Id text while the column name uses the
                        ' underscored alias from the query.
                        MyRep.Add((Branch_Dv.Item(I)("Branch_Id") & "").ToString.Replace(" ", "_"), CStr(Branch_Dv.Item(I)("Branch_Id") & ""), 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0.0, False, "", False)
                    Next
                End If
            Else
                MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, False, "", 0, True, 0.0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)


                If Tmp_Branch_Filter <> "" Then
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("clo_amt", "Amount", 200, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                Else
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    For I As Integer = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv.Item(I)("Branch_Id") & "").ToString.Replace(" ", "_"), CStr(Branch_Dv.Item(I)("Branch_Id") & ""), 100, False, "", "Sum", "R", False, True, "", 0, False, 0.0, False, "", False)
                    Next
                End If

            End If
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            ' Drill-downs from this report go to the same Drill_Down_Report handler as the other
            ' two summaries.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch Ex As Exception
            ' Exceptions are reported under this method's name and not rethrown.
            Call ShowErrorMsg(Me.Name, "Report_StkMajorGrpSum", Ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the other two summaries, grouping each item under Min_Code and Min_Name and
    ''' sorting by minor name then item name.
    ''' </summary>
    Private Sub Report_StkMinorGrpSum()
        Dim Dv As New DataView
        Dim Tmp_Sql As String
        Dim Tmp_Delimeter As String

        Tmp_Delimeter = ""
        Tmp_Sql = ""
        Try

            'Get Default Filters
            Tmp_Sql = Get_Default_Filter()

            Dim Tmp_Branch_Filter As String

            ' Empty means no WHERE clause and one pivoted quantity column per Branch_Dv row;
            ' non-empty means a filtered query with clo_qty and clo_amt only.
            Tmp_Branch_Filter = Get_Branch_Filter()

            Sql = "Select "
            Sql += " Min_Code"
            Sql += ", Min_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"

            If Tmp_Branch_Filter <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For I As Integer = 0 To Branch_Dv.Count - 1
                    ' Example: Branch_Id "North Outlet" becomes the alias North_Outlet; an empty
                    ' Branch_Id gives an empty alias before quoting.
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv.Item(I)("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv.Item(I)("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next


            End If


            Sql += " from " & TmpSqlTable
            Tmp_Delimeter = " where "

            If Tmp_Branch_Filter <> String.Empty Then
                Sql += Tmp_Delimeter & Tmp_Branch_Filter
                Tmp_Delimeter = " and "
            End If


            Sql += " Group by"
            Sql += " Min_Code"
            Sql += ", Min_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            ' Clearing and refilling under a fixed name means only the latest run's rows are held
            ' for this report.
            con.Remove_DataTable("CurStk_MinorGrpSum_Report", False)
            con.Fill_DataSet(Sql, "CurStk_MinorGrpSum_Report", False)


            Dv = New DataView(Con_DataSet.Tables("CurStk_MinorGrpSum_Report"), "", "Min_Name, Item_Name", DataViewRowState.CurrentRows)


            ' With a drill-down query pending, the earlier control is not disposed before being
            ' replaced.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Minor Category wise Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_DocumentViewer = True

            ' As in the other methods, WineShop installs differ only in some arguments of Add, not
            ' in the set or order of columns.
            If Installed_Business_Type = Relax_Business_Type.WineShop Then
                MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, False, "", 0, True, 0.0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)

                If Tmp_Branch_Filter <> "" Then
                    MyRep.Add("clo_qty", "Qty", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("clo_amt", "Amount", 200, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                Else
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    For I As Integer = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv.Item(I)("Branch_Id") & "").ToString.Replace(" ", "_"), CStr(Branch_Dv.Item(I)("Branch_Id") & ""), 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0.0, False, "", False)
                    Next
                End If
            Else
                MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, False, "", 0, True, 0.0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)

                If Tmp_Branch_Filter <> "" Then
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("clo_amt", "Amount", 200, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                Else
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    For I As Integer = 0 To Branch_Dv.Count - 1
                        ' Count and names of these columns follow Branch_Dv exactly as the query
                        ' loop did, so each binds to its pivoted sum.
                        MyRep.Add((Branch_Dv.Item(I)("Branch_Id") & "").ToString.Replace(" ", "_"), CStr(Branch_Dv.Item(I)("Branch_Id") & ""), 100, False, "", "Sum", "R", False, True, "", 0, False, 0.0, False, "", False)
                    Next
                End If


            End If
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is added to the control created in this call, after Execute has run.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch Ex As Exception
            Call ShowErrorMsg(Me.Name, "Report_StkMinorGrpSum", Ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region


End Class
