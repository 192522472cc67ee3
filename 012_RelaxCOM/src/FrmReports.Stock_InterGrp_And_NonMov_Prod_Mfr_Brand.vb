' Builds four stock summary reports from the shared TmpSqlTable: an inter-category by product
' summary, and non-moving stock summaries by product, manufacturer and brand. Each method writes a
' grouped SELECT into the shared Sql field and loads the result into Con_DataSet through con under
' a fixed table name. It then wraps that table in a sorted DataView and hands it to a new
' Bp_Report docked in Pan_Rep. Get_Branch_Filter decides the layout: with a filter the report
' shows total qty and amount, and without one it shows total qty plus one qty column per Branch_Dv
' row. The manufacturer and brand reports name NonMovProdSum as their drill-down target, and the
' product report ANDs Drill_Down_Report_Query into its WHERE clause.
Imports System.Data
Imports System.Data.SqlClient
Imports ZendeNo.Connect
Imports Relax_COM.Mod_Report
Imports Bp_Panel.BP_Control
Imports Bp_Panel.BPPanel.BPGroupBox
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Variable Declarations"
#End Region

    ''' <summary>
    ''' Groups stock by inter category and item. It never reads Drill_Down_Report_Query, so it
    ''' covers every row that passes the branch filter.
    ''' </summary>
    Private Sub Report_StkInterGrpSum()
        Dim Tmp_Branch_Condition As String

        Dim CurStk_Qty_Report_Dv As New DataView
        Dim Condstr As String = "" : Dim Condstr1 As String = ""
        Try
            Condstr = Get_Default_Filter()
            Tmp_Branch_Condition = Get_Branch_Filter()

            Sql = "Select "
            Sql &= " Int_Code"
            Sql &= ", Int_Name"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"
            ' condition for branch wise/consolidato qty
            If Tmp_Branch_Condition <> "" Then
                Sql &= ", sum(clo_qty) clo_qty"
                Sql &= ", sum(clo_amt) clo_amt"
            Else
                Sql &= ", sum(clo_qty) clo_qty"
                For i As Integer = 0 To Branch_Dv.Count - 1
                    ' Each branch becomes a conditional SUM. Val turns Branch_Code into a number
                    ' (0 if it is empty or not numeric), so only a numeric literal reaches the
                    ' SQL. The alias is Branch_Id with spaces turned into underscores and any ]
                    ' doubled, as bracket quoting requires. For example, Branch_Id "Main Store"
                    ' with code "3" gives sum(case when Outlet_Code = 3 then clo_qty else 0 end)
                    ' as [Main_Store].
                    Sql &= ", sum(case when Outlet_Code = " & Val(Branch_Dv(i)("Branch_Code") & "") & " then clo_qty else 0 end)" & _
                        " as [" & (Branch_Dv(i)("Branch_Id") & "").ToString.Replace(" ", "_").Replace("]", "]]") & "]"
                Next
            End If
            Sql &= " from " & TmpSqlTable
            ' Condstr1 holds the joiner for the next condition: the first condition gets where and
            ' later ones get and.
            Condstr1 = " where "
            If Tmp_Branch_Condition <> String.Empty Then
                Sql &= Condstr1 & Tmp_Branch_Condition
                Condstr1 = " and "
            End If
            Sql &= " Group by"
            Sql &= " Int_Code"
            Sql &= ", Int_Name"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"

            ' The named table is removed before the fill, so the view below is built only from
            ' this query's rows.
            con.Remove_DataTable("CurStk_InterGrpSum_Report")
            con.Fill_DataSet(Sql, "CurStk_InterGrpSum_Report")

            ' Sorted by Int_Name, then Item_Name. The empty row filter keeps every current row.
            CurStk_Qty_Report_Dv = New DataView(Con_DataSet.Tables("CurStk_InterGrpSum_Report"), "", "Int_Name, Item_Name", DataViewRowState.CurrentRows)

            ' The old report control is disposed only outside a drill-down. During a drill-down
            ' the earlier report stays in Pan_Rep beneath the new one, which BringToFront raises.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = CurStk_Qty_Report_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Inter Category wise Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_DocumentViewer = True
            ' columns setup
            If Installed_Business_Type = Relax_Business_Type.WineShop Then
                MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L")
                MyRep.Add("Int_Name", "Inter Name", 400, , "", "", "L", True, , , , True)
                MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L")
                MyRep.Add("Item_Name", "Item Name", 400, , "", "", "L")
                If Tmp_Branch_Condition <> "" Then
                    MyRep.Add("clo_qty", "Qty", 200, , "#0", "Sum", "R")
                    MyRep.Add("clo_amt", "Amount", 200, True, "#0.00", "Sum", "R")
                Else
                    MyRep.Add("clo_qty", "Qty", 200, , "", "Sum", "R")
                    For i As Integer = 0 To Branch_Dv.Count - 1
                        ' The column key must match the SQL alias, so only spaces are replaced
                        ' here. The doubled ] in the alias is bracket escaping, and the resulting
                        ' column name holds a single ]. The raw Branch_Id is used as the heading.
                        MyRep.Add((Branch_Dv(i)("Branch_Id") & "").ToString.Replace(" ", "_"), (Branch_Dv(i)("Branch_Id") & ""), 100, , "#0.00", "Sum", "R", , True)
                    Next
                End If
            Else
                MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L")
                MyRep.Add("Int_Name", "Inter Name", 400, , "", "", "L", True, , , , True)
                MyRep.Add("Item_Id", "Item Code", 80, , "", "", "L")
                MyRep.Add("Item_Name", "Item Name", 400, , "", "", "L")
                If Tmp_Branch_Condition <> "" Then
                    MyRep.Add("clo_qty", "Qty", 200, , "", "Sum", "R")
                    MyRep.Add("clo_amt", "Amount", 200, , "#0.00", "Sum", "R")
                Else
                    MyRep.Add("clo_qty", "Qty", 200, , "", "Sum", "R")
                    For i As Integer = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv(i)("Branch_Id") & "").ToString.Replace(" ", "_"), (Branch_Dv(i)("Branch_Id") & ""), 100, , "", "Sum", "R", , True)
                    Next
                End If
            End If
            ' columns setup
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to the control just created, so each report built here gets
            ' its own Drill_Down subscription.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Any failure while querying or building the report is shown as a critical message
            ' tagged with this method's name, and nothing is rethrown.
            ShowErrorMsg(Me.Name, "Report_StkInterGrpSum", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Lists products whose stock had no outward movement, one row per item. This is the target
    ''' named by the manufacturer and brand drill-downs.
    ''' </summary>
    Private Sub Report_NonMovProdSum()
        Dim Tmp_Branch_Condition As String

        Dim CurStk_Qty_Report_Dv As New DataView
        Dim Condstr As String = ""
        Try
            Condstr = Get_Default_Filter()
            Tmp_Branch_Condition = Get_Branch_Filter()

            Sql = "Select "
            Sql &= " Item_Code"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"
            ' condition for branch wise/consolidato qty
            If Tmp_Branch_Condition <> "" Then
                Sql &= ", sum(clo_qty) clo_qty"
                Sql &= ", sum(clo_amt) clo_amt"
            Else
                Sql &= ", sum(clo_qty) clo_qty"
                For i As Integer = 0 To Branch_Dv.Count - 1
                    Sql &= ", sum(case when Outlet_Code = " & Val(Branch_Dv(i)("Branch_Code") & "") & " then clo_qty else 0 end)" & _
                        " as [" & (Branch_Dv(i)("Branch_Id") & "").ToString.Replace(" ", "_").Replace("]", "]]") & "]"
                Next
            End If
            Sql &= " from " & TmpSqlTable
            ' trn_qty_out = 0 is what makes a row non-moving. Because it is always the first
            ' condition, the branch and drill-down filters join with and.
            Sql &= " where trn_qty_out = 0"
            If Tmp_Branch_Condition <> String.Empty Then
                Sql &= " and " & Tmp_Branch_Condition
            End If
            ' When this is non-empty, as after a drill-down from the manufacturer or brand summary
            ' (whose templates look like Mfr_Code = '{0}'), the condition is ANDed in to narrow
            ' the product list. On a direct run it is empty and adds nothing.
            If Drill_Down_Report_Query <> String.Empty Then
                Sql &= " and " & Drill_Down_Report_Query
            End If
            Sql &= " Group by"
            Sql &= " Item_Code"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"

            con.Remove_DataTable("NonMovStk_ProdSum_Report")
            con.Fill_DataSet(Sql, "NonMovStk_ProdSum_Report")

            ' Sorted by Item_Name only, since each row is a single product.
            CurStk_Qty_Report_Dv = New DataView(Con_DataSet.Tables("NonMovStk_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

            ' Same disposal rule as the other reports: when this report opens as a drill-down, the
            ' summary it came from is kept.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = CurStk_Qty_Report_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Non Moving Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' columns setup
            MyRep.Add("Item_Code", "ItemCode", 0, True, "", "", "L")
            MyRep.Add("Item_Id", "Item Id", 80, , "", "", "L")
            MyRep.Add("Item_Name", "Item Name", 400, , "", "", "L", True)
            If Tmp_Branch_Condition <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, , "", "Sum", "R")
                MyRep.Add("clo_amt", "Amount", 200, , "#0.00", "Sum", "R")
            Else
                MyRep.Add("clo_qty", "Qty", 200, , "", "Sum", "R")
                For i As Integer = 0 To Branch_Dv.Count - 1
                    MyRep.Add((Branch_Dv(i)("Branch_Id") & "").ToString.Replace(" ", "_"), (Branch_Dv(i)("Branch_Id") & ""), 100, , "", "Sum", "R", , True)
                Next
            End If
            ' columns setup
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_NonMovProdSum", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same non-moving filter as the product summary, grouped by manufacturer. It does not
    ''' apply Drill_Down_Report_Query itself and acts as a drill-down source instead.
    ''' </summary>
    Private Sub Report_NonMovMfrSum()
        Dim Tmp_Branch_Condition As String

        Dim CurStk_Qty_Report_Dv As New DataView
        Dim Condstr As String = ""
        Try
            Condstr = Get_Default_Filter()
            Tmp_Branch_Condition = Get_Branch_Filter()

            Sql = "Select "
            Sql &= " Mfr_Code"
            Sql &= ", Mfr_Id"
            Sql &= ", Mfr_Name"
            ' condition for branch wise/consolidato qty
            If Tmp_Branch_Condition <> "" Then
                Sql &= ", sum(clo_qty) clo_qty"
                Sql &= ", sum(clo_amt) clo_amt"
            Else
                Sql &= ", sum(clo_qty) clo_qty"
                For i As Integer = 0 To Branch_Dv.Count - 1
                    Sql &= ", sum(case when Outlet_Code = " & Val(Branch_Dv(i)("Branch_Code") & "") & " then clo_qty else 0 end)" & _
                        " as [" & (Branch_Dv(i)("Branch_Id") & "").ToString.Replace(" ", "_").Replace("]", "]]") & "]"
                Next
            End If
            Sql &= " from " & TmpSqlTable
            Sql &= " where trn_qty_out = 0"
            If Tmp_Branch_Condition <> String.Empty Then
                Sql &= " and " & Tmp_Branch_Condition
            End If
            Sql &= " Group by"
            Sql &= " Mfr_Code"
            Sql &= ", Mfr_Id"
            Sql &= ", Mfr_Name"

            con.Remove_DataTable("NonMovStk_MfrSum_Report")
            con.Fill_DataSet(Sql, "NonMovStk_MfrSum_Report")

            ' Sorted by Mfr_Name, while the hidden Mfr_Code column is kept for the drill-down
            ' parameter.
            CurStk_Qty_Report_Dv = New DataView(Con_DataSet.Tables("NonMovStk_MfrSum_Report"), "", "Mfr_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = CurStk_Qty_Report_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Mfr Non Moving Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' Drill down setup
            MyRep.Report_Drill_Down_Query = "Mfr_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Mfr_Code"
            MyRep.Report_Drill_Down_Report_Type = "NonMovProdSum"
            ' columns setup
            MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L")
            MyRep.Add("Mfr_Id", "Mfr Id", 80, , "", "", "L")
            MyRep.Add("Mfr_Name", "Mfr Name", 400, , "", "", "L", True)
            If Tmp_Branch_Condition <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, , "", "Sum", "R")
                MyRep.Add("clo_amt", "Amount", 200, , "#0.00", "Sum", "R")
            Else
                MyRep.Add("clo_qty", "Qty", 200, , "", "Sum", "R")
                For i As Integer = 0 To Branch_Dv.Count - 1
                    MyRep.Add((Branch_Dv(i)("Branch_Id") & "").ToString.Replace(" ", "_"), (Branch_Dv(i)("Branch_Id") & ""), 100, , "", "Sum", "R", , True)
                Next
            End If
            ' columns setup
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_NonMovMfrSum", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Brand counterpart of the manufacturer summary: same non-moving filter and branch layout,
    ''' grouped by Brand_Code, Brand_Id and Brand_Name.
    ''' </summary>
    Private Sub Report_NonMovBrandSum()
        Dim Tmp_Branch_Condition As String

        Dim CurStk_Qty_Report_Dv As New DataView
        Dim Condstr As String = ""
        Try
            Condstr = Get_Default_Filter()
            Tmp_Branch_Condition = Get_Branch_Filter()

            Sql = "Select "
            Sql &= " Brand_Code"
            Sql &= ", Brand_Id"
            Sql &= ", Brand_Name"
            ' condition for branch wise/consolidato qty
            If Tmp_Branch_Condition <> "" Then
                Sql &= ", sum(clo_qty) clo_qty"
                Sql &= ", sum(clo_amt) clo_amt"
            Else
                Sql &= ", sum(clo_qty) clo_qty"
                For i As Integer = 0 To Branch_Dv.Count - 1
                    Sql &= ", sum(case when Outlet_Code = " & Val(Branch_Dv(i)("Branch_Code") & "") & " then clo_qty else 0 end)" & _
                        " as [" & (Branch_Dv(i)("Branch_Id") & "").ToString.Replace(" ", "_").Replace("]", "]]") & "]"
                Next
            End If
            Sql &= " from " & TmpSqlTable
            Sql &= " where trn_qty_out = 0"
            If Tmp_Branch_Condition <> String.Empty Then
                Sql &= " and " & Tmp_Branch_Condition
            End If
            Sql &= " Group by"
            Sql &= " Brand_Code"
            Sql &= ", Brand_Id"
            Sql &= ", Brand_Name"

            con.Remove_DataTable("NonMovStk_BrandSum_Report")
            con.Fill_DataSet(Sql, "NonMovStk_BrandSum_Report")

            ' Sorted by Brand_Name.
            CurStk_Qty_Report_Dv = New DataView(Con_DataSet.Tables("NonMovStk_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = CurStk_Qty_Report_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Brand Non Moving Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' Drill down setup
            MyRep.Report_Drill_Down_Query = "Brand_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Brand_Code"
            MyRep.Report_Drill_Down_Report_Type = "NonMovProdSum"
            ' columns setup
            MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L")
            MyRep.Add("Brand_Id", "Brand Id", 80, , "", "", "L")
            MyRep.Add("Brand_Name", "Brand Name", 400, , "", "", "L", True)
            If Tmp_Branch_Condition <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, , "", "Sum", "R")
                MyRep.Add("clo_amt", "Amount", 200, , "#0.00", "Sum", "R")
            Else
                ' As in the other reports, the consolidated layout has no Amount column, only
                ' total Qty and one Qty column per Branch_Dv row.
                MyRep.Add("clo_qty", "Qty", 200, , "", "Sum", "R")
                For i As Integer = 0 To Branch_Dv.Count - 1
                    MyRep.Add((Branch_Dv(i)("Branch_Id") & "").ToString.Replace(" ", "_"), (Branch_Dv(i)("Branch_Id") & ""), 100, , "", "Sum", "R", , True)
                Next
            End If
            ' columns setup
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_NonMovBrandSum", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
