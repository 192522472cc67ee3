' Builds grouped stock summary reports (by brand, major, minor and inter category, floor, item
' ledger, manufacturer, and brand with items) and shows each one in the form's report panel. Every
' method follows the same pipeline. It asks Mod_Webservice_Stock for a SQL string built from the
' form's shared drill-down state and variant flags, then refills a uniquely named table in
' Con_DataSet and wraps it in a sorted DataView. It then creates a fresh Bp_Report docked in
' Pan_Rep, configures it, sets its columns, calls Execute and subscribes its Drill_Down event to
' Drill_Down_Report. The fields Sql, MyRep, Drill_Down_Report_Query and
' Drill_Down_Report_Book_Type are shared by all methods, and each run overwrites Sql and MyRep.
Imports Newtonsoft.Json

Partial Public Class FrmRep_Stock
    Inherits System.Windows.Forms.Form

#Region "Brand totals"
    ''' <summary>
    ''' Runs the brand summary: fetch the SQL using the current drill-down filter and book type,
    ''' load it, and show it in a new report whose drill-down opens a product summary for the chosen
    ''' brand.
    ''' </summary>
    Private Sub Report_BrandSum()
        Dim DV As DataView = New DataView

        Try
            ' The builder receives the active drill-down filter, so the same method serves a
            ' top-level run and a run narrowed by an earlier drill-down. The text is stored in the
            ' form-wide Sql field, which the batch branch below reads.
            Sql = Mod_Webservice_Stock.Get_Report_Stock_Brandsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type,
                                                                        Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style,
                                                                        Is_Var_Size, Is_Var_Design,
                                                                        Is_Var_Colour, Is_Var_Gender,
                                                                        Is_Var_Material, Cfg_Stock_Without_TAg,
                                                                        Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")
            ' The table named CurStk_BrandSum_Report is removed before filling, so the view built
            ' next sees only this run's result. No other method here uses this table name.
            Con.Remove_DataTable("CurStk_BrandSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_BrandSum_Report", False)

            ' Empty row filter, ascending sort on Brand_Name, current rows only. The view wraps
            ' the DataSet table, so it must be created after the fill.
            DV = New DataView(Con_DataSet.Tables("CurStk_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)

            ' The previous report control is disposed only on a top-level run, when the drill-down
            ' query is empty. During a drill-down the old control stays in Pan_Rep, and the new
            ' one is brought in front of it.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()

            ' A new control is created on every run, so after this line MyRep refers to the report
            ' being built, not the one shown before.
            MyRep = New ZendeNo.Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' In batch-summary mode the report also gets a query template. Replace swaps every
            ' occurrence of the literal text Batch_Book_Type = followed by the current book type
            ' in Sql for Batch_Book_Type = @Book@. With book type 3, Batch_Book_Type = 3 becomes
            ' Batch_Book_Type = @Book@. If the SQL does not contain that exact text, the template
            ' is identical to Sql.
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                Dim Str As String = "Batch_Book_Type = " & Drill_Down_Report_Book_Type
                Dim RepQuery As String = REPLACE(Sql, Str, "Batch_Book_Type = @Book@")
                MyRep.Report_Query = RepQuery
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            ' The view is the data source of the report. The title and period set next only affect
            ' how it is labelled.
            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Brand Stock Summary"
            ' The period text comes from the two date pickers. In this method the dates are not
            ' passed to the query builder.
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' Drill-down settings: a filter template with a {0} slot, the Brand_Code column paired
            ' with it, and ProdSum as the report type named for the next level.
            MyRep.Report_Drill_Down_Query = "Brand_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Brand_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"
            ' Columns are set after all report properties and before Execute. The call receives
            ' the same variant flags, display mode and batch-number setting that were passed to
            ' the query builder.
            Set_Report_Stock_Brandsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size,
                                              Is_Var_Design, Is_Var_Colour, Is_Var_Gender,
                                              Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
            ' Execute runs only after the view, batch template and columns are in place.
            ' BringToFront then puts this report above any report kept from an earlier drill-down
            ' level.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to the newly created control, so each report instance gets
            ' its own subscription routed to Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any exception from query building, loading or report setup skips the remaining steps
            ' and is shown as a critical message labelled with the table name.
            ShowErrorMsg(Me.Name, "CurStk_BrandSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub
#End Region

#Region "MajorCategory totals"
    ''' <summary>
    ''' Same pipeline as the brand summary, grouped by major category: rows are sorted by Maj_Name,
    ''' and drill-down is keyed on Maj_Code to a product summary.
    ''' </summary>
    Private Sub Report_MajorSum()
        Dim DV As DataView = New DataView

        Try
            Sql = Mod_Webservice_Stock.Get_Report_Stock_Majsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type,
                                                                       Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style,
                                                                       Is_Var_Size, Is_Var_Design,
                                                                       Is_Var_Colour, Is_Var_Gender,
                                                                       Is_Var_Material, Cfg_Stock_Without_TAg,
                                                                       Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")

            ' This method uses its own table name, CurStk_MajorSum_Report, so refilling it leaves
            ' the other summaries' tables alone.
            Con.Remove_DataTable("CurStk_MajorSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_MajorSum_Report", False)

            DV = New DataView(Con_DataSet.Tables("CurStk_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)

            ' The same disposal rule applies: the old control is kept when this run comes from a
            ' drill-down.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The book-type placeholder swap is the same as in the brand report. The stored
            ' template differs from Sql only where the exact current book-type condition appears.
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                Dim Str As String = "Batch_Book_Type = " & Drill_Down_Report_Book_Type
                Dim RepQuery As String = REPLACE(Sql, Str, "Batch_Book_Type = @Book@")
                MyRep.Report_Query = RepQuery
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Major Category Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The drill-down filter template and parameter both name Maj_Code, so the code column,
            ' not the Maj_Name sort column, is what identifies the clicked group.
            MyRep.Report_Drill_Down_Query = "Maj_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Maj_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"
            Set_Report_Stock_Majsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size,
                                              Is_Var_Design, Is_Var_Colour, Is_Var_Gender,
                                              Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CurStk_MajorSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "MinorCategory totals"
    ''' <summary>
    ''' Minor category summary: the pipeline is unchanged, the table is CurStk_MinorSum_Report, rows
    ''' are sorted by Min_Name and drill-down is keyed on Min_Code.
    ''' </summary>
    Private Sub Report_MinorSum()
        Dim DV As DataView = New DataView

        Try
            Sql = Mod_Webservice_Stock.Get_Report_Stock_Minsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type,
                                                                       Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style,
                                                                       Is_Var_Size, Is_Var_Design,
                                                                       Is_Var_Colour, Is_Var_Gender,
                                                                       Is_Var_Material, Cfg_Stock_Without_TAg,
                                                                       Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")

            Con.Remove_DataTable("CurStk_MinorSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_MinorSum_Report", False)

            DV = New DataView(Con_DataSet.Tables("CurStk_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)

            ' A top-level run disposes the previous report, while a drill-down run leaves it in
            ' place behind the new one.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                Dim Str As String = "Batch_Book_Type = " & Drill_Down_Report_Book_Type
                Dim RepQuery As String = REPLACE(Sql, Str, "Batch_Book_Type = @Book@")
                MyRep.Report_Query = RepQuery
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Minor Category Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' Minor-category rows drill down on Min_Code to the same ProdSum report type that the
            ' brand and major summaries use.
            MyRep.Report_Drill_Down_Query = "Min_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Min_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"
            Set_Report_Stock_Minsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size,
                                              Is_Var_Design, Is_Var_Colour, Is_Var_Gender,
                                              Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CurStk_MinorSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "ItemCategory totals"
    ''' <summary>
    ''' Inter category summary: the table is CurStk_InterSum_Report, rows are sorted by Int_Name and
    ''' drill-down is keyed on Int_Code to a product summary.
    ''' </summary>
    Private Sub Report_InterSum()
        Dim DV As DataView = New DataView

        Try
            Sql = Mod_Webservice_Stock.Get_Report_Stock_Intsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query,
                                             Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material,
                                             Cfg_Stock_Without_TAg,
                                             Cfg_Stock_Display_By,
                                             LCfg_Show_BatchNo, "")
            Con.Remove_DataTable("CurStk_InterSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_InterSum_Report", False)

            DV = New DataView(Con_DataSet.Tables("CurStk_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)

            ' The previous control is disposed here only when no drill-down query is active.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' In batch-summary mode the Sql text is turned into a template with the @Book@
            ' placeholder, exactly as in the other category summaries.
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                Dim Str As String = "Batch_Book_Type = " & Drill_Down_Report_Book_Type
                Dim RepQuery As String = REPLACE(sql, Str, "Batch_Book_Type = @Book@")
                MyRep.Report_Query = RepQuery
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Inter Category Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The Int_Code column supplies the value for the {0} slot in this drill-down template.
            MyRep.Report_Drill_Down_Query = "Int_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Int_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"

            ' Column setup for this level receives the same flags the query builder saw, so the
            ' shown columns track the variant settings.
            Set_Report_Stock_Intsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design,
                                            Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CurStk_InterSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Floorwise totals"
    ''' <summary>
    ''' Floor-wise summary: rows come from CurStk_FloorSum_Report, are sorted by Floor_Name and
    ''' drill down on Floor_Code to a product summary.
    ''' </summary>
    Private Sub Report_FloorSum()
        Dim DV As DataView = New DataView

        Try
            Sql = Mod_Webservice_Stock.Get_Report_Stock_Floorsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type,
                                                                       Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style,
                                                                       Is_Var_Size, Is_Var_Design,
                                                                       Is_Var_Colour, Is_Var_Gender,
                                                                       Is_Var_Material, Cfg_Stock_Without_TAg,
                                                                       Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")
            Con.Remove_DataTable("CurStk_FloorSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_FloorSum_Report", False)

            DV = New DataView(Con_DataSet.Tables("CurStk_FloorSum_Report"), "", "Floor_Name", DataViewRowState.CurrentRows)

            ' The report is replaced only on a top-level run. A drill-down run stacks the new
            ' floor report over the existing one.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The batch-summary template is built the same way here, storing Batch_Book_Type as
            ' the column the report associates with the book type.
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                Dim Str As String = "Batch_Book_Type = " & Drill_Down_Report_Book_Type
                Dim RepQuery As String = REPLACE(Sql, Str, "Batch_Book_Type = @Book@")
                MyRep.Report_Query = RepQuery
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Floor Wise Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The drill-down template uses Floor_Code as the parameter column and ProdSum as the
            ' next report type.
            MyRep.Report_Drill_Down_Query = "Floor_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Floor_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"

            Set_Report_Stock_Floorsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design,
                                              Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' The drill-down handler is attached after Execute, as in the other methods.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CurStk_InterSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Item Group wise Sum"
    ''' <summary>
    ''' Item ledger: unlike the summaries, the query builder also receives the from and to dates, so
    ''' the date range filters the rows themselves. The method sets no batch-summary template and no
    ''' drill-down query, parameter or report type.
    ''' </summary>
    Private Sub Report_ItemGrpSum_ledger()
        Dim DV As DataView = New DataView

        Try
            Sql = Mod_Webservice_Stock.Get_Report_Stock_ItemGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type,
                                                                            Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style,
                                                                            Is_Var_Size, Is_Var_Design,
                                                                            Is_Var_Colour, Is_Var_Gender,
                                                                            Is_Var_Material, Cfg_Stock_Without_TAg,
                                                                            Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", DtpFromDt.Value, DtpToDt.Value)

            Con.Remove_DataTable("CurStk_ItemGrpSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_ItemGrpSum_Report", False)
            ' The two-key sort groups each item's rows together in date order. Items A and B with
            ' entries on two dates appear as A's two entries by Tran_dt, then B's.
            DV = New DataView(Con_DataSet.Tables("CurStk_ItemGrpSum_Report"), "", "Item_Name,Tran_dt", DataViewRowState.CurrentRows)

            ' Disposal follows the same top-level rule as the summary reports.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Item wise Product Stock Ledger"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' Of the methods here, only the ledger sets a maximum document width. The document
            ' viewer is also switched on for the manufacturer and brand-group reports.
            MyRep.Report_Document_Maximum_Width = 1000
            MyRep.Report_DocumentViewer = True

            ' Ledger columns are set through their own column routine before Execute.
            Set_Report_Stock_ItemGrpsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design,
                                              Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached even though this method configures no drill-down settings on
            ' the report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ItemGrpSum_ledger", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "MFR Sum"
    ''' <summary>
    ''' Manufacturer summary listing items under each manufacturer. The query builder also receives
    ''' Cfg_show_Short_Name, and no drill-down settings are configured.
    ''' </summary>
    Private Sub Report_MfrGrpSum()
        Dim DV As DataView = New DataView

        Try
            Sql = Mod_Webservice_Stock.Get_Report_Stock_MfrGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type,
                                                                      Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style,
                                                                      Is_Var_Size, Is_Var_Design,
                                                                      Is_Var_Colour, Is_Var_Gender,
                                                                      Is_Var_Material, Cfg_Stock_Without_TAg,
                                                                      Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)

            Con.Remove_DataTable("CurStk_MfrGrpSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_MfrGrpSum_Report", False)
            ' Rows are sorted by Mfr_Name, then Item_Name, so items are listed alphabetically
            ' within each manufacturer.
            DV = New DataView(Con_DataSet.Tables("CurStk_MfrGrpSum_Report"), "", "Mfr_Name, Item_Name", DataViewRowState.CurrentRows)

            ' A top-level run disposes the previous report before the manufacturer report is
            ' created.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' The batch-summary branch builds the same @Book@ template from Sql as the category
            ' summaries do.
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                Dim Str As String = "Batch_Book_Type = " & Drill_Down_Report_Book_Type
                Dim RepQuery As String = Replace(Sql, Str, "Batch_Book_Type = @Book@")
                MyRep.Report_Query = RepQuery
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Mfr wise Product Stock Summary"

            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The document viewer is switched on here, as in the ledger and brand-group reports.
            MyRep.Report_DocumentViewer = True
            Set_Report_Stock_MfrGrpsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design,
                                              Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The subscription is made on this new instance even without drill-down properties
            ' set.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CurStk_MfrSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Brand Group sum"
    ''' <summary>
    ''' Brand-group summary listing items under each brand. Like the manufacturer report, it passes
    ''' Cfg_show_Short_Name to the query builder and sets no drill-down properties.
    ''' </summary>
    Private Sub Report_BrandGrpSum()
        Dim DV As DataView = New DataView

        Try
            Sql = Mod_Webservice_Stock.Get_Report_Stock_BrandGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type,
                                                                      Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style,
                                                                      Is_Var_Size, Is_Var_Design,
                                                                      Is_Var_Colour, Is_Var_Gender,
                                                                      Is_Var_Material, Cfg_Stock_Without_TAg,
                                                                      Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)

            Con.Remove_DataTable("CurStk_BrandGrpSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_BrandGrpSum_Report", False)
            ' Rows are sorted by Brand_Name, then Item_Name. Unlike the brand summary, which has
            ' one row per brand, this view lists items inside each brand.
            DV = New DataView(Con_DataSet.Tables("CurStk_BrandGrpSum_Report"), "", "Brand_Name, Item_Name", DataViewRowState.CurrentRows)

            ' The previous control is disposed only when the drill-down query is empty.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' In batch-summary mode the current book-type condition in Sql becomes the @Book@
            ' placeholder in the stored report query.
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                Dim Str As String = "Batch_Book_Type = " & Drill_Down_Report_Book_Type
                Dim RepQuery As String = Replace(Sql, Str, "Batch_Book_Type = @Book@")
                MyRep.Report_Query = RepQuery
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Brand wise Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The document viewer is enabled for this grouped listing.
            MyRep.Report_DocumentViewer = True
            Set_Report_Stock_BrandGrpsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size,
                                              Is_Var_Design, Is_Var_Colour, Is_Var_Gender,
                                              Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' Each new brand-group report gets its own Drill_Down subscription to
            ' Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Failures are shown as a critical message labelled with this method's table name, and
            ' the remaining setup steps are skipped.
            ShowErrorMsg(Me.Name, "CurStk_BrandGrpSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
End Class
