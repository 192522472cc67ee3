' Builds the stock reports of this form that are grouped by one category field, either as group
' summaries (major, minor, inter category) or as product stock ledgers (manufacturer, brand,
' major, minor category). Every method follows the same path: query text from Mod_Webservice_Stock
' built from the form's variant flags and display settings, a drop and refill of one named DataSet
' table, a DataView sorted by group name then item name, and a fresh Bp_Report in Pan_Rep that
' gets its columns from the matching Set_..._Columns call before it is executed and shown. The
' methods share the form-level Sql, MyRep, TmpSqlTable and Drill_Down_Report_* fields.
' Drill_Down_Report_Query decides whether the previous report is disposed or left under the new
' one.
Imports Bp_Panel
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing.Printing
Imports ZendeNo.Bp_Report
Imports Bpartner.Relax_Support
Imports ZendeNo
Imports C1.C1Excel
Imports Newtonsoft.Json

Partial Public Class FrmRep_Stock
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Produces the major category stock summary. The Drill_Down_Report_* fields are passed
    ''' through, so the same method serves both a top-level run and a drill-down run.
    ''' </summary>
    Private Sub Report_MajorGrpSum()
        Dim MyView As New DataView

        Try

            ' The query builder receives every variant flag (brand, style, size and so on) plus
            ' the batch and short-name settings, so the returned SQL already matches the report's
            ' current configuration. It is kept in the shared Sql field because the batch branch
            ' below rewrites it.
            Sql = Mod_Webservice_Stock.Get_Report_Stock_MajGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
            ' The table is removed before the fill so rows from an earlier run are not merged with
            ' the new result under the same table name.
            Con.Remove_DataTable("CurStk_MajorGrpSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_MajorGrpSum_Report", False)

            ' An empty row filter keeps all current rows. Sorting by Maj_Name and then Item_Name
            ' groups each major category's items together and in order, which is the order the
            ' report shows them in.
            MyView = New DataView(Con_DataSet.Tables("CurStk_MajorGrpSum_Report"), "", "Maj_Name, Item_Name", DataViewRowState.CurrentRows)
            ' A report is disposed only on a top-level run. During a drill-down the query is
            ' non-empty, so the old report stays in Pan_Rep beneath the new one and can be
            ' returned to.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            ' Making Pan_Rep the parent adds the report to that panel's controls. With Dock set to
            ' Fill, it covers the whole panel, including any report left behind by a drill-down.
            MyRep.Parent = Pan_Rep

            MyRep.Dock = DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                ' In batch-summary mode the literal book-type condition becomes the @Book@ token,
                ' so the report holds a reusable query template. For example, with book type 5 the
                ' text "Batch_Book_Type = 5" becomes "Batch_Book_Type = @Book@". The match is
                ' exact, including the single spaces around the equals sign.
                MyRep.Report_Query = Replace(Sql, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@")
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            ' The report reads from this sorted view, not from the table, so the grouping order
            ' set above carries through.
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Major Category wise Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            ' Only this summary sets a maximum document width. The ledger reports below set a
            ' minimum width instead, and the minor and inter summaries set neither.
            MyRep.Report_Document_Maximum_Width = 284
            MyRep.Report_DocumentViewer = True

            ' Columns are defined after the view and title are assigned and before Execute,
            ' because Execute renders with whatever columns exist at that point.
            Mod_Webservice_Stock.Set_Report_Stock_MajGrpsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)

            MyRep.Execute()
            ' BringToFront is needed when a drill-down leaves an older report in the panel, since
            ' the new one must sit on top of it.
            MyRep.BringToFront()
            MyRep.Focus()

            ' The handler is attached to the new instance created by this call. Each report built
            ' here can therefore raise its own drill-down into Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Any failure in the query, the fill or the report setup is shown as a critical
            ' message, and the panel keeps whatever it held before the failing step.
            ShowErrorMsg(Me.Name, "Report_MajorGrpSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the major summary, but grouped and sorted by minor category through Min_Name.
    ''' It sets no document width limit.
    ''' </summary>
    Private Sub Report_MinorGrpSum()
        Dim MyView As New DataView
        Try
            Sql = Mod_Webservice_Stock.Get_Report_Stock_MinGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
            Con.Remove_DataTable("CurStk_MinorGrpSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_MinorGrpSum_Report", False)

            ' Rows are ordered by Min_Name then Item_Name, so the items of each minor category
            ' appear together.
            MyView = New DataView(Con_DataSet.Tables("CurStk_MinorGrpSum_Report"), "", "Min_Name, Item_Name", DataViewRowState.CurrentRows)
            ' As above, a non-empty Drill_Down_Report_Query keeps the earlier report alive under
            ' the new one.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep

            MyRep.Dock = DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                ' The batch book-type literal is replaced with @Book@ exactly as in the major
                ' summary, so the rewrite depends on the builder emitting that same text.
                MyRep.Report_Query = Replace(Sql, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@")
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Minor Category wise Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            MyRep.Report_DocumentViewer = True

            Mod_Webservice_Stock.Set_Report_Stock_MinGrpsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_MinorGrpSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Inter category summary. It uses the same steps as the other summaries, with Int_Name as the
    ''' grouping key.
    ''' </summary>
    Private Sub Report_InterGrpSum()
        Dim MyView As New DataView
        Try
            Sql = Mod_Webservice_Stock.Get_Report_Stock_IntGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
            Con.Remove_DataTable("CurStk_InterGrpSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_InterGrpSum_Report", False)

            ' Sorting on Int_Name then Item_Name gives one contiguous block per inter category.
            MyView = New DataView(Con_DataSet.Tables("CurStk_InterGrpSum_Report"), "", "Int_Name, Item_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep

            MyRep.Dock = DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                ' Applies the same book-type placeholder rewrite, which only takes effect in
                ' batch-summary display mode.
                MyRep.Report_Query = Replace(Sql, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@")
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Inter Category wise Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            MyRep.Report_DocumentViewer = True

            Mod_Webservice_Stock.Set_Report_Stock_IntGrpsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_InterGrpSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Manufacturer-wise product stock ledger. Unlike the summaries, the ledger column setup also
    ''' receives the short-name setting.
    ''' </summary>
    Private Sub Report_ProdLedMfrGrpSum()
        Dim MyView As New DataView
        Try
            ' The ledger query builder takes the same argument list as the summary builders. Only
            ' the method called differs.
            Sql = Mod_Webservice_Stock.Get_Report_Stock_ProdLed_MfrGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
            Con.Remove_DataTable("CurStk_ProdLedMfrGrpSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_ProdLedMfrGrpSum_Report", False)

            ' Rows are grouped by Mfr_Name and ordered by item inside each manufacturer.
            MyView = New DataView(Con_DataSet.Tables("CurStk_ProdLedMfrGrpSum_Report"), "", "Mfr_Name, Item_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep

            MyRep.Dock = DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                MyRep.Report_Query = Replace(Sql, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@")
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Mfr wise Product Stock Ledger"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            ' The ledger reports set a minimum document width rather than a maximum. This ledger
            ' and the brand and minor ledgers use 800.
            MyRep.Report_Document_Minimum_Width = 800
            MyRep.Report_DocumentViewer = True

            ' Cfg_show_Short_Name is passed here as well as to the query builder, so the column
            ' layout agrees with the columns the query returns.
            Mod_Webservice_Stock.Set_Report_Stock_ProdLed_MfrGrpsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CurStk_MfrSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Brand-wise product stock ledger, built on the same steps as the manufacturer ledger.
    ''' </summary>
    Private Sub Report_ProdLedBrandGrpSum()
        Dim MyView As New DataView
        Try
            Sql = Mod_Webservice_Stock.Get_Report_Stock_ProdLed_BrandGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
            Con.Remove_DataTable("CurStk_ProdLedBrandGrpSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_ProdLedBrandGrpSum_Report", False)

            ' Grouping key is Brand_Name, then Item_Name within each brand.
            MyView = New DataView(Con_DataSet.Tables("CurStk_ProdLedBrandGrpSum_Report"), "", "Brand_Name, Item_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep

            MyRep.Dock = DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                MyRep.Report_Query = Replace(Sql, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@")
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Brand wise Product Stock Ledger"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            ' Uses the same minimum width of 800 as the manufacturer ledger.
            MyRep.Report_Document_Minimum_Width = 800
            MyRep.Report_DocumentViewer = True

            Mod_Webservice_Stock.Set_Report_Stock_ProdLed_BrandGrpsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CurStk_BrandGrpSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Major category product stock ledger. It reads the same grouping field as the major summary
    ''' but fills its own DataSet table, so the two reports never overwrite each other's rows.
    ''' </summary>
    Private Sub Report_ProdLedMajorGrpSum()
        Dim MyView As New DataView
        Try

            Sql = Mod_Webservice_Stock.Get_Report_Stock_ProdLed_MajGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
            Con.Remove_DataTable("CurStk_ProdLedMajorGrpSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_ProdLedMajorGrpSum_Report", False)

            ' Sorted by Maj_Name then Item_Name, matching the major summary's grouping.
            MyView = New DataView(Con_DataSet.Tables("CurStk_ProdLedMajorGrpSum_Report"), "", "Maj_Name, Item_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep

            MyRep.Dock = DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                MyRep.Report_Query = Replace(Sql, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@")
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Major Category wise Product Stock Ledger"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            ' This ledger's minimum width is 785, not the 800 used by the other ledgers.
            MyRep.Report_Document_Minimum_Width = 785
            MyRep.Report_DocumentViewer = True


            Mod_Webservice_Stock.Set_Report_Stock_ProdLed_MajGrpsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_MajorGrpSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Minor category product stock ledger. It follows the same steps as the other ledgers, using a
    ''' separate table named for this report.
    ''' </summary>
    Private Sub Report_ProdLedMinorGrpSum()
        Dim MyView As New DataView
        Try
            Sql = Mod_Webservice_Stock.Get_Report_Stock_ProdLed_MinGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
            Con.Remove_DataTable("CurStk_ProdLedMinorGrpSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_ProdLedMinorGrpSum_Report", False)

            ' Items are grouped under each Min_Name value.
            MyView = New DataView(Con_DataSet.Tables("CurStk_ProdLedMinorGrpSum_Report"), "", "Min_Name, Item_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep

            MyRep.Dock = DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                MyRep.Report_Query = Replace(Sql, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@")
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = MyView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Minor Category wise Product Stock Ledger"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            ' Minimum document width of 800, as in the manufacturer and brand ledgers.
            MyRep.Report_Document_Minimum_Width = 800
            MyRep.Report_DocumentViewer = True


            Mod_Webservice_Stock.Set_Report_Stock_ProdLed_MinGrpsum_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' The drill-down handler is attached after Execute and display, as in every other
            ' report method here.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_MinorGrpSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
