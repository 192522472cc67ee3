' Builds the sales profit, category, tax and matrix reports of FrmRep_Sales, each in one private
' routine with the same sequence: get a SQL string from a Get_Report_..._Query helper, reload a
' named table of Con_DataSet with it, wrap that table in a sorted DataView, and show it in a new
' ZendeNo.Bp_Report docked in Pan_Rep. The routines share form-level state: Sql, MyRep,
' TmpSqlTable, the Drill_Down_Report_* values, Profit_Report_Query and the DtpFromDt/DtpToDt
' range. Whether the previous MyRep is disposed depends on Drill_Down_Report_Query being empty.
' Every new report sends its Drill_Down event to Drill_Down_Report. The drill-down type strings
' set here name the next report, for example ProdMatSum on the manufacturer matrix and
' ProdMatDetail on the product matrix.
Imports Bpartner.Mod_Report

Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

#Region "Veriables Declaration"

    ''' <summary>
    ''' Copied into the Tag of each matrix report built below, the product and manufacturer
    ''' matrices, and not otherwise read in this file.
    ''' </summary>
    Dim Manual_Drill_Down_Filter As String

    ''' <summary>
    ''' Passed only to the tax summary and tax detail query builders, together with the selected
    ''' date range.
    ''' </summary>
    Dim Prop_Multiple_Company_Code As Integer

    ''' <summary>
    ''' The seven Is_Var_* flags go to both the bill-wise product detail query builder and its
    ''' column setup. Both calls take them in the order Brand, Style, Colour, Size, Design, Gender,
    ''' Material, which differs from the declaration order here, so keep the two argument lists
    ''' aligned when editing either call.
    ''' </summary>
    Dim Is_Var_Brand As Boolean
    Dim Is_Var_Style As Boolean
    Dim Is_Var_Design As Boolean
    Dim Is_Var_Colour As Boolean
    Dim Is_Var_Size As Boolean
    Dim Is_Var_Gender As Boolean
    Dim Is_Var_Material As Boolean

#End Region

