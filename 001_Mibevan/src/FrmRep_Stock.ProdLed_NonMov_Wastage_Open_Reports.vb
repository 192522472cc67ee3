' Builds the stock ledger, distributor, non-moving, expiry, level, tax, wastage, opening, update,
' price and transfer reports of FrmRep_Stock and shows each one as a Bp_Report docked in Pan_Rep.
' Every report follows the same order: get SQL over the work table TmpSqlTable, drop and refill a
' named table in Con_DataSet, wrap it in a sorted DataView, dispose or stack the old report, set
' title, period and columns, Execute, bring it to the front and attach Drill_Down_Report. The
' methods before Show_Stock_Report write this order out in full; the later ones pass their query,
' table name, sort, title, drill column, target type and a column-setup lambda to
' Show_Stock_Report. MyRep, SQL, Drill_Down_Report_Book_Type and Drill_Down_Report_Query are
' shared with the rest of the form, and Drill_Down_Report_Query decides whether the previous
' report is disposed or kept beneath the new one.
Imports System.Data.SqlClient
Imports Bp_Panel
Imports ZendeNo
Imports Mibevan.ModCommon_Variables
Imports System.Math
Imports C1.C1Report
Imports Newtonsoft.Json
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports Microsoft.Office.Interop

Partial Public Class FrmRep_Stock
    Inherits System.Windows.Forms.Form

#Region " Detail Variables & Control Objects Declaration..."

#End Region

#Region "Intergrp ledger summary"

    ''' <summary>
    ''' Builds the product stock ledger grouped by inter category, sorted by category then item.
    ''' In batch-summary mode it can be rerun for another book type.
    ''' </summary>
    Private Sub Report_ProdLedInterGrpSum()

        Dim DV As New DataView
        Try
            ' TmpSqlTable must already hold the rows that BtnShow_Click generated for the period.
            ' Drill_Down_Report_Query is empty on a run from the report bar and carries a filter
            ' such as "Mfr_Code = 'M01'" when the report is opened from another report's row.
            SQL = Mod_Webservice_Stock.Get_Report_Stock_ProdLed_IntGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
            ' Each report owns one table name in Con_DataSet. The remove, the fill and the
            ' DataView lookup below must all use the same string, or the view is built on a
            ' missing or stale table.
            Con.Remove_DataTable("CurStk_ProdLedInterGrpSum_Report", False)
            Con.Fill_DataSet(SQL, "CurStk_ProdLedInterGrpSum_Report", False)
            ' The empty row filter keeps every current row. The sort names columns that the
            ' query must return; a missing column throws here and ends in the error message
            ' below.
            DV = New DataView(Con_DataSet.Tables("CurStk_ProdLedInterGrpSum_Report"), "", "Int_Name, Item_Name", DataViewRowState.CurrentRows)

            ' Only a top-level run (empty drill-down query) disposes the current report. On a
            ' drill-down the previous report is left as a child of Pan_Rep behind the new one,
            ' and MyRep then refers only to the newest instance.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            ' A new control is created on every run, drill-down or not, so every setting below
            ' starts from the control's own defaults and nothing carries over from the previous
            ' report.
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = System.Windows.Forms.DockStyle.Fill


            ' Book-type settings are set only in Batch_Summary mode. In other modes the new
            ' report gets no Report_Query or book-type column.
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                ' Swap the literal book type in the generated SQL for the @Book@ placeholder
                ' so the report can rerun the same query for another book type. Replace here
                ' starts at character 1, changes every occurrence and compares
                ' case-sensitively. The text must match the query builder's "Batch_Book_Type =
                ' " exactly, spacing included; otherwise nothing is swapped and the stored
                ' query keeps the fixed book type.
                MyRep.Report_Query = Replace(SQL, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@", 1, , vbBinaryCompare)
                ' The column name and the current book type are stored next to the query, so the
                ' report has the value that replaced @Book@; with the Load handler's default this
                ' is 1.
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If

            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Inter Category wise Product Stock Ledger"
            ' The period shown is read from the pickers at the time this report runs.
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The ledger asks for at least 800 of document width, while the product ledger below
            ' sets no width at all.
            MyRep.Report_Document_Minimum_Width = 800
            MyRep.Report_DocumentViewer = True
            ' Receives the same variant flags, display mode, batch flag and short-name setting
            ' that built the query. Changing one of the two calls without the other can declare
            ' columns that the view does not have.
            Call Set_Report_Stock_ProdLed_IntGrpsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, Cfg_show_Short_Name)
            MyRep.Execute()
            ' Earlier reports kept by drill-down stay docked Fill in the same panel. Bringing
            ' this one to the front is what makes it the visible one.
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to this new instance after Execute. Each report object
            ' gets exactly one subscription, so a drill-down from any level reaches
            ' Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any failure from the fetch to Execute ends here. A failure before the Dispose above
            ' leaves the previous report on screen; a later one leaves the partly set up new
            ' control in Pan_Rep.
            ShowErrorMsg(Me.Name, "Report_InterGrpSum", ex)
        End Try

    End Sub

