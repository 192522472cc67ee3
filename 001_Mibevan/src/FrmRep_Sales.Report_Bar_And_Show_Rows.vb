''' <summary>
''' The report bar (Tv_RepBar) and Show (F5) of the sales reports, as FrmRep_Purchase has them: Show prepares
''' the period's rows of the Report_Type; an entry of the report bar shows them.
''' </summary>
Partial Public Class FrmRep_Sales

    ''' <summary>
    ''' The report bar's entries show the rows that Show prepared, so BtnShow_Click enables the bar
    ''' only after a run returns no error text.
    ''' </summary>
    Friend WithEvents Tv_RepBar As TreeView
    Private WithEvents BtnShow As Button

    ''' <summary>Fills the report bar of the Report_Type.</summary>
    Private Sub Fill_Report_Bar()
        ' Json starts empty and is passed to every node generator; nothing in this method reads it
        ' afterwards.
        Dim Json As String = ""
        ' A Report_Type with no case here leaves the bar as it was. Only the bill-wise and
        ' item-wise sales generators also get the shipping-address setting, and only the bill-wise
        ' one gets the central-collection setting.
        Select Case Prop_Tran_Type
            Case Report_Sales.Estimate_BillWise : Generate_Report_Nodes_SalEst_Billwise(Tv_RepBar, Json)
            Case Report_Sales.SRet_Bill_Wise : Generate_Report_Nodes_SalRet_Billwise(Tv_RepBar, Json)
            Case Report_Sales.Bill_Wise : Generate_Report_Sales_Fill_Nodes_Billwise(Tv_RepBar, Json, Cfg_Shipping_Address, Cfg_Central_collection)
            Case Report_Sales.Item_Wise : Generate_Report_Sales_Fill_Nodes_ItemWise(Tv_RepBar, Json, Cfg_Shipping_Address)
            Case Report_Sales.SRet_Item_Wise : Generate_Report_Nodes_SalRet_ItemWise(Tv_RepBar, Json)
            Case Report_Sales.Estimate_Itemwise : Generate_Report_Nodes_SalEst_Itemwise(Tv_RepBar, Json)
            Case Report_Sales.Dn_BillWise : Generate_Report_Nodes_SalDn_Billwise(Tv_RepBar, Json)
            Case Report_Sales.Dn_ItemWise : Generate_Report_Nodes_SalDn_Itemwise(Tv_RepBar, Json)
            Case Report_Sales.SO_Bill_Wise : Generate_Report_Nodes_SalOrd_Billwise(Tv_RepBar, Json)
            Case Report_Sales.So_Item_Wise : Generate_Report_Nodes_SalOrd_Itemwise(Tv_RepBar, Json)
            Case Report_Sales.ScrapRet_Billwise : Generate_Report_Nodes_ScrapRet_Billwise(Tv_RepBar, Json)
            Case Report_Sales.ScrapRet_ItemWise : Generate_Report_Nodes_ScrapRet_ItemWise(Tv_RepBar, Json)
            Case Report_Sales.Session_Report : Generate_Report_Nodes_Session(Tv_RepBar, Json)
            Case Report_Sales.Audit : Generate_Report_Nodes_Audit(Tv_RepBar, Json)
            Case Report_Sales.Matrix_Sales : Generate_Report_Sales_Fill_Nodes_Matrix(Tv_RepBar, Json)
        End Select
    End Sub

    ''' <summary>Prepares the rows of the period for the Report_Type; a generator returns its error text, shown here.</summary>
    Private Sub BtnShow_Click(sender As Object, e As EventArgs) Handles BtnShow.Click
        Try
            ' A login company of 0 is mapped to company 1. For example, Login_Comp 0 gives 1, and
            ' Login_Comp 3 stays 3.
            Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
            ' The book type goes back to 1 on every Show, so drill-downs from the new rows start
            ' from book type 1 again.
            Drill_Down_Report_Book_Type = 1
            ' The temporary table is checked first because every generator below writes its rows
            ' into TmpSqlTable.
            Check_Report_Temp_Table_Avail(TmpSqlTable)
            Dim ErrMsg As String = ""
            ' Profit % is of the net sales, or of the sales less their tax, as the configuration says.
            Profit_Report_Query = If(Cfg_Profit_percentage_by_NetSales = 1, "Bill_Net_Amt", "Bill_Net_Amt - Bill_Vat_Amt")
            ' Taking .Date drops the time of day from both pickers. The filter is read once here
            ' and shared by most cases below.
            Dim From_Dt As Date = DtpFromDt.Value.Date, To_Dt As Date = DtpToDt.Value.Date, Filter As String = Get_Default_Filter()
            ' The variant flags are refreshed before the generators run, and the item-wise
            ' generators receive them as arguments.
            Check_Variant_Avail(False, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            Select Case Prop_Tran_Type
                Case Report_Sales.SRet_Item_Wise : ErrMsg = Generate_Report_SalRet_ItemWise(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Profit_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                Case Report_Sales.Estimate_Itemwise : ErrMsg = Generate_Report_SalEst_ItemWise(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Profit_Report_Query)
                Case Report_Sales.Dn_BillWise : ErrMsg = Generate_Report_SalesDn_Billwise(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Profit_Report_Query)
                Case Report_Sales.Dn_ItemWise : ErrMsg = Generate_Report_SalDn_ItemWise(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Profit_Report_Query)
                Case Report_Sales.SO_Bill_Wise : ErrMsg = Generate_Report_SalesOrd_Billwise(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Profit_Report_Query)
                Case Report_Sales.So_Item_Wise : ErrMsg = Generate_Report_SalOrd_ItemWise(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Profit_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                Case Report_Sales.ScrapRet_Billwise : ErrMsg = Generate_Report_ScrapRet_Billwise(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Profit_Report_Query)
                Case Report_Sales.ScrapRet_ItemWise : ErrMsg = Generate_Report_ScrapRet_ItemWise(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Profit_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                Case Report_Sales.Session_Report : ErrMsg = Generate_Report_Session(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Profit_Report_Query)
                Case Report_Sales.Audit : ErrMsg = Generate_Report_Sales_Audit(TmpSqlTable, From_Dt, To_Dt, Filter, Prop_Multiple_Company_Code, Profit_Report_Query)
                ' This case passes an empty filter and company code 1 instead of Filter and
                ' Prop_Multiple_Company_Code.
                Case Report_Sales.Bill_Wise : ErrMsg = Generate_Report_Sales_BillWise(TmpSqlTable, From_Dt, To_Dt, "", 1, Profit_Report_Query)
                ' Matrix_Sales prepares the same item-wise rows as Item_Wise; only its report-bar
                ' nodes differ. Both pass empty strings in the filter and company positions.
                Case Report_Sales.Item_Wise, Report_Sales.Matrix_Sales : ErrMsg = Generate_Report_Sales_ItemWise(TmpSqlTable, From_Dt, To_Dt, "", "", Profit_Report_Query, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                Case Report_Sales.Estimate_BillWise
                    ' This case reads the pickers and Get_Default_Filter again instead of using
                    ' From_Dt, To_Dt and Filter.
                    ErrMsg = Generate_Report_SalesEst_Billwise(TmpSqlTable, DtpFromDt.Value.Date, DtpToDt.Value.Date, Get_Default_Filter(), Prop_Multiple_Company_Code, Profit_Report_Query)
                Case Report_Sales.SRet_Bill_Wise
                    ErrMsg = Generate_Report_SalesRet_Billwise(TmpSqlTable, DtpFromDt.Value.Date, DtpToDt.Value.Date, Get_Default_Filter(), Prop_Multiple_Company_Code, Profit_Report_Query)
            End Select
            ' Non-empty error text is turned into an exception so it reaches the same error box as
            ' any thrown error. The report bar then keeps its previous enabled state.
            If ErrMsg <> "" Then Throw New Exception(ErrMsg)
            Tv_RepBar.Enabled = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "BtnShow_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Shows the rows of Sql_Query (its parameters @P0, @P1 ... Values) in a new report in Pan_Rep, with the columns Set_Columns adds.</summary>
    Private Sub Show_Rows(ByVal Sql_Query As String, ByVal Title As String, ByVal Set_Columns As Action(Of ZendeNo.Bp_Report), ByVal ParamArray Values() As Object)
        ' Show_Report_Rows receives the current MyRep and returns the report to keep, which
        ' replaces MyRep. Drill_Down_Report is passed as the drill-down handler, and Values fill
        ' @P0, @P1 and so on in order.
        MyRep = Show_Report_Rows(Pan_Rep, MyRep, Drill_Down_Report_Query, "Sales_Report", Sql_Query, Title, Set_Columns, AddressOf Drill_Down_Report, Values)
        ' The period is set on the report that was returned, after it has been built, using the
        ' picker values including their time part.
        MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
    End Sub

    ''' <summary>The report shown (for the callers that read its rows).</summary>
    Public ReadOnly Property Report As ZendeNo.Bp_Report
        Get
            ' This reads the same field that Show_Rows replaces, so callers get the most recent
            ' report.
            Return MyRep
        End Get
    End Property
End Class