#Region "Report Generation Functions"

    Private Sub Report_ProdDtl_BillWise()
        Dim dv_Report As New DataView
        Dim ColList As String = ""
        Dim Group_Name As String = ""
        Try

            ' Group_Name and ColList start empty, and unlike the profit reports no
            ' Get_Default_Filter result is passed to this builder.
            Sql = Get_Report_Sales_ItemWise_BillwiseProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Group_Name, ColList, Profit_Report_Query, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
            ' The table is removed and refilled under one name, and the DataView below looks it up
            ' by that same name, so the three strings must match.
            Con.Remove_DataTable("Sales_ProdBillDtl_Report")
            Con.Fill_DataSet(Sql, "Sales_ProdBillDtl_Report")
            ' Empty row filter, sorted by Bill_No, showing the current version of rows only.
            dv_Report = New DataView(Con_DataSet.Tables("Sales_ProdBillDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)


            ' A run with an empty Drill_Down_Report_Query is a top-level run and releases the old
            ' report control first. VB's And evaluates both operands, which is harmless here
            ' because neither comparison can fail.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            ' A new report control is created on every call; setting Parent adds it to Pan_Rep and
            ' DockStyle.Fill makes it cover the panel.
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = dv_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Product wise Detail Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            ' Column setup runs after Report_View is assigned and before Execute, the same order
            ' every routine in this file follows.
            Set_Report_Sales_ItemWise_BillwiseProdDtl_Columns(MyRep, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to the newly created instance after Execute, so each report
            ' object gets one Drill_Down subscription from this routine.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Any failure while building, filling or showing the report is passed to ShowErrorMsg
            ' with the form name and this routine's name.
            ShowErrorMsg(Me.Name, "Report_ProdDtl_BillWise", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Product profit summary sorted by Item_Name; its rows drill down by Bill_Item_Code into the
    ''' ProfitProdDetail report type.
    ''' </summary>
    Private Sub Report_ProfitProdSum()
        Dim dv_Report As New DataView
        Dim ColList As String = ""
        Dim Da_Where_Condition As String = ""
        Try
            ' Get_Default_Filter supplies the condition handed to the query builder, while ColList
            ' is passed empty.
            Da_Where_Condition = Get_Default_Filter()
            Sql = Get_Report_Sales_ItemWise_Profit_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Da_Where_Condition, ColList, "", Profit_Report_Query)
            Con.Remove_DataTable("Sales_ProfitProdSum_Report")
            Con.Fill_DataSet(Sql, "Sales_ProfitProdSum_Report")
            dv_Report = New DataView(Con_DataSet.Tables("Sales_ProfitProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' The literal book type in the executed SQL is swapped for the @Book@ token, so the
            ' report keeps a reusable query alongside Report_Book_Type_Column and
            ' Report_Book_Type. For example, with Drill_Down_Report_Book_Type 3 the text
            ' Bill_Book_Type = 3 becomes Bill_Book_Type = @Book@. Replace matches case-sensitively
            ' and only with exactly this spacing, so a builder that writes the condition
            ' differently leaves the literal in place.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Profit Sales Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' {0} is a composite-format placeholder paired with the column named in
            ' Report_Drill_Down_Param; formatting it with an item code ITM1 gives Bill_Item_Code =
            ' 'ITM1'.
            MyRep.Report_Drill_Down_Query = "Bill_Item_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Bill_Item_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProfitProdDetail"

            Set_Report_Sales_ItemWise_Profit_ProdSum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProfitProdSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Product profit detail sorted by Bill_No; it sets no drill-down query, parameter or report
    ''' type of its own.
    ''' </summary>
    Private Sub Report_ProfitProdDtl()
        Dim dv_Report As New DataView
        Dim ColList As String = ""
        Dim Da_Where_Condition As String = ""
        Try
            Da_Where_Condition = Get_Default_Filter()
            Sql = Get_Report_Sales_ItemWise_Profit_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Da_Where_Condition, ColList, "", Profit_Report_Query)
            Con.Remove_DataTable("Sales_ProfitProdDtl_Report")
            Con.Fill_DataSet(Sql, "Sales_ProfitProdDtl_Report")
            dv_Report = New DataView(Con_DataSet.Tables("Sales_ProfitProdDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product wise Profit Detail Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            Set_Report_Sales_ItemWise_Profit_ProdDtl_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProfitProdDtl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Major-category profit summary sorted by Maj_Name; same build sequence as the product summary
    ''' but without drill-down query settings.
    ''' </summary>
    Private Sub Report_ProfitMajSum()
        Dim dv_Report As New DataView
        Dim ColList As String = ""
        Dim Da_Where_Condition As String = ""
        Try
            Da_Where_Condition = Get_Default_Filter()
            Sql = Get_Report_Sales_ItemWise_Profit_MajSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Da_Where_Condition, ColList, "", Profit_Report_Query)
            Con.Remove_DataTable("Sales_ProfitMajSum_Report")
            Con.Fill_DataSet(Sql, "Sales_ProfitMajSum_Report")
            dv_Report = New DataView(Con_DataSet.Tables("Sales_ProfitMajSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Major wise Profit Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            Set_Report_Sales_ItemWise_Profit_MajSum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProfitMajSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Minor-category profit summary sorted by Min_Name, built with the MinSum query and column
    ''' routines.
    ''' </summary>
    Private Sub Report_ProfitMinorSum()
        Dim dv_Report As New DataView
        Dim ColList As String = ""
        Dim Da_Where_Condition As String = ""
        Try
            Da_Where_Condition = Get_Default_Filter()
            Sql = Get_Report_Sales_ItemWise_Profit_MinSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Da_Where_Condition, ColList, "", Profit_Report_Query)
            Con.Remove_DataTable("Sales_ProfitMinorSum_Report")
            Con.Fill_DataSet(Sql, "Sales_ProfitMinorSum_Report")
            dv_Report = New DataView(Con_DataSet.Tables("Sales_ProfitMinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Minor Category wise profit summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            Set_Report_Sales_ItemWise_Profit_MinSum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProfitMinorSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Intermediate-category profit summary sorted by Int_Name, built the same way as the major and
    ''' minor summaries.
    ''' </summary>
    Private Sub Report_ProfitInterSum()
        Dim dv_Report As New DataView
        Dim ColList As String = ""
        Dim Da_Where_Condition As String = ""
        Try
            Da_Where_Condition = Get_Default_Filter()
            Sql = Get_Report_Sales_ItemWise_Profit_IntSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Da_Where_Condition, ColList, "", Profit_Report_Query)
            Con.Remove_DataTable("Sales_ProfitInterSum_Report")
            Con.Fill_DataSet(Sql, "Sales_ProfitInterSum_Report")
            dv_Report = New DataView(Con_DataSet.Tables("Sales_ProfitInterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Intermediate Category wise profit summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            Set_Report_Sales_ItemWise_Profit_IntSum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProfitInterSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tax summary sorted by Bill_Vat_Perc. Its query takes a company code and dates instead of the
    ''' default filter used by the profit summaries.
    ''' </summary>
    Private Sub Report_TaxSum()
        Dim dv_Report As New DataView
        Try

            ' The tax builders take Prop_Multiple_Company_Code and the raw picker dates, rather
            ' than a default filter and column list.
            Sql = Get_Report_Sales_ItemWise_Taxsum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Prop_Multiple_Company_Code, Profit_Report_Query, DtpFromDt.Value, DtpToDt.Value)
            Con.Remove_DataTable("Sales_TaxSum_Report")
            Con.Fill_DataSet(Sql, "Sales_TaxSum_Report")
            dv_Report = New DataView(Con_DataSet.Tables("Sales_TaxSum_Report"), "", "Bill_Vat_Perc", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Tax Summary Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            Set_Report_Sales_ItemWise_Taxsum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_TaxSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tax detail sorted by Bill_No, built with the same arguments as the tax summary so both cover
    ''' the same company code and date range.
    ''' </summary>
    Private Sub Report_TaxDtl()
        Dim dv_Report As New DataView
        Try
            Sql = Get_Report_Sales_ItemWise_TaxDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Prop_Multiple_Company_Code, Profit_Report_Query, DtpFromDt.Value, DtpToDt.Value)
            Con.Remove_DataTable("Sales_TaxDtl_Report")
            Con.Fill_DataSet(Sql, "Sales_TaxDtl_Report")
            dv_Report = New DataView(Con_DataSet.Tables("Sales_TaxDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Tax Detail Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            Set_Report_Sales_ItemWise_TaxDtl_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_TaxDtl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Product matrix summary sorted by Item_Name; the manufacturer matrix names ProdMatSum as its
    ''' drill-down type, and this report in turn drills to ProdMatDetail by Item_Name.
    ''' </summary>
    Private Sub Report_ProdMatSum()
        Dim dv_Report As New DataView
        Dim ColList As String = ""
        Dim Da_Where_Condition As String = ""
        Try
            Da_Where_Condition = Get_Default_Filter()
            Sql = Get_Report_Sales_Matrix_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Da_Where_Condition, ColList, Profit_Report_Query)
            Con.Remove_DataTable("Sales_ProdMatSum_Report")
            Con.Fill_DataSet(Sql, "Sales_ProdMatSum_Report")
            dv_Report = New DataView(Con_DataSet.Tables("Sales_ProdMatSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

            ' As with the other reports, only a top-level matrix report disposes the previous
            ' MyRep; during a drill-down the earlier report stays in Pan_Rep under the new one.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            ' Tag carries the current Manual_Drill_Down_Filter with this report instance, set
            ' before the control is placed in Pan_Rep.
            MyRep.Tag = Manual_Drill_Down_Filter
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Matrix Product Sales Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' Drilling here filters on Item_Name text rather than a code; formatting with an item
            ' named Shirt gives Item_Name = 'Shirt'.
            MyRep.Report_Drill_Down_Query = "Item_Name = '{0}'"
            MyRep.Report_Drill_Down_Param = "Item_Name"
            MyRep.Report_Drill_Down_Report_Type = "ProdMatDetail"

            Set_Report_Sales_Matrix_ProdSum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProdMatSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Manufacturer matrix summary sorted by Mfr_Name, at the head of the matrix chain because its
    ''' drill-down type ProdMatSum leads to the product matrix.
    ''' </summary>
    Private Sub Report_MfrMatSum()
        Dim dv_Report As New DataView
        Dim ColList As String = ""
        Dim Da_Where_Condition As String = ""
        Try
            Da_Where_Condition = Get_Default_Filter()
            Sql = Get_Report_Sales_Matrix_MfrSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Da_Where_Condition, ColList, Profit_Report_Query)
            Con.Remove_DataTable("Sales_MfrMatSum_Report")
            Con.Fill_DataSet(Sql, "Sales_MfrMatSum_Report")
            dv_Report = New DataView(Con_DataSet.Tables("Sales_MfrMatSum_Report"), "", "Mfr_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Tag = Manual_Drill_Down_Filter
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Matrix Mfr Sales Summary"

            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' Formatting this pattern with a manufacturer value M1 gives Mfr_Name = 'M1', the
            ' condition that the product matrix drill-down is set to receive.
            MyRep.Report_Drill_Down_Query = "Mfr_Name = '{0}'"
            MyRep.Report_Drill_Down_Param = "Mfr_Name"
            MyRep.Report_Drill_Down_Report_Type = "ProdMatSum"

            Set_Report_Sales_Matrix_MfrSum_Columns(MyRep, "")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_MfrMatSum", ex)
        End Try
    End Sub

#End Region

End Class
