''' <summary>
''' The report bar (Tv_RepBar) and Show (F5) of the sales reports, as FrmRep_Purchase has them: Show prepares
''' the period's rows of the Report_Type; an entry of the report bar shows them.
''' </summary>
Partial Public Class FrmRep_Sales

    Friend WithEvents Tv_RepBar As TreeView
    Private WithEvents BtnShow As Button

    ''' <summary>Fills the report bar of the Report_Type.</summary>
    Private Sub Fill_Report_Bar()
        Dim Json As String = ""
        Select Case Prop_Tran_Type
            Case Report_Sales.Estimate_BillWise : Generate_Report_Nodes_SalEst_Billwise(Tv_RepBar, Json)
            Case Report_Sales.SRet_Bill_Wise : Generate_Report_Nodes_SalRet_Billwise(Tv_RepBar, Json)
        End Select
    End Sub

    ''' <summary>Prepares the rows of the period for the Report_Type; a generator returns its error text, shown here.</summary>
    Private Sub BtnShow_Click(sender As Object, e As EventArgs) Handles BtnShow.Click
        Try
            Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
            Drill_Down_Report_Book_Type = 1
            Check_Report_Temp_Table_Avail(TmpSqlTable)
            Dim ErrMsg As String = ""
            Select Case Prop_Tran_Type
                Case Report_Sales.Estimate_BillWise
                    ErrMsg = Generate_Report_SalesEst_Billwise(TmpSqlTable, DtpFromDt.Value.Date, DtpToDt.Value.Date, Get_Default_Filter(), Prop_Multiple_Company_Code, Profit_Report_Query)
                Case Report_Sales.SRet_Bill_Wise
                    ErrMsg = Generate_Report_SalesRet_Billwise(TmpSqlTable, DtpFromDt.Value.Date, DtpToDt.Value.Date, Get_Default_Filter(), Prop_Multiple_Company_Code, Profit_Report_Query)
            End Select
            If ErrMsg <> "" Then Throw New Exception(ErrMsg)
            Tv_RepBar.Enabled = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "BtnShow_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmRep_Sales_Show_Key(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then BtnShow.PerformClick()
    End Sub

    ''' <summary>An entry of the report bar (a node with no entries under it) shows its report.</summary>
    Private Sub Tv_RepBar_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles Tv_RepBar.AfterSelect
        If e.Node.Nodes.Count = 0 Then Show_Report(e.Node.Name)
    End Sub

    ''' <summary>Shows the rows of Sql_Query in a new report in Pan_Rep, with the columns Set_Columns adds.</summary>
    Private Sub Show_Rows(ByVal Sql_Query As String, ByVal Title As String, ByVal Set_Columns As Action(Of ZendeNo.Bp_Report))
        MyRep = Show_Report_Rows(Pan_Rep, MyRep, Drill_Down_Report_Query, "Sales_Report", Sql_Query, Title, Set_Columns, AddressOf Drill_Down_Report)
        MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
    End Sub

    ''' <summary>The report shown (for the callers that read its rows).</summary>
    Public ReadOnly Property Report As ZendeNo.Bp_Report
        Get
            Return MyRep
        End Get
    End Property
End Class
