' Runs stock reports inside a Windows form. Show_Report maps a report name to one Report_ method.
' Each of those builds an SQL string through a query helper, loads the rows into a named table of
' the shared data set, and shows them in a new Bp_Report docked in Pan_Rep. TmpSqlTable,
' LCfg_Show_BatchNo, the Is_Var_ flags and the two drill-down fields are shared by every report
' method. A report that sets drill-down parameters raises Drill_Down for a clicked row;
' Drill_Down_Report stores that row's filter and book type, reruns Show_Report with the target
' name, then clears them.
Imports Bpartner.Editing
Imports Bp_Panel
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Net.Mail
Imports System.Windows.Forms.DataVisualization.Charting
Imports C1.Win.C1Report
Imports ZendeNo
Imports Newtonsoft.Json
Imports System.Data.OleDb


Imports cor = System.Math
Partial Public Class FrmRep_Stock
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed unchanged as the first argument to every query helper called in this form.
    ''' </summary>
    Dim TmpSqlTable As String
    ''' <summary>
    ''' Empty for a report opened directly, and set only while Drill_Down_Report runs a report. Each
    ''' Report_ method forwards it to its query helper. It also uses it to decide whether the
    ''' current MyRep is disposed before the new one is built.
    ''' </summary>
    Dim Drill_Down_Report_Query As String
    Dim Drill_Down_Report_Book_Type As Integer
    ''' <summary>
    ''' The report control now on top of Pan_Rep; each Report_ method assigns a new instance here.
    ''' </summary>
    Dim MyRep As Bp_Report
    Dim LCfg_Show_BatchNo As Boolean
    ''' <summary>
    ''' These flags and LCfg_Show_BatchNo are passed in the same order to each report's query helper
    ''' and its column helper. Both calls therefore see the same settings, and any new flag has to
    ''' be added to both calls.
    ''' </summary>
    Dim Is_Var_Brand As Boolean
    Dim Is_Var_Style As Boolean
    Dim Is_Var_Design As Boolean
    Dim Is_Var_Colour As Boolean
    Dim Is_Var_Size As Boolean
    Dim Is_Var_Gender As Boolean
    Dim Is_Var_Material As Boolean
    Friend WithEvents DtpToDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpFromDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents Pan_Rep As Bp_Panel.Bp_Panel

    ''' <summary>
    ''' Compares the upper-cased name against a fixed chain of keys and runs at most one report
    ''' method, the first key that matches.
    ''' </summary>
    Private Sub Show_Report(ByVal Rep_Type As String)
        Try
            With Rep_Type.ToUpper
                ' Both sides are upper-cased, so the match ignores case: "prodsum", "PRODSUM" and
                ' "ProdSum" all run Report_ProdSum.
                If .ToUpper = "ProdSum".ToUpper Then
                    Call Report_ProdSum()

                ElseIf .ToUpper = "AgeProdSum".ToUpper Then
                    Call Report_AgeProdSum()

                ElseIf .ToUpper = "MfrSum".ToUpper Then
                    Call Report_MfrSum()

                ElseIf .ToUpper = "BrandSum".ToUpper Then
                    Call Report_BrandSum()

                ElseIf .ToUpper = "MajorSum".ToUpper Then
                    Call Report_MajorSum()

                ElseIf .ToUpper = "MinorSum".ToUpper Then
                    Call Report_MinorSum()

                ElseIf .ToUpper = "InterSum".ToUpper Then
                    Call Report_InterSum()

                ElseIf .ToUpper = "FloorSum".ToUpper Then
                    Call Report_FloorSum()

                ElseIf .ToUpper = "MfrGrpSum".ToUpper Then
                    Call Report_MfrGrpSum()

                ElseIf .ToUpper = "BrandGrpSum".ToUpper Then
                    Call Report_BrandGrpSum()

                ElseIf .ToUpper = "MajorGrpSum".ToUpper Then
                    Call Report_MajorGrpSum()

                ' The key ItemGrpwithDtl runs Report_ProdGrpSum, while ItemGrpSum further down
                ' runs Report_ItemGrpSum_ledger and DistGrpSum runs Report_DistributorWise_Stock.
                ' When tracing a menu entry, search by key rather than by method name.
                ElseIf .ToUpper = "ItemGrpwithDtl".ToUpper Then
                    Call Report_ProdGrpSum()

                ElseIf .ToUpper = "MinorGrpSum".ToUpper Then
                    Call Report_MinorGrpSum()

                ElseIf .ToUpper = "InterGrpSum".ToUpper Then
                    Call Report_InterGrpSum()

                ElseIf .ToUpper = "DistGrpSum".ToUpper Then
                    Call Report_DistributorWise_Stock()

                ElseIf .ToUpper = "ProdLedSum".ToUpper Then
                    Call Report_ProdLedSum()

                ElseIf .ToUpper = "ItemGrpSum".ToUpper Then
                    Call Report_ItemGrpSum_ledger()

                ElseIf .ToUpper = "ProdLedMfrGrpSum".ToUpper Then
                    Call Report_ProdLedMfrGrpSum()

                ElseIf .ToUpper = "ProdLedBrandGrpSum".ToUpper Then
                    Call Report_ProdLedBrandGrpSum()

                ElseIf .ToUpper = "ProdLedMajorGrpSum".ToUpper Then
                    Call Report_ProdLedMajorGrpSum()

                ElseIf .ToUpper = "ProdLedMinorGrpSum".ToUpper Then
                    Call Report_ProdLedMinorGrpSum()

                ElseIf .ToUpper = "ProdLedInterGrpSum".ToUpper Then
                    Call Report_ProdLedInterGrpSum()

                ElseIf .ToUpper = "ProdLedMajorDtl".ToUpper Then
                    Call Report_ProdLedMajorDetail()

                ElseIf .ToUpper = "NonMovProdSum".ToUpper Then
                    Call Report_NonMovProdSum()

                ElseIf .ToUpper = "NonMovMfrSum".ToUpper Then
                    Call Report_NonMovMfrSum()

                ElseIf .ToUpper = "NonMovBrandSum".ToUpper Then
                    Call Report_NonMovBrandSum()

                ElseIf .ToUpper = "NonMovMajorSum".ToUpper Then
                    Call Report_NonMovMajorSum()

                ElseIf .ToUpper = "NonMovMinorSum".ToUpper Then
                    Call Report_NonMovMinorSum()

                ElseIf .ToUpper = "NonMovInterSum".ToUpper Then
                    Call Report_NonMovInterSum()

                ElseIf .ToUpper = "ExpiredStockProSum".ToUpper Then
                    Call Report_ExpiredStockProSum()

                ElseIf .ToUpper = "ExpiryStockProSum".ToUpper Then
                    Call Report_ExpiryStockProSum()

                ElseIf .ToUpper = "StockBelowMinLevel".ToUpper Then
                    Call Report_StkBlwMin()

                ElseIf .ToUpper = "StockAboveMaxLevel".ToUpper Then
                    Call Report_StkAbwMax()

                ElseIf .ToUpper = "WastProdSum".ToUpper Then
                    Call Report_WastProdSum()

                ElseIf .ToUpper = "WastMfrSum".ToUpper Then
                    Call Report_WastMfrSum()

                ElseIf .ToUpper = "WastBrandSum".ToUpper Then
                    Call Report_WastBrandSum()

                ElseIf .ToUpper = "WastMajorSum".ToUpper Then
                    Call Report_WastMajorSum()

                ElseIf .ToUpper = "WastMinorSum".ToUpper Then
                    Call Report_WastMinorSum()

                ElseIf .ToUpper = "WastInterSum".ToUpper Then
                    Call Report_WastInterSum()

                ElseIf .ToUpper = "WastProdDtl".ToUpper Then
                    Call Report_WastProdDtl()

                ElseIf .ToUpper = "OpenProdSum".ToUpper Then
                    Call Report_OpenProdSum()

                ElseIf .ToUpper = "OpenMfrSum".ToUpper Then
                    Call Report_OpenMfrSum()

                ElseIf .ToUpper = "OpenBrandSum".ToUpper Then
                    Call Report_OpenBrandSum()

                ElseIf .ToUpper = "OpenMajorSum".ToUpper Then
                    Call Report_OpenMajorSum()

                ElseIf .ToUpper = "OpenMinorSum".ToUpper Then
                    Call Report_OpenMinorSum()

                ElseIf .ToUpper = "OpenInterSum".ToUpper Then
                    Call Report_OpenInterSum()

                ElseIf .ToUpper = "OpenProdDtl".ToUpper Then
                    Call Report_OpenProdDtl()

                ElseIf .ToUpper = "StkUpdtProdDtl".ToUpper Then
                    Call Report_StkUpdtProdDtl()

                ElseIf .ToUpper = "SPUpdtProdDtl".ToUpper Then
                    Call Report_SPUpdtProdDtl()

                ElseIf .ToUpper = "PriceConfirmDtl".ToUpper Then
                    Call Report_PriceConfirmDtl()

                ElseIf .ToUpper = "LocaTransSum".ToUpper Then
                    Call Report_LocaTransSum()

                ElseIf .ToUpper = "LocaTransDetail".ToUpper Then
                    Call Report_LocaTransDetail()

                ElseIf .ToUpper = "SplitStockDetail".ToUpper Then
                    Call Report_SplitStockDtl()

                ElseIf .ToUpper = "TaxCurStock".ToUpper Then
                    Call Report_TaxStock()
                End If
            End With
            ' Sends a Tab keystroke to the active control after the report is shown. A name that
            ' matches no key builds no report, but the Tab is still sent.
            SendKeys.Send("{Tab}")
        Catch ex As Exception
            ' Each Report_ method catches its own errors, so this handler sees failures in the
            ' dispatch itself and in SendKeys. Because no exception leaves this method,
            ' Drill_Down_Report's reset lines always run.
            Call ShowErrorMsg(Me.Name, "Show_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the age-wise product summary the same way as Report_ProdSum. It sorts by Item_Name
    ''' instead of Item_Code, never sets the batch-summary query, and sets no drill-down target.
    ''' </summary>
    Private Sub Report_AgeProdSum()
        Dim DV As New DataView
        Try
            Sql = Get_Report_Stock_Agesum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")
            ' The table is removed by name and then filled again under the same name, so the view
            ' below reads only this run's rows.
            Con.Remove_DataTable("CurStk_AgeProdSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_AgeProdSum_Report", False)
            ' The view uses no row filter, only current rows, and is sorted by Item_Name.
            DV = New DataView(Con_DataSet.Tables!CurStk_AgeProdSum_Report, "", "Item_Name", DataViewRowState.CurrentRows)
            ' A directly opened report disposes the previous control. During a drill-down the
            ' query is non-empty, so the previous report stays in Pan_Rep underneath the new one,
            ' which is docked to fill and brought to front.
            If Drill_Down_Report_Query = String.Empty And (Not MyRep Is Nothing) Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            Dim Set_Col As String = ""
            Set_Report_Stock_Agesum_Columns(MyRep, Set_Col, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to this new instance only. A report left underneath by a
            ' drill-down keeps its own handler.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "CurStk_AgeProdSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Current-stock summary per product, sorted by Item_Code. It is also the target that
    ''' Report_MfrSum drills down into, in which case Drill_Down_Report_Query filters it to one
    ''' manufacturer.
    ''' </summary>
    Private Sub Report_ProdSum()
        Dim DV As New DataView
        Dim Set_Col As String = ""
        Try
            Sql = Get_Report_Stock_Prodsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Set_Col)
            Con.Remove_DataTable("CurStk_ProdSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_ProdSum_Report", False)
            DV = New DataView(Con_DataSet.Tables!CurStk_ProdSum_Report, "", "Item_Code", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And (Not MyRep Is Nothing) Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                ' Text replacement turns the run's book type into a marker that Bp_Report can
                ' substitute later. With book type 1, "Batch_Book_Type = 1" in the SQL becomes
                ' "Batch_Book_Type = @Book@". If the SQL does not contain that exact text,
                ' Report_Query is the SQL unchanged.
                MyRep.Report_Query = Replace(Sql, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@")
                ' Tells the control which column holds the book type and which book type this run
                ' used, alongside the marked query above.
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            Dim Col_Str As String = ""
            ' Col_Str is a separate empty string from the Set_Col handed to the query helper
            ' above.
            Set_Report_Stock_Prodsum_Columns(MyRep, Col_Str, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "CurStk_ProdSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Runs for the key ItemGrpwithDtl and follows the Report_ProdSum steps, including the
    ''' batch-summary query. It is the only report here that turns on the document viewer and sets a
    ''' maximum document width. Its error title is the method name rather than the table name.
    ''' </summary>
    Private Sub Report_ProdGrpSum()
        Dim DV As New DataView
        Dim I_F As String = ""
        Try
            Sql = Get_Report_Stock_ProdGrpsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, I_F)
            Con.Remove_DataTable("CurStk_ProdGrpSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_ProdGrpSum_Report", False)
            DV = New DataView(Con_DataSet.Tables!CurStk_ProdGrpSum_Report, "", "Item_Code", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And (Not MyRep Is Nothing) Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                MyRep.Report_Query = Replace(Sql, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@")
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = DV
            MyRep.Report_DocumentViewer = True
            MyRep.Report_Document_Maximum_Width = 284
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Group stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            Dim Set_Col As String = ""
            Set_Report_Stock_ProdGrpsum_Columns(MyRep, Set_Col, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Report_ProdGrpSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Manufacturer summary sorted by Mfr_Name. It is the one report in this part that sets a
    ''' drill-down, so a clicked row opens the product summary for that manufacturer.
    ''' </summary>
    Private Sub Report_MfrSum()
        Dim DV As New DataView
        Try
            Sql = Get_Report_Stock_Mfrsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")
            Con.Remove_DataTable("CurStk_MfrSum_Report", False)
            Con.Fill_DataSet(Sql, "CurStk_MfrSum_Report", False)
            DV = New DataView(Con_DataSet.Tables!CurStk_MfrSum_Report, "", "Mfr_Name", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And (Not MyRep Is Nothing) Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
                MyRep.Report_Query = Replace(Sql, "Batch_Book_Type = " & Drill_Down_Report_Book_Type, "Batch_Book_Type = @Book@")
                MyRep.Report_Book_Type_Column = "Batch_Book_Type"
                MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            End If
            MyRep.Report_View = DV
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Mfr Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' This is a format string, and {0} takes the clicked row's Mfr_Code value. For
            ' example, a row with code M01 gives the filter Mfr_Code = 'M01', which becomes
            ' Drill_Down_Report_Query for the next report. Bp_Report doubles a quote in the value
            ' before it is inserted.
            MyRep.Report_Drill_Down_Query = "Mfr_Code = '{0}'"
            ' The clicked row's Mfr_Code fills the {0} of the query above. Bp_Report then raises
            ' Drill_Down with the filter, "ProdSum" and its book type. Drill_Down_Report passes
            ' these through Show_Report to Report_ProdSum, and this manufacturer report stays in
            ' Pan_Rep beneath it.
            MyRep.Report_Drill_Down_Param = "Mfr_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"
            Dim Set_Col As String = ""
            Set_Report_Stock_Mfrsum_Columns(MyRep, Set_Col, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "CurStk_MfrSum_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    ''' <summary>
    ''' The stock reports FrmMain opens this form for (Report_Type); the current stock (4005) sets none.
    ''' </summary>
    Public Enum Report_Stock
        ''' <summary>
        ''' Current_Stock is the first member, so it is what Report_Type returns when the property
        ''' was never set.
        ''' </summary>
        Current_Stock
        Opening
        Wastage
        Stock_Update
        Split_Stock
        Location_Transfer
        Price_Confirm
        SellingPrice_Update
    End Enum
    ''' <summary>
    ''' Backing field for Report_Type. As an enum field it starts as Current_Stock until the
    ''' property setter runs.
    ''' </summary>
    Dim Prop_Tran_Type As Report_Stock
    Public Property Report_Type As Report_Stock
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As Report_Stock)
            Prop_Tran_Type = value
        End Set
    End Property
#End Region
#Region "Drill down"
    ''' <summary>
    ''' A report row's Drill_Down (joined to each Bp_Report built here): the next report runs on the
    ''' row's query and book type, which then go back to empty and book 1 for the tree's reports.
    ''' </summary>
    Private Sub Drill_Down_Report(ByVal Drill_Down_Query As String, ByVal Report_Type As String, ByVal Repor_Book_Type As Integer)
        Drill_Down_Report_Query = Drill_Down_Query
        Drill_Down_Report_Book_Type = Repor_Book_Type
        ' Show_Report and each report method catch their own exceptions, so control always reaches
        ' the reset lines below, even when the drill-down report fails.
        Show_Report(Report_Type)
        ' Clearing the query makes the next directly opened report run unfiltered and dispose the
        ' current control. The book type goes back to 1 for the same reason.
        Drill_Down_Report_Query = String.Empty
        Drill_Down_Report_Book_Type = 1
    End Sub
#End Region
End Class
