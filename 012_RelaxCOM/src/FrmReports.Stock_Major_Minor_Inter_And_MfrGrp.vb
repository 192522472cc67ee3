' Builds stock summary reports from the working table TmpSqlTable. Each one totals closing
' quantity and amount, grouped by major, minor or inter category, or by manufacturer and item.
' Every routine follows the same path: read the branch filter, compose a grouped SQL select,
' reload a named table in Con_DataSet through con, wrap it in a sorted DataView, and hand that
' view to a new Bp_Report docked in Pan_Rep. When the branch filter is empty, the query pivots
' closing quantity into one column per row of Branch_Dv, and the report adds a column named after
' each alias. The routines share the form-level Sql, MyRep and Branch_Dv, and each replaces MyRep
' and wires its Drill_Down event to Drill_Down_Report.
Imports System.Data.OleDb
Imports System.Math
Imports ZendeNo
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Stock Sum W.r.to Column (Major,Minor,Inter)"
    ''' <summary>
    ''' Totals closing stock per major category. Code, id and name form both the select list and the
    ''' group-by, so every output row is one major category.
    ''' </summary>
    Private Sub Report_StkMajorSum()
        Dim Tmp_Dv As New DataView
        Dim CurConn As String = ""
        Dim Def_Filter, Branch_Filter As String
        Def_Filter = ""
        Try
            Def_Filter = Get_Default_Filter()
            ' A non-empty Branch_Filter limits the rows and returns one quantity total and one
            ' amount total. An empty one reads all rows and splits quantity into one column per
            ' branch, with no amount column.
            Branch_Filter = Get_Branch_Filter()
            Sql = "Select "
            Sql += " Maj_Code"
            Sql += ", Maj_Id"
            Sql += ", Maj_Name"
            If Branch_Filter <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For cnt = 0 To Branch_Dv.Count - 1
                    ' Each branch becomes a conditional sum: rows whose Outlet_Code equals the
                    ' branch's numeric code add their clo_qty, and the rest add 0. Val turns the
                    ' code text into a number, and text with no leading digits gives 0. The alias
                    ' is Branch_Id with spaces turned to underscores, so a branch North Store with
                    ' code 12 yields sum(case when Outlet_Code = 12 then clo_qty else 0 end)
                    ' aliased North_Store through Quote_Column_Alias.
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv(cnt)("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv(cnt)("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If
            ' TmpSqlTable must already hold rows with the category columns, Outlet_Code, clo_qty
            ' and clo_amt before this runs; this routine only reads it.
            Sql += " from " & TmpSqlTable
            CurConn = " where "
            ' The branch filter is the only where condition. With no filter, the sums cover every
            ' row of the table.
            If Branch_Filter <> String.Empty Then
                Sql += CurConn & Branch_Filter
                CurConn = " and "
            End If
            ' The group-by lists exactly the non-aggregated select columns, as SQL requires, so a
            ' column added to the select must be added here too.
            Sql += " Group by"
            Sql += " Maj_Code"
            Sql += ", Maj_Id"
            Sql += ", Maj_Name"
            ' The result table name is reused on every run, so the previous table is dropped from
            ' Con_DataSet before the fill under the same name.
            con.Remove_DataTable("CurStk_MajorSum_Report", False)
            con.Fill_DataSet(Sql, "CurStk_MajorSum_Report", False)
            ' An empty row filter keeps every row, and sorting on Maj_Name lists categories
            ' alphabetically whatever order the query returned them in.
            Tmp_Dv = New DataView(Con_DataSet.Tables("CurStk_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)

            ' The old report control is disposed only when Drill_Down_Report_Query is empty.
            ' Otherwise it stays in Pan_Rep beneath the new one, which is brought to the front
            ' below.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = Tmp_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Major Category Stock Summary"
            MyRep.Report_Period = Mod_Report.Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' {0} is a format placeholder, so a code of 7 gives Maj_Code = '7'.
            ' Report_Drill_Down_Param names the column that supplies that value, and StkProdSum
            ' names the follow-up report type.
            MyRep.Report_Drill_Down_Query = "Maj_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Maj_Code"
            MyRep.Report_Drill_Down_Report_Type = "StkProdSum"
            ' The first argument of each Add is the column name in Tmp_Dv, so it must match a
            ' select column or alias from the query above. The code column is added with width 0.
            MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Maj_Id", "Major Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

            ' Column setup mirrors the select branches. clo_amt exists only when a branch filter
            ' was applied, so the unfiltered layout must not add it.
            If Branch_Filter <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("clo_amt", "Amount", 200, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                For cnt = 0 To Branch_Dv.Count - 1
                    ' The column name is the same underscored Branch_Id used for the SQL alias,
                    ' and the header shows Branch_Id unchanged. A branch North Store therefore
                    ' appears under the header North Store, reading column North_Store.
                    MyRep.Add((Branch_Dv(cnt)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(cnt)("Branch_Id") & "", 100, False, "", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
                Next
            End If

            ' Execute runs only after every column is added. The control is then raised over the
            ' other children of Pan_Rep and given focus.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to the new instance each time the report is built, so
            ' drill-downs from it reach Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' A failure while building the SQL, filling the table or showing the report lands
            ' here. It is shown as a critical message tagged with the report's table name.
            Call ShowErrorMsg(Me.Name, "CurStk_MajorSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the major summary, but grouped and sorted on Min_Code, Min_Id and Min_Name.
    ''' It uses its own result table, so it does not overwrite the major result.
    ''' </summary>
    Private Sub Report_StkMinorSum()
        Dim Tmp_Dv As New DataView
        Dim CurConn As String = ""
        Dim Def_Filter, Branch_Filter As String
        Def_Filter = ""
        Try
            Def_Filter = Get_Default_Filter()
            Branch_Filter = Get_Branch_Filter()
            Sql = "Select "
            Sql += " Min_Code"
            Sql += ", Min_Id"
            Sql += ", Min_Name"
            If Branch_Filter <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For cnt = 0 To Branch_Dv.Count - 1
                    ' The same per-branch conditional sum as the major report. These aliases must
                    ' match the branch columns added further down.
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv(cnt)("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv(cnt)("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If
            Sql += " from " & TmpSqlTable
            CurConn = " where "
            If Branch_Filter <> String.Empty Then
                Sql += CurConn & Branch_Filter
                CurConn = " and "
            End If
            Sql += " Group by"
            Sql += " Min_Code"
            Sql += ", Min_Id"
            Sql += ", Min_Name"
            con.Remove_DataTable("CurStk_MinorSum_Report", False)
            con.Fill_DataSet(Sql, "CurStk_MinorSum_Report", False)
            ' Minor categories are listed alphabetically by Min_Name.
            Tmp_Dv = New DataView(Con_DataSet.Tables("CurStk_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = Tmp_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Minor Category Stock Summary"
            MyRep.Report_Period = Mod_Report.Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The drill-down filters on the minor code and also opens StkProdSum, so major and
            ' minor rows lead to the same product summary.
            MyRep.Report_Drill_Down_Query = "Min_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Min_Code"
            MyRep.Report_Drill_Down_Report_Type = "StkProdSum"
            MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Min_Id", "Minor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

            If Branch_Filter <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("clo_amt", "Amount", 200, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                For cnt = 0 To Branch_Dv.Count - 1
                    MyRep.Add((Branch_Dv(cnt)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(cnt)("Branch_Id") & "", 100, False, "", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
                Next
            End If
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "CurStk_MinorSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Inter category version of the same report. Grouping, sorting and drill-down use Int_Code,
    ''' Int_Id and Int_Name, and results go to CurStk_InterSum_Report.
    ''' </summary>
    Private Sub Report_StkInterSum()
        Dim Tmp_Dv As New DataView
        Dim CurConn As String = ""
        Dim Def_Filter, Branch_Filter As String
        Def_Filter = ""
        Try
            Def_Filter = Get_Default_Filter()
            Branch_Filter = Get_Branch_Filter()
            Sql = "Select "
            Sql += " Int_Code"
            Sql += ", Int_Id"
            Sql += ", Int_Name"
            If Branch_Filter <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For cnt = 0 To Branch_Dv.Count - 1
                    ' The pivot columns here follow the same alias rule, so the Branch_Dv loop
                    ' further down finds them by the same underscored names.
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv(cnt)("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv(cnt)("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If
            Sql += " from " & TmpSqlTable
            CurConn = " where "
            If Branch_Filter <> String.Empty Then
                Sql += CurConn & Branch_Filter
                CurConn = " and "
            End If
            Sql += " Group by"
            Sql += " Int_Code"
            Sql += ", Int_Id"
            Sql += ", Int_Name"
            con.Remove_DataTable("CurStk_InterSum_Report", False)
            con.Fill_DataSet(Sql, "CurStk_InterSum_Report", False)
            Tmp_Dv = New DataView(Con_DataSet.Tables("CurStk_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = Tmp_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Inter Category Stock Summary"
            MyRep.Report_Period = Mod_Report.Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' A row with Int_Code 3 formats this pattern to Int_Code = '3'.
            MyRep.Report_Drill_Down_Query = "Int_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Int_Code"
            MyRep.Report_Drill_Down_Report_Type = "StkProdSum"
            MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Int_Id", "Inter Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Int_Name", "Inter Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            If Branch_Filter <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("clo_amt", "Amount", 200, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                For cnt = 0 To Branch_Dv.Count - 1
                    MyRep.Add((Branch_Dv(cnt)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(cnt)("Branch_Id") & "", 100, False, "", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
                Next
            End If
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "CurStk_InterSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Groups by manufacturer and item together, so each output row is one item under its
    ''' manufacturer, not a manufacturer total. Unlike the category reports, no drill-down query or
    ''' parameter is set here.
    ''' </summary>
    Private Sub Report_StkMfrGrpSum()
        Dim Tmp_Dv As New DataView
        Dim CurConn As String = ""
        Dim Def_Filter, Branch_Filter As String
        Def_Filter = ""
        Try
            Def_Filter = Get_Default_Filter()
            Branch_Filter = Get_Branch_Filter()
            Sql = "Select "
            Sql += " Mfr_Code"
            Sql += ", Mfr_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            If Branch_Filter <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For cnt = 0 To Branch_Dv.Count - 1
                    ' The conditional per-branch sum runs per item here, since the group-by
                    ' includes Item_Id and Item_Name.
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv(cnt)("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv(cnt)("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If
            Sql += " from " & TmpSqlTable
            CurConn = " where "
            If Branch_Filter <> String.Empty Then
                Sql += CurConn & Branch_Filter
                CurConn = " and "
            End If
            Sql += " Group by"
            Sql += " Mfr_Code"
            Sql += ", Mfr_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            con.Remove_DataTable("CurStk_MfrGrpSum_Report", False)
            con.Fill_DataSet(Sql, "CurStk_MfrGrpSum_Report", False)
            ' Sorts on two keys: manufacturer name first, then item name within each manufacturer.
            Tmp_Dv = New DataView(Con_DataSet.Tables("CurStk_MfrGrpSum_Report"), "", "Mfr_Name, Item_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = Tmp_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Mfr wise Product Stock Summary"
            MyRep.Report_Period = Mod_Report.Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' Of the four reports built here, only this one sets Report_DocumentViewer.
            MyRep.Report_DocumentViewer = True

            ' Both business-type branches add the same columns and differ only in arguments. For
            ' WineShop, Item_Id and clo_amt get True in the fourth position, the filtered quantity
            ' uses format #0, and the per-branch quantity columns use #0.00.
            If Installed_Business_Type = Relax_Business_Type.WineShop Then
                MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Mfr_Name", "Mfr Name", 400, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Branch_Filter <> "" Then
                    MyRep.Add("clo_qty", "Qty", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("clo_amt", "Amount", 200, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                Else
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    For cnt = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv(cnt)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(cnt)("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
                    Next
                End If

            Else
                MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                ' Mfr_Name carries True in the twelfth argument position, which no other column in
                ' these reports does.
                MyRep.Add("Mfr_Name", "Mfr Name", 400, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                ' As in the category reports, clo_amt is added only when a branch filter produced
                ' it.
                If Branch_Filter <> "" Then
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("clo_amt", "Amount", 200, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                Else
                    MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    For cnt = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv(cnt)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(cnt)("Branch_Id") & "", 100, False, "", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
                    Next
                End If
            End If
            ' Columns must be fully added for whichever business type applies before Execute runs.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Failures are reported the same way as in the category summaries, under this report's
            ' own tag.
            Call ShowErrorMsg(Me.Name, "CurStk_StkMfrSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
