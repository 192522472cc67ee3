' Builds the warehouse statistics purchase reports and sends report-bar and drill-down requests to
' the right report builder. Each Report_ sub follows the same steps. It reads the filter text from
' Panel_Filter, builds SQL from TmpSqlTable with the current book type and drill-down query, and
' refills a named table in Con_DataSet. It then wraps that table in a sorted DataView and hands it
' to a new Bp_Report docked in Pan_Rep. Show_Report matches a report type name to one of these
' builders or to Show_Purchase_Report. Drill_Down_Report sets the shared fields
' Drill_Down_Report_Query and Drill_Down_Report_Book_Type before that call and resets them after
' it, because every builder reads those fields instead of taking parameters. MyRep always points
' to the report built last.
Option Explicit On
Imports ZendeNo

Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

    'Variable Declaration
    Dim MyRep As Bp_Report
    ''' <summary>
    ''' An empty Drill_Down_Report_Query marks a top-level run. Any other value marks a drill-down
    ''' from an earlier report.
    ''' </summary>
    Dim Drill_Down_Report_Query As String
    Dim Drill_Down_Report_Book_Type As Integer
    ''' <summary>
    ''' Every report built here is parented to this panel and docked to fill it. Reports from
    ''' earlier drill-downs therefore sit stacked inside it, with the newest brought to the front.
    ''' </summary>
    Friend WithEvents Pan_Rep As Bp_Panel.Bp_Panel
    ''' <summary>
    ''' The members take implicit values counting up from 0, so their order fixes their numeric
    ''' values.
    ''' </summary>
    Private Enum Report_Period
        ''' <summary>
        ''' Following the order rule above, Today_Date is 0, This_Month is 2 and Custom is 4, so a
        ''' value held as a number maps back through this order.
        ''' </summary>
        Today_Date
        Yesterday_Date
        This_Month
        This_Year
        Custom
    End Enum
    ''' <summary>
    ''' The members take implicit values counting up from 0. Inserting or reordering one renumbers
    ''' every member after it.
    ''' </summary>
    Enum Report_Purchase
        ''' <summary>
        ''' Bill_Wise is 0, Annexure is 4 and Wh_Statistics_Report is 15. Load builds report-bar
        ''' nodes only for the members it lists in its Select Case. SalesFrequency and
        ''' Wh_Statistics_Report are not listed there, so Load adds no nodes for them.
        ''' </summary>
        Bill_Wise
        Item_Wise
        PRet_Bill_Wise
        PRet_Item_Wise
        Annexure
        Sti_Bill_Wise
        Sti_Item_Wise
        Sto_Bill_Wise
        Sto_Item_Wise
        SalesFrequency
        PurRn_Bill_Wise
        PurRn_Item_Wise
        Audit
        Purchase_Statistics
        PurchaseReturn_Request
        Wh_Statistics_Report
    End Enum
    ''' <summary>
    ''' Builds the branch product detail report from the query builder's rows, sorted by invoice
    ''' number. Unlike the summary builders, it sets no Report_Drill_Down_Query or drill-down report
    ''' type.
    ''' </summary>
    Private Sub Report_PurcWhStatDistBranchProdDtl()
        Dim Dv As New DataView, MainRepView As String = "", DefaultFilter As String
        Try
            ' The filter text is read at run time, so any filter change made after Show still
            ' applies to this report.
            MainRepView = Get_Default_Filter()
            SQL = Get_Report_Purc_StatWh_BranchDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, MainRepView, DefaultFilter, "", "", Is_Var_Brand, Is_Var_Style, _
                                                         Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material, Cfg_Dist_Name_Display_Type)
            ' The old table is dropped first so that rows from the last run under this name are
            ' not kept alongside the new result.
            Con.Remove_DataTable("PurcWhStat_DistProdDtl_Report")
            ' The table name passed here must match the one read back from Con_DataSet on the next
            ' step. If it does not, Tables returns nothing and the DataView constructor throws,
            ' which the Catch below reports.
            Con.Fill_DataSet(SQL, "PurcWhStat_DistProdDtl_Report")
            ' The view has no row filter and is sorted by Purc_No. It therefore shows every
            ' current row the query returned, including when it returned none.
            Dv = New DataView(Con_DataSet.Tables("PurcWhStat_DistProdDtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)
            ' A new report replaces the old one only when this is not a drill-down run. During a
            ' drill-down the earlier report stays in the panel beneath the new one, so the user
            ' can return to it.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            ' The new report is docked to fill Pan_Rep, so it covers whatever is left in the
            ' panel. From here on, MyRep, and the Report property that returns it, point to this
            ' report only.
            MyRep = New Bp_Report() : MyRep.Parent = Pan_Rep : MyRep.Dock = DockStyle.Fill
            ' Swaps the literal book type in the query for the @Book@ token so the report can run
            ' the same query again for another book type. For example, with book type 3,
            ' "Purc_Book_Type = 3" becomes "Purc_Book_Type = @Book@". The match is exact text, so
            ' the query builder must write that condition with these single spaces, or no token is
            ' inserted.
            MyRep.Report_Query = Replace(SQL, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            ' The column named here is the same one whose literal value was swapped for @Book@ in
            ' Report_Query. Report_Book_Type keeps the number that was replaced.
            MyRep.Report_Book_Type_Column = "Purc_Book_Type" : MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            ' The report shows the sorted view of the refilled table, not the table itself.
            MyRep.Report_View = Dv : MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Statistics Invoice Product Branch Wise Detail"
            ' Pass the same variant flags as the query call, so the columns set up here match the
            ' columns the query returns.
            Call Set_Report_Purc_StatWh_BranchDtl_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
            ' Execute comes last, once the query, view, title and columns are all set on the
            ' report.
            MyRep.Execute()
            ' BringToFront lifts the new report above any report that an earlier drill-down left
            ' in the panel, and Focus lets the keyboard work on it at once.
            MyRep.BringToFront() : MyRep.Focus()
            ' Each run builds a new report instance, so it needs its own handler for drill-down to
            ' keep working.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch EX As Exception
            ' The error is shown, not rethrown. A report that failed partway may remain in the
            ' panel.
            ShowErrorMsg(Me.Name, "Report_PurcWhStatDistBranchProdDtl", EX)
        End Try
    End Sub
    ''' <summary>
    ''' Show_Report calls this builder for the type WhStatDistBranchFilterProdDtl, which is the type
    ''' the branch summary rows drill into. It therefore normally runs inside Drill_Down_Report,
    ''' while Drill_Down_Report_Query holds the Purc_No and Outlet_Code condition taken from the
    ''' chosen summary row.
    ''' </summary>
    Private Sub Report_PurcWhStatDistBranch_Filter_ProdDtl()
        ' This matches Report_PurcWhStatDistBranchProdDtl, but it uses the filter query, its own
        ' table name and the filter column set.
        Dim Dv As New DataView, MainRepView As String = "", DefaultFilter As String
        Try
            MainRepView = Get_Default_Filter()
            SQL = Get_Report_Purc_StatWh_BranchDtl_Filter_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, MainRepView, DefaultFilter, "", "", Is_Var_Brand, Is_Var_Style, _
                                                         Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material, Cfg_Dist_Name_Display_Type)
            Con.Remove_DataTable("PurcWhStat_DistProdDtl_Branch_Report")
            ' This uses its own table name, so its refill does not remove the table of the
            ' unfiltered branch detail report.
            Con.Fill_DataSet(SQL, "PurcWhStat_DistProdDtl_Branch_Report")
            Dv = New DataView(Con_DataSet.Tables("PurcWhStat_DistProdDtl_Branch_Report"), "", "Purc_No", DataViewRowState.CurrentRows)
            ' When run from a drill-down the query is not empty, so the branch summary that led
            ' here is kept beneath the new report.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report() : MyRep.Parent = Pan_Rep : MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Replace(SQL, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type" : MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv : MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Statistics Invoice Product Branch Wise Detail"
            ' This uses the filter column setup, so it must follow the columns of the filter query
            ' above, not those of the plain branch detail query.
            Call Set_Report_Purc_StatWh_BranchDtl_Filter_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
            MyRep.Execute()
            MyRep.BringToFront() : MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch EX As Exception
            ShowErrorMsg(Me.Name, "Report_PurcWhStatDistBranch_Filter_ProdDtl", EX)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the branch summary. Its rows are the entry point that drills into the filtered branch
    ''' product detail.
    ''' </summary>
    Private Sub Report_PurcWhStatDistBranchSumDtl()
        Dim Dv As New DataView, MainRepView As String = "", DefaultFilter As String
        Try
            MainRepView = Get_Default_Filter()
            ' The summary takes the same variant flags as the detail reports, and the column setup
            ' below receives them too.
            SQL = Get_Report_Purc_StatWh_BranchSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, MainRepView, DefaultFilter, "", "", Is_Var_Brand, Is_Var_Style, _
                                                         Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material, Cfg_Dist_Name_Display_Type)
            Con.Remove_DataTable("PurcWhStat_DistBrsum_Report")
            Con.Fill_DataSet(SQL, "PurcWhStat_DistBrsum_Report")
            ' Sorting by Purc_No groups each invoice's branch rows together.
            Dv = New DataView(Con_DataSet.Tables("PurcWhStat_DistBrsum_Report"), "", "Purc_No", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report() : MyRep.Parent = Pan_Rep : MyRep.Dock = DockStyle.Fill
            ' Same book type token rule as in the branch product detail report.
            MyRep.Report_Query = Replace(SQL, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type" : MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv : MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Statistics Distributor Invoice Product Wise Detail"
            ' The {0} and {1} placeholders go with the columns in Report_Drill_Down_Param. Keep
            ' both lists in the same order, Purc_No then Outlet_code.
            MyRep.Report_Drill_Down_Query = "Purc_No={0} and Outlet_Code={1}"
            ' A summary row drills into the branch filter detail report, keyed by invoice and
            ' outlet.
            MyRep.Report_Drill_Down_Param = "Purc_No,Outlet_code" : MyRep.Report_Drill_Down_Report_Type = "WhStatDistBranchFilterProdDtl"
            ' The columns set up here must include Purc_No and Outlet_code, because the drill-down
            ' parameters above read those two columns from the chosen row.
            Call Set_Report_Purc_StatWh_BranchSum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
            MyRep.Execute()
            MyRep.BringToFront() : MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch EX As Exception
            ShowErrorMsg(Me.Name, "Report_PurcWhStatDistBranchSumDtl", EX)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the brand summary. The brand, major, minor and inter category summaries follow the
    ''' same steps and differ only in the query builder, table name, sort column, title and drill
    ''' key.
    ''' </summary>
    Private Sub Report_PurcStatWhBrandSum()
        Dim Dv As New DataView, MainRepView As String = "", DefaultFilter As String
        Try
            MainRepView = Get_Default_Filter()
            ' The summary query takes no variant flags, unlike the product detail builders above.
            SQL = Get_Report_Purc_StatWh_BrandSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, MainRepView, DefaultFilter, Cfg_Dist_Name_Display_Type)
            Con.Remove_DataTable("PurcStatWh_BrandSum_Report")
            Con.Fill_DataSet(SQL, "PurcStatWh_BrandSum_Report")
            ' Rows are sorted by brand name for display. Drill-down uses Brand_code, not the name.
            Dv = New DataView(Con_DataSet.Tables("PurcStatWh_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report() : MyRep.Parent = Pan_Rep : MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Replace(SQL, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type" : MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv : MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Statistics Brand Wise Summary"
            ' The brand, major, minor and inter category summaries all drill into the same detail
            ' report type. Only the key column differs.
            MyRep.Report_Drill_Down_Query = "Brand_code={0}"
            MyRep.Report_Drill_Down_Param = "Brand_code" : MyRep.Report_Drill_Down_Report_Type = "PurcStatDistInvProdDtl"
            ' The column setup gets no variant flags either, in line with the query above.
            Call Set_Report_Purc_StatWh_BrandSum_Columns(MyRep, "")
            MyRep.Execute()
            MyRep.BringToFront() : MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch EX As Exception
            ShowErrorMsg(Me.Name, "Report_PurcStatWhBrandSum", EX)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the major category summary. Rows drill into PurcStatDistInvProdDtl narrowed by
    ''' Maj_code.
    ''' </summary>
    Private Sub Report_PurcStatWhMajorSum()
        Dim Dv As New DataView, MainRepView As String = "", DefaultFilter As String
        Try
            MainRepView = Get_Default_Filter()
            SQL = Get_Report_Purc_StatWh_MajSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, MainRepView, DefaultFilter, Cfg_Dist_Name_Display_Type)
            Con.Remove_DataTable("PurcStatWh_MajorSum_Report")
            Con.Fill_DataSet(SQL, "PurcStatWh_MajorSum_Report")
            ' Rows are sorted by major category name. Drill-down keys on Maj_code.
            Dv = New DataView(Con_DataSet.Tables("PurcStatWh_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report() : MyRep.Parent = Pan_Rep : MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Replace(SQL, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type" : MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv : MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Statistics Major Category Wise Summary"
            MyRep.Report_Drill_Down_Query = "Maj_code={0}"
            ' The drill key Maj_code must be among the columns the query returns, or the chosen
            ' row has no value to fill the template with.
            MyRep.Report_Drill_Down_Param = "Maj_code" : MyRep.Report_Drill_Down_Report_Type = "PurcStatDistInvProdDtl"
            Call Set_Report_Purc_StatWh_MajSum_Columns(MyRep, "")
            MyRep.Execute()
            MyRep.BringToFront() : MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch EX As Exception
            ShowErrorMsg(Me.Name, "Report_PurcStatWhMajorSum", EX)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the minor category summary. Rows drill into PurcStatDistInvProdDtl narrowed by
    ''' Min_code.
    ''' </summary>
    Private Sub Report_PurcStatWhMinorSum()
        Dim Dv As New DataView, MainRepView As String = "", DefaultFilter As String
        Try
            MainRepView = Get_Default_Filter()
            SQL = Get_Report_Purc_StatWh_MinSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, MainRepView, DefaultFilter, Cfg_Dist_Name_Display_Type)
            ' The table name is written PurcStatwh here, and the fill and the read use that same
            ' spelling. All three must stay identical.
            Con.Remove_DataTable("PurcStatwh_MinorSum_Report")
            Con.Fill_DataSet(SQL, "PurcStatwh_MinorSum_Report")
            ' Rows are sorted by minor category name. Drill-down keys on Min_code.
            Dv = New DataView(Con_DataSet.Tables("PurcStatwh_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report() : MyRep.Parent = Pan_Rep : MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Replace(SQL, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type" : MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv : MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Statistics Minor Category Wise Summary"
            MyRep.Report_Drill_Down_Query = "Min_code={0}"
            MyRep.Report_Drill_Down_Param = "Min_code" : MyRep.Report_Drill_Down_Report_Type = "PurcStatDistInvProdDtl"
            Call Set_Report_Purc_StatWh_MinSum_Columns(MyRep, "")
            MyRep.Execute()
            MyRep.BringToFront() : MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch EX As Exception
            ShowErrorMsg(Me.Name, "Report_PurcStatWhMinorSum", EX)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the inter category summary. Rows drill into PurcStatDistInvProdDtl narrowed by
    ''' Int_code.
    ''' </summary>
    Private Sub Report_PurcStatWhInterSum()
        Dim Dv As New DataView, MainRepView As String = "", DefaultFilter As String
        Try
            MainRepView = Get_Default_Filter()
            ' Unlike the brand, major and minor summaries, this query comes from
            ' Get_Report_Purchase_Stat_IntSum_Query. Show_Report also uses that builder for
            ' PurcStatInterSum, so a change to it affects both reports.
            SQL = Get_Report_Purchase_Stat_IntSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, MainRepView, DefaultFilter, Cfg_Dist_Name_Display_Type)
            Con.Remove_DataTable("PurcStatWh_InterSum_Report")
            Con.Fill_DataSet(SQL, "PurcStatWh_InterSum_Report")
            ' Rows are sorted by inter category name. Drill-down keys on Int_code.
            Dv = New DataView(Con_DataSet.Tables("PurcStatWh_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report() : MyRep.Parent = Pan_Rep : MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Replace(SQL, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type" : MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv : MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Statistics Inter Category Wise Summary"
            MyRep.Report_Drill_Down_Query = "Int_code={0}"
            MyRep.Report_Drill_Down_Param = "Int_code" : MyRep.Report_Drill_Down_Report_Type = "PurcStatDistInvProdDtl"
            ' This uses the StatWh column setup even though the query builder is the Purchase_Stat
            ' one, so the columns it adds must match what that query returns.
            Call Set_Report_Purc_StatWh_IntSum_Columns(MyRep, "")
            MyRep.Execute()
            MyRep.BringToFront() : MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch EX As Exception
            ShowErrorMsg(Me.Name, "Report_PurcStatWhInterSum", EX)
        End Try
    End Sub

#Region "Filters and drill down"
    ''' <summary>
    ''' The report filters of the screen (Cls_Report_Filter controls); the filter text comes from those
    ''' with a selection.
    ''' </summary>
    Dim Panel_Filter As Bp_Panel.Bp_Panel

    ''' <summary>
    ''' Returns the filter text of every filter in Panel_Filter. All the StatWh builders and the PRR
    ''' reports read it at the moment they run.
    ''' </summary>
    Private Function Get_Default_Filter() As String
        Return Get_Report_Filter(Panel_Filter)
    End Function

    ''' <summary>
    ''' Returns only the distributor filter's text, the one filter type that Load adds to
    ''' Panel_Filter.
    ''' </summary>
    Private Function Get_Distributor_Filter() As String
        Return Get_Report_Filter(Panel_Filter, Cls_Report_Filter.Report_Filter_Type.Distributor)
    End Function

    ''' <summary>
    ''' Runs the report named by a drill-down type (Report_Drill_Down_Report_Type of the report rows).
    ''' </summary>
    Private Sub Show_Report(ByVal Rep_Type As String)
        ' Any exception from a query builder or report lands here. Because it is caught and not
        ' rethrown, Drill_Down_Report still goes on to reset its fields after a failed report.
        Try
            ' Both sides are upper-cased, so the match ignores case: purcstatbrandsum and
            ' PurcStatbrandSum both select the brand summary. A name that matches no Case does
            ' nothing and shows no message. A Nothing Rep_Type throws on ToUpper, and the Catch
            ' below shows that error.
            Select Case Rep_Type.ToUpper
                Case "WhStatDistBranchFilterProdDtl".ToUpper : Report_PurcWhStatDistBranch_Filter_ProdDtl()
                Case "Detail".ToUpper
                    ' The bill-wise detail is narrowed by Drill_Down_Report_Query, so when opened
                    ' from a summary row it shows only that row's bills.
                    Show_Purchase_Report(Get_Report_Purchase_BillWise_Detail_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Dist_Name_Display_Type),
                                         "Purchase Detail", Sub(R) Set_Report_Purchase_BillWise_Detail_Columns(R, "", Cfg_Dist_Name_Display_Type))
                Case "ProdDetail".ToUpper
                    ' The Is_Var_ flags passed to the query builder and to the column setup must
                    ' be the same, so that the report's columns match the query's columns.
                    Show_Purchase_Report(Get_Report_Purchase_ItemWise_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", "", "", Is_Var_Brand, Is_Var_Style,
                                         Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material), "Purchase Product Detail",
                                         Sub(R) Set_Report_Purchase_ItemWise_ProdDtl_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material))
                Case "PRetDetail".ToUpper
                    ' This call passes no Drill_Down_Report_Query, so the purchase return detail
                    ' is not narrowed by the row it was opened from.
                    Show_Purchase_Report(Get_Report_PurcRet_BillWise_Dtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Cfg_Dist_Name_Display_Type),
                                         "Purchase Return Detail", Sub(R) Set_Report_PurcRet_BillWise_Dtl_Columns(R, "", Cfg_Dist_Name_Display_Type))
                Case "PurRnDetail".ToUpper
                    Show_Purchase_Report(Get_Report_PurcRn_BillWise_Dtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Receipt Note Detail",
                                         Sub(R) Set_Report_PurcRn_BillWise_Dtl_Columns(R, ""))
                Case "PurRnProdDetail".ToUpper
                    Show_Purchase_Report(Get_Report_PurcRn_ItemWise_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", "", "", Is_Var_Brand, Is_Var_Style,
                                         Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material), "Receipt Note Product Detail",
                                         Sub(R) Set_Report_PurcRn_ItemWise_ProdDtl_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material))
                Case "PurcStatDistSum".ToUpper
                    Show_Purchase_Report(Get_Report_Purchase_Stat_DistSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", Cfg_Dist_Name_Display_Type),
                                         "Statistics Distributor Summary", Sub(R) Set_Report_Purchase_Stat_DistSum_Columns(R, ""))
                ' The other entries of the statistics report bar (Generate_Report_Nodes_Purchase_Statistics) read the same table.
                Case "PurcStatDistmonSum".ToUpper
                    Show_Purchase_Report(Get_Report_Purchase_Stat_DistMonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", Cfg_Dist_Name_Display_Type),
                                         "Statistics Distributor Monthly Summary", Sub(R) Set_Report_Purchase_Stat_DistMonSum_Columns(R, ""))
                Case "PurcStatDistInvSum".ToUpper
                    Show_Purchase_Report(Get_Report_Purchase_Stat_DistInvSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", Cfg_Dist_Name_Display_Type),
                                         "Statistics Distributor Invoice Summary", Sub(R) Set_Report_Purchase_Stat_DistInvSum_Columns(R, ""))
                Case "PurcStatDistSoldSum".ToUpper
                    ' Besides the drill-down query, this report reads the current dates, with the
                    ' time of day dropped, the Cancelled check box and the company code. So it
                    ' follows whatever the screen shows when it runs.
                    Show_Purchase_Report(Get_Report_Purchase_Stat_SoldProdDtl_Query(TmpSqlTable, DtpFromDt.Value.Date, DtpToDt.Value.Date, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", Cfg_Dist_Name_Display_Type, ChkCancel.Checked, Prop_Multiple_Company_Code),
                                         "Statistics Distributor Sales Summary", Sub(R) Set_Report_Purchase_Stat_SoldProdDtl_Columns(R, ""))
                Case "PurcStatDistInvProdDtl".ToUpper
                    ' All four category summaries drill into this report. Their Brand_code,
                    ' Maj_code, Min_code or Int_code condition arrives here as
                    ' Drill_Down_Report_Query.
                    Show_Purchase_Report(Get_Report_Purchase_Stat_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", "", "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size,
                                         Is_Var_Design, Is_Var_Gender, Is_Var_Material, Cfg_Dist_Name_Display_Type), "Statistics Invoice Product Detail",
                                         Sub(R) Set_Report_Purchase_Stat_ProdDtl_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material))
                Case "PurcStatbrandSum".ToUpper
                    Show_Purchase_Report(Get_Report_Purchase_Stat_BrandSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", Cfg_Dist_Name_Display_Type),
                                         "Statistics Brand Wise Summary", Sub(R) Set_Report_Purchase_Stat_BrandSum_Columns(R, ""))
                Case "PurcStatmajorSum".ToUpper
                    Show_Purchase_Report(Get_Report_Purchase_Stat_MajSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", Cfg_Dist_Name_Display_Type),
                                         "Statistics Major Category Wise Summary", Sub(R) Set_Report_Purchase_Stat_MajSum_Columns(R, ""))
                Case "PurcStatminorSum".ToUpper
                    Show_Purchase_Report(Get_Report_Purchase_Stat_MinSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", Cfg_Dist_Name_Display_Type),
                                         "Statistics Minor Category Wise Summary", Sub(R) Set_Report_Purchase_Stat_MinSum_Columns(R, ""))
                Case "PurcStatInterSum".ToUpper
                    Show_Purchase_Report(Get_Report_Purchase_Stat_IntSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", Cfg_Dist_Name_Display_Type),
                                         "Statistics Inter Category Wise Summary", Sub(R) Set_Report_Purchase_Stat_IntSum_Columns(R, ""))
                Case "Annexure_Purchase".ToUpper
                    ' The annexure ignores the drill-down query. It is built only from the current
                    ' period, the company code and the report date setting.
                    Show_Purchase_Report(Get_Report_Purchase_Annexure_V3(TmpSqlTable, DtpFromDt.Value.Date, DtpToDt.Value.Date, "", "", Prop_Multiple_Company_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date),
                                         "Annexure Purchase", Sub(R) Set_Report_Purchase_Annexure_V3_Columns(R, "", Cfg_Dist_Name_Display_Type))
                Case "PRetProdDetail".ToUpper
                    Show_Purchase_Report(Get_Report_PurcRet_ItemWise_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", "", "", Is_Var_Brand, Is_Var_Style,
                                         Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material), "Purchase Return Product Detail",
                                         Sub(R) Set_Report_PurcRet_ItemWise_ProdDtl_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material))
                Case "StoDetail".ToUpper
                    ' The stock transfer out and in bill reports take only the book type and
                    ' drill-down query, with no variant flags.
                    Show_Purchase_Report(Get_Report_Sto_BillWise_Dtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Stock Transfer Out Detail", Sub(R) Set_Report_Sto_BillWise_Dtl_Columns(R, ""))
                Case "StoProdDetail".ToUpper
                    Show_Purchase_Report(Get_Report_Sto_ItemWise_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", "", "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size,
                                         Is_Var_Design, Is_Var_Gender, Is_Var_Material), "Stock Transfer Out Product Detail",
                                         Sub(R) Set_Report_Sto_ItemWise_ProdDtl_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material))
                Case "StiDetail".ToUpper
                    Show_Purchase_Report(Get_Report_Sti_BillWise_Dtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Stock Transfer In Detail", Sub(R) Set_Report_Sti_BillWise_Dtl_Columns(R, ""))
                Case "StiProdDetail".ToUpper
                    Show_Purchase_Report(Get_Report_Sti_ItemWise_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", "", "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size,
                                         Is_Var_Design, Is_Var_Gender, Is_Var_Material), "Stock Transfer In Product Detail",
                                         Sub(R) Set_Report_Sti_ItemWise_ProdDtl_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material))
                ' The audit of purchases, receipt notes and returns edited (Generate_Report_Purchase_Audit's table).
                Case "PurcAuditSum".ToUpper : Show_Purchase_Report(Get_Report_Purchase_AudSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Purchase Audit Summary", Sub(R) Set_Report_Purchase_Audum_Columns(R, ""))
                ' Each audit type has a summary and a detail builder, and both receive the same
                ' drill-down query and book type.
                Case "PurcAuditDtl".ToUpper : Show_Purchase_Report(Get_Report_Purchase_AudDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Purchase Audit Detail", Sub(R) Set_Report_Purchase_AudDtl_Columns(R, ""))
                Case "RNAuditSum".ToUpper : Show_Purchase_Report(Get_Report_PurcRn_AudSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Receipt Note Audit Summary", Sub(R) Set_Report_PurcRn_Audum_Columns(R, ""))
                Case "RNAuditDtl".ToUpper : Show_Purchase_Report(Get_Report_PurcRn_AudDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Receipt Note Audit Detail", Sub(R) Set_Report_PurcRn_AudDtl_Columns(R, ""))
                Case "PRAuditSum".ToUpper : Show_Purchase_Report(Get_Report_PurcRet_AudSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Purchase Return Audit Summary", Sub(R) Set_Report_PurcRet_Audsum_Columns(R, ""))
                Case "PRAuditDtl".ToUpper : Show_Purchase_Report(Get_Report_PurcRet_AudDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Purchase Return Audit Detail", Sub(R) Set_Report_PurcRet_AudDtl_Columns(R, ""))
                ' The purchase damage (return request) reports read the damage entries of the period.
                Case "PrrBillDeail".ToUpper
                    ' The PRR reports take the filter text, company code and current dates rather
                    ' than the drill-down query, so the rows they show depend on the screen's
                    ' state at the moment of the call.
                    Show_Purchase_Report(Get_Report_PurcPRR_BillWise_Dtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Default_Filter(), Prop_Multiple_Company_Code, DtpFromDt.Value.Date, DtpToDt.Value.Date),
                                         "PRR Bill Detail", Sub(R) Set_Report_PurcPRR_BillWise_Dtl_Columns(R, ""))
                Case "PrrItemSum".ToUpper
                    Show_Purchase_Report(Get_Report_PurcPRR_Itemwise_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Default_Filter(), Prop_Multiple_Company_Code, DtpFromDt.Value.Date, DtpToDt.Value.Date),
                                         "PRR Item Summary", Sub(R) Set_Report_PurcPRR_Itemwise_ProdSum_Columns(R, ""))
                Case "PrrItemDtl".ToUpper
                    Show_Purchase_Report(Get_Report_PurcPRR_Itemwise_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Default_Filter(), Prop_Multiple_Company_Code, DtpFromDt.Value.Date, DtpToDt.Value.Date),
                                         "PRR Item Detail", Sub(R) Set_Report_PurcPRR_Itemwise_ProdDtl_Columns(R, ""))
                Case "PrrItemStatus".ToUpper
                    Show_Purchase_Report(Get_Report_PurcPRR_Status_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Default_Filter(), Prop_Multiple_Company_Code, DtpFromDt.Value.Date, DtpToDt.Value.Date),
                                         "PRR Item Status", Sub(R) Set_Report_PurcPRR_Status_Columns(R, ""))
                Case "PrrItemRetDetail".ToUpper
                    Show_Purchase_Report(Get_Report_PurcPRR_Detail_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Get_Default_Filter(), Prop_Multiple_Company_Code, DtpFromDt.Value.Date, DtpToDt.Value.Date),
                                         "PRR Returned Detail", Sub(R) Set_Report_PurcPRR_Detail_Columns(R, ""))
            End Select
        Catch ex As Exception
            ' Errors are shown with Critical style and not rethrown, so the form stays open and
            ' its fields keep their values.
            ShowErrorMsg(Me.Name, "Show_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A report row's Drill_Down: the next report runs on the row's query and book type, which then
    ''' go back to empty and book 1.
    ''' </summary>
    Private Sub Drill_Down_Report(ByVal Drill_Down_Query As String, ByVal Report_Type As String, ByVal Repor_Book_Type As Integer)
        ' The fields are set before Show_Report because the report builders read them and take no
        ' parameters for them. For example, a brand summary row with Brand_code 12 yields the
        ' template Brand_code={0} filled with that row's value and the type
        ' PurcStatDistInvProdDtl. Show_Report then runs the invoice product detail narrowed to
        ' that brand.
        Drill_Down_Report_Query = Drill_Down_Query
        Drill_Down_Report_Book_Type = Repor_Book_Type
        Show_Report(Report_Type)
        ' The report runs and finishes inside Show_Report, so the fields can be reset straight
        ' after. The reset to an empty query and book 1, the same book type Load sets, makes the
        ' next report-bar click run as a top-level report that replaces MyRep. Show_Report catches
        ' its own errors, so this reset still happens when a report fails.
        Drill_Down_Report_Query = String.Empty
        Drill_Down_Report_Book_Type = 1
    End Sub
#End Region
End Class
