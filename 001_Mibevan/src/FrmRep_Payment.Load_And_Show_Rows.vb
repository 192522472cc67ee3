''' <summary>
''' The screen of the payment, receipt, expense, income, chit and day-end reports (FrmMain's 5005, 6007, 6008,
''' 11007, 11008, 12003), laid out as FrmRep_Purchase: the period and Show (F5) on top, the report bar of the
''' Report_Type (Tv_RepBar) on the left and Pan_Rep, where a report shows, filling the rest. Show prepares the
''' period's rows (the Generate_Report_ of the Report_Type); an entry of the report bar shows them.
''' </summary>
Partial Public Class FrmRep_Payment

    Friend WithEvents Tv_RepBar As TreeView
    Private WithEvents BtnShow As Button
    Private Prop_Multiple_Company_Code As Integer

    Private Sub FrmRep_Payment_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            SetThemes(Me)
            Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
            Drill_Down_Report_Book_Type = 1
            Build_Report_Screen(Me, Pan_Rep, Tv_RepBar, DtpFromDt, DtpToDt, BtnShow, Nothing, AddressOf Show_Report, True)
            Dim Json As String = ""
            Select Case Prop_Tran_Type
                Case Report_Payment.Payment : Generate_Report_Nodes_Payment(Tv_RepBar, Json)
                Case Report_Payment.Receipt : Generate_Report_Nodes_Receipt(Tv_RepBar, Json)
                Case Report_Payment.DueReceipt : Generate_Report_Nodes_DueReceipt(Tv_RepBar, Json)
                Case Report_Payment.Expense : Generate_Report_Nodes_Expense(Tv_RepBar, Json)
                Case Report_Payment.Income : Generate_Report_Nodes_Income(Tv_RepBar, Json)
                Case Report_Payment.Chit : Generate_Report_Nodes_Chit(Tv_RepBar, Json)
                Case Report_Payment.DayEnd : Generate_Report_Nodes_DayEnd(Tv_RepBar, Json)
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmRep_Payment_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Prepares the rows of the period for the Report_Type; a generator returns its error text, shown here.</summary>
    Private Sub BtnShow_Click(sender As Object, e As EventArgs) Handles BtnShow.Click
        Try
            Dim From_Date As Date = DtpFromDt.Value.Date, To_Date As Date = DtpToDt.Value.Date
            Dim ErrMsg As String = ""
            Select Case Prop_Tran_Type
                Case Report_Payment.Payment : ErrMsg = Generate_Report_Payment(TmpSqlTable, From_Date, To_Date, "", Prop_Multiple_Company_Code)
                Case Report_Payment.Receipt : ErrMsg = Generate_Report_Receipt(TmpSqlTable, From_Date, To_Date, "", Prop_Multiple_Company_Code)
                Case Report_Payment.DueReceipt : ErrMsg = Generate_Report_DueReceipt(TmpSqlTable, From_Date, To_Date, "", Prop_Multiple_Company_Code, 0)
                Case Report_Payment.Expense : ErrMsg = Generate_Report_Expense(TmpSqlTable, From_Date, To_Date, "", Prop_Multiple_Company_Code)
                Case Report_Payment.Income : ErrMsg = Generate_Report_Income(TmpSqlTable, From_Date, To_Date, "", Prop_Multiple_Company_Code)
                Case Report_Payment.Chit : ErrMsg = Generate_Report_Chit(TmpSqlTable, From_Date, To_Date, "", Prop_Multiple_Company_Code)
            End Select
            If ErrMsg <> "" Then Throw New Exception(ErrMsg)
            Tv_RepBar.Enabled = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "BtnShow_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Shows the rows of Sql_Query in a new report in Pan_Rep, with the columns Set_Columns adds.</summary>
    Private Sub Show_Rows(ByVal Sql_Query As String, ByVal Title As String, ByVal Set_Columns As Action(Of Bp_Report))
        MyRep = Show_Report_Rows(Pan_Rep, MyRep, Drill_Down_Report_Query, "Payment_Report", Sql_Query, Title, Set_Columns, AddressOf Drill_Down_Report)
    End Sub

    ''' <summary>The report shown (for the callers that read its rows).</summary>
    Public ReadOnly Property Report As Bp_Report
        Get
            Return MyRep
        End Get
    End Property
End Class
