''' <summary>
''' The screen of the stock reports (FrmMain's 4005-4021), laid out as FrmRep_Purchase lays its own: the
''' period and Show (F5) on top, the report bar of the Report_Type (Tv_RepBar) and the filters on the
''' left, and Pan_Rep, where a report shows, filling the rest. Show prepares the period's rows in the
''' work table (the Generate_Report_Stock* of the Report_Type); an entry of the report bar shows them.
''' </summary>
Partial Public Class FrmRep_Stock

    ''' <summary>
    ''' BtnShow_Click sets this bar Enabled once a generator has filled TmpSqlTable without
    ''' returning a message; a failed Show leaves it as it was.
    ''' </summary>
    Friend WithEvents Tv_RepBar As TreeView
    Private WithEvents BtnShow As Button
    ''' <summary>
    ''' A class-level panel created in the Load handler. BtnShow_Click reads the filter text from
    ''' it, so Show depends on Load having run first.
    ''' </summary>
    Dim Panel_Filter As Bp_Panel.Bp_Panel

    Private Sub FrmRep_Stock_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            SetThemes(Me)
            ' A login company of 0 becomes company 1, and any other value is kept: Login_Comp 0
            ' gives 1, Login_Comp 3 gives 3. The generators and the transfer queries receive this
            ' value.
            Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
            ' The starting book type for the report queries and for the batch-summary @Book@ swap,
            ' in effect until a drill-down changes it.
            Drill_Down_Report_Book_Type = 1
            Panel_Filter = New Bp_Panel.Bp_Panel With {.Dock = DockStyle.Left, .Width = 240, .AutoScroll = True}
            ' Panel_Filter is created just above because both this call and Add_Report_Filters
            ' below receive it.
            Build_Report_Screen(Me, Pan_Rep, Tv_RepBar, DtpFromDt, DtpToDt, BtnShow, Panel_Filter, AddressOf Show_Report, True)
            Add_Report_Filters(Panel_Filter, Cls_Report_Filter.Report_Filter_Type.Mfr, Cls_Report_Filter.Report_Filter_Type.Brand)
            Dim Json As String = ""
            ' Prop_Tran_Type picks which report-bar entries are generated. Current_Stock also
            ' passes the display mode, so its entries depend on Cfg_Stock_Display_By; a type
            ' without a case adds no entries here.
            Select Case Prop_Tran_Type
                Case Report_Stock.Current_Stock : Generate_Report_Nodes_Stock(Tv_RepBar, Json, CInt(Cfg_Stock_Display_By))
                Case Report_Stock.Opening : Generate_Report_Nodes_Stock_Opening(Tv_RepBar, Json)
                Case Report_Stock.Wastage : Generate_Report_Nodes_Stock_Wastage(Tv_RepBar, Json)
                Case Report_Stock.Stock_Update : Generate_Report_Nodes_Stock_Update(Tv_RepBar, Json)
                Case Report_Stock.Split_Stock : Generate_Report_Nodes_Stock_Split(Tv_RepBar, Json)
                Case Report_Stock.Location_Transfer : Generate_Report_Nodes_Stock_Location_Transfer(Tv_RepBar, Json)
                Case Report_Stock.Price_Confirm : Generate_Report_Nodes_Stock_Priceconfirm(Tv_RepBar, Json)
                Case Report_Stock.SellingPrice_Update : Generate_Report_Nodes_Stock_Pricechange(Tv_RepBar, Json)
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmRep_Stock_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Fills the work table of the Report_Type for the period and filters on screen; a generator's message is shown.</summary>
    Private Sub BtnShow_Click(sender As Object, e As EventArgs) Handles BtnShow.Click
        ' Filter is read from the panel that Load built before any generator runs.
        Dim ErrMsg As String = "", Filter As String = Get_Report_Filter(Panel_Filter), Is_Var_Avail As Boolean
        Try
            ' Runs before the generators, which receive the same Is_Var_* fields.
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            Check_Report_Temp_Table_Avail(TmpSqlTable)
            ' .Date drops the time of day, so a picker set to 14:30 on a day gives that same day
            ' at midnight.
            Dim From_Dt As Date = DtpFromDt.Value.Date, To_Dt As Date = DtpToDt.Value.Date
            Select Case Prop_Tran_Type
                Case Report_Stock.Current_Stock
                    ' The Current_Stock generator is the one that also takes the display mode, the
                    ' value mode and a trailing 1.
                    ErrMsg = Generate_Report_Stock(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material,
                                                   CInt(Cfg_Stock_Display_By), CInt(Cfg_Stock_Value_By), 1)
                Case Report_Stock.Opening
                    ErrMsg = Generate_Report_Stock_Opening(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                Case Report_Stock.Wastage
                    ErrMsg = Generate_Report_Stock_Wastage(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                Case Report_Stock.Stock_Update
                    ErrMsg = Generate_Report_Stock_Update(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                ' These three generators take no variant flags.
                Case Report_Stock.Split_Stock : ErrMsg = Generate_Report_Stock_Split(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code)
                Case Report_Stock.Location_Transfer : ErrMsg = Generate_Report_Stock_Location_Transfer(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code)
                Case Report_Stock.Price_Confirm : ErrMsg = Generate_Report_Stock_priceconfirm(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code)
                Case Report_Stock.SellingPrice_Update
                    ErrMsg = Generate_Report_Stock_Pricechange(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
            End Select
            ' A non-empty message is raised as an exception so that it reaches the same error box,
            ' and Tv_RepBar is then not enabled.
            If ErrMsg <> "" Then Throw New Exception(ErrMsg)
            Tv_RepBar.Enabled = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "BtnShow_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The report shown (for the callers that read its rows).</summary>
    Public ReadOnly Property Report As Bp_Report
        Get
            ' Returns the newest report; after a drill-down, earlier ones remain in Pan_Rep but
            ' are not reachable here.
            Return MyRep
        End Get
    End Property
End Class
