''' <summary>
''' The screen of the purchase reports (FrmMain's 2008-2033, 8009-8013, 8023, 9008), laid out as
''' FrmRep_Sales lays its own: the period, cancelled bills and Show (F5) on top, the report bar of the
''' Report_Type (Tv_RepBar) and the filters on the left, and Pan_Rep, where a report shows, filling
''' the rest. Show prepares the period's rows (CmdBtn_Click); an entry of the report bar shows them.
''' </summary>
Partial Public Class FrmRep_Purchase

    Private WithEvents BtnShow As Button

    Private Sub FrmRep_Purchase_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            SetThemes(Me)
            Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
            Drill_Down_Report_Book_Type = 1
            Panel_Filter = New Bp_Panel.Bp_Panel With {.Dock = DockStyle.Left, .Width = 240, .AutoScroll = True}
            ChkCancel = New CheckBox With {.Text = "Cancelled", .Left = 245, .Top = 7, .AutoSize = True}
            Build_Report_Screen(Me, Pan_Rep, Tv_RepBar, DtpFromDt, DtpToDt, BtnShow, Panel_Filter, AddressOf Show_Report, True, ChkCancel)
            Add_Report_Filters(Panel_Filter, Cls_Report_Filter.Report_Filter_Type.Distributor)
            Dim Json As String = ""
            Select Case Prop_Tran_Type
                Case Report_Purchase.Bill_Wise : Generate_Report_Nodes_Purchase_Billwise(Tv_RepBar, Json)
                Case Report_Purchase.Item_Wise : Generate_Report_Nodes_Purchase_Itemwise(Tv_RepBar, Json)
                Case Report_Purchase.PRet_Bill_Wise : Generate_Report_Nodes_BillWise_Purchase_Return(Tv_RepBar, Json)
                Case Report_Purchase.PRet_Item_Wise : Generate_Report_Nodes_ItemWise_Purchase_Return(Tv_RepBar, Json)
                Case Report_Purchase.PurRn_Bill_Wise : Generate_Report_Nodes_PurcRn_Billwise(Tv_RepBar, Json)
                Case Report_Purchase.PurRn_Item_Wise : Generate_Report_Nodes_PurcRn_Itemwise(Tv_RepBar, Json)
                Case Report_Purchase.Purchase_Statistics : Generate_Report_Nodes_Purchase_Statistics(Tv_RepBar, Json)
                Case Report_Purchase.PurchaseReturn_Request : Generate_Report_Nodes_Purchase_PRR(Tv_RepBar, Json)
                Case Report_Purchase.Audit : Generate_Report_Nodes_Purchase_Audit(Tv_RepBar, Json)
                Case Report_Purchase.Annexure : Generate_Report_Nodes_Purchase_Annexure(Tv_RepBar, Json)
                Case Report_Purchase.Sto_Bill_Wise : Generate_Report_Nodes_Sto_Billwise(Tv_RepBar, Json)
                Case Report_Purchase.Sto_Item_Wise : Generate_Report_Nodes_Sto_Itemwise(Tv_RepBar, Json)
                Case Report_Purchase.Sti_Bill_Wise : Generate_Report_Nodes_Sti_Billwise(Tv_RepBar, Json)
                Case Report_Purchase.Sti_Item_Wise : Generate_Report_Nodes_Sti_Itemwise(Tv_RepBar, Json)
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmRep_Purchase_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub BtnShow_Click(sender As Object, e As EventArgs) Handles BtnShow.Click
        CmdBtn_Click(sender, e)
    End Sub

    ''' <summary>Shows the rows of Sql in a new report in Pan_Rep, with the columns Set_Columns adds, as the other reports of the screen do.</summary>
    Private Sub Show_Purchase_Report(ByVal Sql_Query As String, ByVal Title As String, ByVal Set_Columns As Action(Of Bp_Report))
        MyRep = Show_Report_Rows(Pan_Rep, MyRep, Drill_Down_Report_Query, "Purchase_Report", Sql_Query, Title, Set_Columns, AddressOf Drill_Down_Report)
    End Sub

    ''' <summary>The report shown (for the callers that read its rows).</summary>
    Public ReadOnly Property Report As Bp_Report
        Get
            Return MyRep
        End Get
    End Property
End Class