#End Region

#Region "product ledger"

    ''' <summary>
    ''' Builds the product-wise stock ledger sorted by item name. It takes the same variant
    ''' flags and display mode as the inter-category report.
    ''' </summary>
    Private Sub Report_ProdLedSum()

        Dim DV As New DataView

        Try

            ' The same inputs as the inter-category ledger, but this query has no group column, so
            ' the rows are keyed by item alone.
            SQL = Mod_Webservice_Stock.Get_Report_Stock_ProdLed_sum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
            Con.Remove_DataTable("StkLed_ProdSum_Report", False)
            Con.Fill_DataSet(SQL, "StkLed_ProdSum_Report", False)
            ' Item_Name is the only sort key, because the product ledger has no category level
            ' above the item.
            DV = New DataView(Con_DataSet.Tables("StkLed_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = System.Windows.Forms.DockStyle.Fill


            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                ' Same placeholder swap as in the inter-category report, with the same
                ' exact-text requirement.
                MyRep.Report_Query = Replace(SQL, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@", 1, , vbBinaryCompare)
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If

            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product wise Stock Ledger"
            ' Unlike the inter-category ledger, no minimum width is set and the document viewer is
            ' not switched on, so the control's defaults apply to both.
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            Call Set_Report_Stock_ProdLed_sum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, Cfg_show_Short_Name)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProdLedSum", ex)
        End Try

    End Sub

#End Region
#Region "product ledger maj det"

    ''' <summary>
    ''' Builds the major category stock report. Its query and columns take no variant flags or
    ''' display mode, and it sets no book-type settings even in batch-summary mode.
    ''' </summary>
    Private Sub Report_ProdLedMajorDetail()

        Dim DV As New DataView

        Try



            ' This query gets only the work table and the two drill-down values. The variant
            ' flags, display mode and short-name setting on screen do not change its result.
            SQL = Mod_Webservice_Stock.Get_Report_Stock_ProdLed_MajDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query)
            Con.Remove_DataTable("CurStk_ProdLedMajorDetail_Report", False)
            Con.Fill_DataSet(SQL, "CurStk_ProdLedMajorDetail_Report", False)
            ' Sorted by Maj_Name only; the sort needs a Maj_Name column in what the query returns.
            DV = New DataView(Con_DataSet.Tables("CurStk_ProdLedMajorDetail_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)


            ' This report has no book-type block, so even in Batch_Summary mode it stores no
            ' Report_Query with the @Book@ placeholder.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = System.Windows.Forms.DockStyle.Fill

            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Category wise Stock(In Litre)"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' This is the one report here that switches on Report_Alternate_Row_Colour; every
            ' other builder sets only Report_Show_AlternateColor, to False.
            MyRep.Report_Alternate_Row_Colour = True
            ' The column setup gets no variant flags, matching the query above, which returns a
            ' fixed set of columns.
            Call Set_Report_Stock_ProdLed_MajDtl_Columns(MyRep, "")
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProdLedMajorDetail", ex)
        End Try

    End Sub

#End Region


#Region "Distributor wise Stock"

    ''' <summary>
    ''' Builds the distributor-wise product stock summary, sorted by distributor then item.
    ''' </summary>
    Private Sub Report_DistributorWise_Stock()

        Dim DV As New DataView
        Try
            SQL = Mod_Webservice_Stock.Get_Report_Stock_DistStock_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
            Con.Remove_DataTable("CurStk_DistGrpSum_Report", False)
            Con.Fill_DataSet(SQL, "CurStk_DistGrpSum_Report", False)
            ' Rows are grouped by distributor name and then listed by item inside each
            ' distributor.
            DV = New DataView(Con_DataSet.Tables("CurStk_DistGrpSum_Report"), "", "Dist_Name, Item_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = System.Windows.Forms.DockStyle.Fill

            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                ' Same placeholder swap as in the inter-category report, with the same
                ' exact-text requirement.
                MyRep.Report_Query = Replace(SQL, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@", 1, , vbBinaryCompare)
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If

            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Distributor wise Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' Caps the document width at 284, the same cap the major category summary uses; the
            ' ledgers here set a minimum instead.
            MyRep.Report_Document_Maximum_Width = 284
            MyRep.Report_DocumentViewer = True
            ' Takes the same variant flags and settings as the distributor query, so the two calls
            ' should be changed together.
            Call Set_Report_Stock_DistStock_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, Cfg_show_Short_Name)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_DistributorWise_Stock", ex)
        End Try

    End Sub

#End Region

#Region "Product wise Non moving Stock"

    ''' <summary>
    ''' Builds the product non-moving stock summary. The manufacturer, brand and major category
    ''' summaries open this report as their drill-down target, passing their filter through
    ''' Drill_Down_Report_Query.
    ''' </summary>
    Private Sub Report_NonMovProdSum()

        Dim DV As New DataView

        Try
            ' When a manufacturer, brand or category summary drills into a row,
            ' Drill_Down_Report_Query holds that row's filter, for example "Brand_Code = 'B07'",
            ' and this query narrows its rows by it.
            SQL = Mod_Webservice_Stock.Get_Report_Stock_Nonmov_Prodsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
            Con.Remove_DataTable("NonMovStk_ProdSum_Report", False)
            Con.Fill_DataSet(SQL, "NonMovStk_ProdSum_Report", False)
            DV = New DataView(Con_DataSet.Tables("NonMovStk_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = System.Windows.Forms.DockStyle.Fill

            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                MyRep.Report_Query = Replace(SQL, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@", 1, , vbBinaryCompare)
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If

            ' No drill-down settings are set here, so the product summary is the last level of the
            ' non-moving chain.
            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Non Moving Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            Call Set_Report_Stock_NonMov_ProdSum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, Cfg_show_Short_Name)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_NonMovProdSum", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the manufacturer non-moving stock summary. Its query takes only the display mode,
    ''' not the variant flags.
    ''' </summary>
    Private Sub Report_NonMovMfrSum()

        Dim DV As New DataView

        Try
            ' The query gets the display mode but no variant flags, so manufacturer rows are not
            ' split by variant.
            SQL = Mod_Webservice_Stock.Get_Report_Stock_NonMov_Mfrsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, CInt(Cfg_Stock_Display_By))
            Con.Remove_DataTable("NonMovStk_MfrSum_Report", False)
            Con.Fill_DataSet(SQL, "NonMovStk_MfrSum_Report", False)
            ' Sorted by manufacturer name; the code used for drilling is a separate column,
            ' Mfr_Code.
            DV = New DataView(Con_DataSet.Tables("NonMovStk_MfrSum_Report"), "", "Mfr_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = System.Windows.Forms.DockStyle.Fill


            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                MyRep.Report_Query = Replace(SQL, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@", 1, , vbBinaryCompare)
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If

            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Mfr Non Moving Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' Drill-down settings: {0} in the query template is filled from the column named
            ' in Report_Drill_Down_Param, and the report type names the report to open. The
            ' manufacturer, brand and major category summaries all drill to NonMovProdSum, so
            ' these column codes must be ones the product query accepts as a filter.
            MyRep.Report_Drill_Down_Query = "Mfr_Code = '{0}'"
            ' The column read from the clicked row to fill {0}. With Mfr_Code M01 the product
            ' report receives "Mfr_Code = 'M01'".
            MyRep.Report_Drill_Down_Param = "Mfr_Code"
            MyRep.Report_Drill_Down_Report_Type = "NonMovProdSum"
            Call Set_Report_Stock_NonMov_Mfrsum_Columns(MyRep, "")
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_NonMovMfrSum", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the brand non-moving stock summary. Drilling into a row opens the product summary
    ''' filtered by Brand_Code.
    ''' </summary>
    Private Sub Report_NonMovBrandSum()

        Dim DV As New DataView

        Try
            ' Same inputs as the manufacturer query: display mode without variant flags.
            SQL = Mod_Webservice_Stock.Get_Report_Stock_NonMov_Brandsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, CInt(Cfg_Stock_Display_By))
            Con.Remove_DataTable("NonMovStk_BrandSum_Report", False)
            Con.Fill_DataSet(SQL, "NonMovStk_BrandSum_Report", False)
            DV = New DataView(Con_DataSet.Tables("NonMovStk_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = System.Windows.Forms.DockStyle.Fill

            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                MyRep.Report_Query = Replace(SQL, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@", 1, , vbBinaryCompare)
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If

            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Brand Non Moving Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The template and the parameter name the same column, so the clicked row's Brand_Code
            ' fills the quotes.
            MyRep.Report_Drill_Down_Query = "Brand_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Brand_Code"
            MyRep.Report_Drill_Down_Report_Type = "NonMovProdSum"
            Call Set_Report_Stock_NonMov_Brandsum_Columns(MyRep, "")
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_NonMovBrandSum", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the major category non-moving stock summary. Drilling into a row opens the
    ''' product summary filtered by Maj_Code.
    ''' </summary>
    Private Sub Report_NonMovMajorSum()

        Dim DV As New DataView

        Try
            ' Same inputs as the manufacturer and brand queries.
            SQL = Mod_Webservice_Stock.Get_Report_Stock_NonMov_Majsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, CInt(Cfg_Stock_Display_By))
            Con.Remove_DataTable("NonMovStk_MajorSum_Report", False)
            Con.Fill_DataSet(SQL, "NonMovStk_MajorSum_Report", False)
            DV = New DataView(Con_DataSet.Tables("NonMovStk_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = System.Windows.Forms.DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                MyRep.Report_Query = Replace(SQL, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@", 1, , vbBinaryCompare)
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = DV


            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Major Category Non Moving Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The third summary that drills into NonMovProdSum, here by major category code.
            MyRep.Report_Drill_Down_Query = "Maj_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Maj_Code"
            MyRep.Report_Drill_Down_Report_Type = "NonMovProdSum"
            Call Set_Report_Stock_NonMov_Majsum_Columns(MyRep, "")
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_NonMovMajorSum", ex)
        End Try

    End Sub

#End Region


#Region "Wastage, opening, transfer and level reports"
    ''' <summary>The company of the location transfer reports (0: all), as on the other report screens.</summary>
    Dim Prop_Multiple_Company_Code As Integer

    ''' <summary>
    ''' Shows one stock report in Pan_Rep as the other reports of the screen do: the rows of Sql_Query
    ''' sorted by Sort_Column, a drill-down on Drill_Column into Drill_Type when one is given.
    ''' </summary>
    Private Sub Show_Stock_Report(ByVal Sql_Query As String, ByVal Table_Name As String, ByVal Sort_Column As String, ByVal Title As String,
                                  ByVal Drill_Column As String, ByVal Drill_Type As String, ByVal Set_Columns As Action(Of Bp_Report))
        Try
            ' Stored in the shared SQL field, as the longer builders store theirs, before the fill
            ' runs it.
            SQL = Sql_Query
            ' The named table is dropped before the fill so that rows from an earlier run of the
            ' same report cannot stay in it.
            Con.Remove_DataTable(Table_Name, False)
            Con.Fill_DataSet(SQL, Table_Name, False)
            ' The same rule as the longer builders: a run from the report bar disposes the old
            ' report, while a drill-down keeps it beneath the new one.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            ' This helper never sets Report_Query or the book-type column, whatever the display
            ' mode, so none of its reports get the @Book@ placeholder.
            MyRep = New Bp_Report With {.Parent = Pan_Rep, .Dock = DockStyle.Fill}
            ' An empty Sort_Column leaves the rows in the order the table holds them; the level,
            ' tax and transfer summary reports pass an empty sort.
            MyRep.Report_View = New DataView(Con_DataSet.Tables(Table_Name), "", Sort_Column, DataViewRowState.CurrentRows)
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = Title
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' An empty Drill_Column means no drill-down. Otherwise the template is built from it:
            ' "Mfr_Code" gives "Mfr_Code = '{0}'", filled from the clicked row's Mfr_Code.
            If Drill_Column <> "" Then
                MyRep.Report_Drill_Down_Query = Drill_Column & " = '{0}'"
                MyRep.Report_Drill_Down_Param = Drill_Column
                MyRep.Report_Drill_Down_Report_Type = Drill_Type
            End If
            ' Called after the view is set and before Execute; each caller's lambda binds its own
            ' flags, so this helper has no need to know them.
            Set_Columns(MyRep)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached even to reports without drill settings, the same as in the
            ' longer builders.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' The report title is passed with the error, so the message names the report that
            ' failed.
            ShowErrorMsg(Me.Name, "Show_Stock_Report", ex, Title)
        End Try
    End Sub

    Private Sub Report_NonMovMinorSum()
        ' Drills into NonMovProdSum by Min_Code, like the major category summary does by Maj_Code.
        Show_Stock_Report(Get_Report_Stock_NonMov_Minsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, CInt(Cfg_Stock_Display_By)),
                          "NonMovStk_MinorSum_Report", "Min_Name", "Minor Category Non Moving Stock Summary", "Min_Code", "NonMovProdSum", Sub(R) Set_Report_Stock_NonMov_Minsum_Columns(R, ""))
    End Sub

    Private Sub Report_NonMovInterSum()
        ' Drills into NonMovProdSum by Int_Code.
        Show_Stock_Report(Get_Report_Stock_NonMov_Intsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, CInt(Cfg_Stock_Display_By)),
                          "NonMovStk_InterSum_Report", "Int_Name", "Inter Category Non Moving Stock Summary", "Int_Code", "NonMovProdSum", Sub(R) Set_Report_Stock_NonMov_Intsum_Columns(R, ""))
    End Sub

    Private Sub Report_ExpiredStockProSum()
        ' Receives the same variant flags and settings as the ledgers; it has no drill column, so
        ' a row cannot be opened further.
        Show_Stock_Report(Get_Report_Stock_Expired_Prodsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, "", Cfg_show_Short_Name),
                          "Expired_ProdSum_Report", "Item_Name", "Product Expired Stock Summary", "", "", Sub(R) Set_Report_Stock_Expired_ProdSum_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, Cfg_show_Short_Name))
    End Sub

    Private Sub Report_ExpiryStockProSum()
        ' This is the one query here that also gets the picker values, with their time of day,
        ' whereas BtnShow_Click passes the dates with .Date.
        Show_Stock_Report(Get_Report_Stock_Expiry_Prodsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, "", Cfg_show_Short_Name, DtpFromDt.Value, DtpToDt.Value),
                          "Expiry_ProdSum_Report", "Item_Name", "Product Expiry Stock Summary", "", "", Sub(R) Set_Report_Stock_Expiry_ProdSum_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, CInt(Cfg_Stock_Display_By), LCfg_Show_BatchNo, Cfg_show_Short_Name))
    End Sub

    Private Sub Report_StkBlwMin()
        ' The empty sort keeps the rows in the order the query returned them.
        Show_Stock_Report(Get_Report_Stock_Blw_Min_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, CInt(Cfg_Stock_Display_By)),
                          "Stock_BlwMin_Report", "", "Stock Below Minimum Level", "", "", Sub(R) Set_Report_Stock_Blw_Min_Columns(R, ""))
    End Sub

    Private Sub Report_StkAbwMax()
        ' Same shape as the below-minimum report: display mode only, no sort and no drill-down.
        Show_Stock_Report(Get_Report_Stock_Abv_Max_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, CInt(Cfg_Stock_Display_By)),
                          "Stock_AbvMax_Report", "", "Stock Above Maximum Level", "", "", Sub(R) Set_Report_Stock_Abv_Max_Columns(R, ""))
    End Sub

    Private Sub Report_TaxStock()
        ' Unsorted, with no drill-down; the columns come from Set_Report_Stock_Tax_wise_Columns
        ' alone.
        Show_Stock_Report(Get_Report_Stock_Tax_Wise_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, CInt(Cfg_Stock_Display_By)),
                          "Stock_TaxWise_Report", "", "Tax Wise Current Stock", "", "", Sub(R) Set_Report_Stock_Tax_wise_Columns(R, ""))
    End Sub

    Private Sub Report_WastProdSum()
        ' The middle level of the wastage chain: a row opens WastProdDtl filtered by its
        ' Item_Code.
        Show_Stock_Report(Get_Report_Stock_Wastage_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Wast_ProdSum_Report", "Item_Name", "Product Wastage Summary", "Item_Code", "WastProdDtl", Sub(R) Set_Report_Stock_Wastage_ProdSum_Columns(R, ""))
    End Sub

    Private Sub Report_WastMfrSum()
        ' The manufacturer, brand and category wastage summaries all drill into WastProdSum, each
        ' by its own code column.
        Show_Stock_Report(Get_Report_Stock_Wastage_MfrSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Wast_MfrSum_Report", "Mfr_Name", "Mfr Wastage Summary", "Mfr_Code", "WastProdSum", Sub(R) Set_Report_Stock_Wastage_MfrSum_Columns(R, ""))
    End Sub

    Private Sub Report_WastBrandSum()
        Show_Stock_Report(Get_Report_Stock_Wastage_BrandSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Wast_BrandSum_Report", "Brand_Name", "Brand Wastage Summary", "Brand_Code", "WastProdSum", Sub(R) Set_Report_Stock_Wastage_BrandSum_Columns(R, ""))
    End Sub

    Private Sub Report_WastMajorSum()
        Show_Stock_Report(Get_Report_Stock_Wastage_MajorSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Wast_MajorSum_Report", "Maj_Name", "Major Category Wastage Summary", "Maj_Code", "WastProdSum", Sub(R) Set_Report_Stock_Wastage_MajorSum_Columns(R, ""))
    End Sub

    Private Sub Report_WastMinorSum()
        Show_Stock_Report(Get_Report_Stock_Wastage_MinorSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Wast_MinorSum_Report", "Min_Name", "Minor Category Wastage Summary", "Min_Code", "WastProdSum", Sub(R) Set_Report_Stock_Wastage_MinorSum_Columns(R, ""))
    End Sub

    Private Sub Report_WastInterSum()
        ' The last of the wastage group summaries, drilling by Int_Code into WastProdSum.
        Show_Stock_Report(Get_Report_Stock_Wastage_InterSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Wast_InterSum_Report", "Int_Name", "Inter Category Wastage Summary", "Int_Code", "WastProdSum", Sub(R) Set_Report_Stock_Wastage_InterSum_Columns(R, ""))
    End Sub

    Private Sub Report_WastProdDtl()
        ' The end of the wastage chain: variant flags shape both the query and the columns, and no
        ' drill column is given.
        Show_Stock_Report(Get_Report_Stock_Wastage_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material),
                          "Wast_ProdDtl_Report", "Item_Name", "Product Wastage Detail", "", "", Sub(R) Set_Report_Stock_Wastage_ProdDtl_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material))
    End Sub

    Private Sub Report_OpenProdSum()
        ' The opening chain mirrors the wastage one: group summaries open OpenProdSum, and
        ' OpenProdSum opens OpenProdDtl by Item_Code.
        Show_Stock_Report(Get_Report_Stock_Opening_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Open_ProdSum_Report", "Item_Name", "Product Opening Stock Summary", "Item_Code", "OpenProdDtl", Sub(R) Set_Report_Stock_Opening_ProdSum_Columns(R, ""))
    End Sub

    Private Sub Report_OpenMfrSum()
        ' Drills by Mfr_Code into the product opening summary.
        Show_Stock_Report(Get_Report_Stock_Opening_Mfr_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Open_MfrSum_Report", "Mfr_Name", "Mfr Opening Stock Summary", "Mfr_Code", "OpenProdSum", Sub(R) Set_Report_Stock_Opening_Mfr_Columns(R, ""))
    End Sub

    Private Sub Report_OpenBrandSum()
        Show_Stock_Report(Get_Report_Stock_Opening_Brand_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Open_BrandSum_Report", "Brand_Name", "Brand Opening Stock Summary", "Brand_Code", "OpenProdSum", Sub(R) Set_Report_Stock_Opening_Brand_Columns(R, ""))
    End Sub

    Private Sub Report_OpenMajorSum()
        Show_Stock_Report(Get_Report_Stock_Opening_Major_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Open_MajorSum_Report", "Maj_Name", "Major Category Opening Stock Summary", "Maj_Code", "OpenProdSum", Sub(R) Set_Report_Stock_Opening_Major_Columns(R, ""))
    End Sub

    Private Sub Report_OpenMinorSum()
        Show_Stock_Report(Get_Report_Stock_Opening_Minor_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Open_MinorSum_Report", "Min_Name", "Minor Category Opening Stock Summary", "Min_Code", "OpenProdSum", Sub(R) Set_Report_Stock_Opening_Minor_Columns(R, ""))
    End Sub

    Private Sub Report_OpenInterSum()
        Show_Stock_Report(Get_Report_Stock_Opening_Inter_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "Open_InterSum_Report", "Int_Name", "Inter Category Opening Stock Summary", "Int_Code", "OpenProdSum", Sub(R) Set_Report_Stock_Opening_Inter_Columns(R, ""))
    End Sub

    Private Sub Report_OpenProdDtl()
        ' The end of the opening chain, taking variant flags for both the query and the columns.
        Show_Stock_Report(Get_Report_Stock_Opening_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material),
                          "Open_ProdDtl_Report", "Item_Name", "Product Opening Stock Detail", "", "", Sub(R) Set_Report_Stock_Opening_ProdDtl_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material))
    End Sub

    Private Sub Report_StkUpdtProdDtl()
        ' The stock update detail has no drill column and takes the same variant flags for its
        ' query and its columns.
        Show_Stock_Report(Get_Report_Stock_Update_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material),
                          "StkUpdt_ProdDtl_Report", "Item_Name", "Stock Update Product Detail", "", "", Sub(R) Set_Report_Stock_Update_ProdDtl_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material))
    End Sub

    Private Sub Report_SPUpdtProdDtl()
        ' The same False flag goes to the query and to the columns; the two should stay equal so
        ' that the columns match the query.
        Show_Stock_Report(Get_Report_Stock_Sp_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, False),
                          "SPUpdt_ProdDtl_Report", "Item_Name", "Selling Price Update Detail", "", "", Sub(R) Set_Report_Stock_Sp_ProdDtl_Columns(R, "", False))
    End Sub

    Private Sub Report_PriceConfirmDtl()
        ' Sorted by Pc_No rather than by item, so the rows of one price confirmation stay
        ' together.
        Show_Stock_Report(Get_Report_Stock_pricecnfm_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "PriceConfirm_ProdDtl_Report", "Pc_No", "Price Confirmation Detail", "", "", Sub(R) Set_Report_Stock_pricecnfm_ProdDtl_Columns(R, ""))
    End Sub

    Private Sub Report_LocaTransSum()
        ' Passes the company code that Load derived from Login_Comp, so the transfer rows follow
        ' the login company.
        Show_Stock_Report(Get_Report_Stock_LocTrnsfer_Sum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Prop_Multiple_Company_Code),
                          "LocTrans_Sum_Report", "", "Location Transfer Summary", "", "", Sub(R) Set_Report_Stock_LocTrnsfer_Sum_Columns(R, ""))
    End Sub

    Private Sub Report_LocaTransDetail()
        ' The transfer detail takes the company code and the variant flags, and it is sorted by
        ' item.
        Show_Stock_Report(Get_Report_Stock_LocTransfer_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Prop_Multiple_Company_Code, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material),
                          "LocTrans_ProdDtl_Report", "Item_Name", "Location Transfer Detail", "", "", Sub(R) Set_Report_Stock_LocTransfer_ProdDtl_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material))
    End Sub

    Private Sub Report_SplitStockDtl()
        ' The split stock detail takes no variant flags and has no drill-down.
        Show_Stock_Report(Get_Report_Stock_SpStk_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query),
                          "SplitStock_ProdDtl_Report", "Item_Name", "Split Stock Detail", "", "", Sub(R) Set_Report_Stock_SpStk_ProdDtl_Columns(R, ""))
    End Sub

#End Region
End Class
