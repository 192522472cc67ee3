Option Strict Off
Option Explicit On

Partial Public Class FrmRep_Ledger

#Region "Declarations"
    ''' <summary>The voucher rows of the report on screen (Fill_AccVoucher).</summary>
    Private Bp_Led_Dv As New DataView
    ''' <summary>Ledger_Division of the ledger picked: 1 carries an opening balance.</summary>
    Private Ledger_Division As Integer
    ''' <summary>Profit and loss: stock values asked once (Pl_Open_Status 1), and the result caption.</summary>
    Private Pl_Opening As Double, Pl_Closing As Double, Pl_Open_Status As Integer, Pl_Loss_or_profit As String
    ''' <summary>Grid columns, as Design_Grid adds them.</summary>
    Private FlexLed_Sno, FlexLed_VoucNo, FlexLed_VoucTranNo, FlexLed_VoucDate, FlexLed_LedgerCode, FlexLed_LedgerName As Integer
    Private FlexLed_VoucScreenCode, FlexLed_VoucTypeCode, FlexLed_VoucTypeName, FlexLed_Debit, FlexLed_Credit As Integer
    Private FlexLed_Balance, FlexLed_Bal_CrDr, FlexLed_Remarks, FlexLed_ChqDate, FlexLed_ChqNo, FlexLed_ChqBookNo, FlexLed_ClearDt As Integer
    Private FlexLed_PL_Dr_Name, FledLed_PL_Dr_Amt, FlexLed_PL_Cr_Name, FlexLed_PL_Cr_Amt As Integer
    Private FlexLed_BS_Dr_Name, FlexLed_BS_Dr_Amount, FlexLed_BS_Cr_Amount As Integer
    ''' <summary>Bank reconciliation: by the bank's clearing date, or the cheques not yet cleared, and its two totals.</summary>
    Friend WithEvents ChkBankStatement As New System.Windows.Forms.CheckBox
    Friend WithEvents ChkUnClearedChq As New System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Brs_NotCleared As New System.Windows.Forms.Label
    Friend WithEvents Txt_Brs_Closing As New System.Windows.Forms.Label
#End Region

#Region "Design"
    ''' <summary>
    ''' Lays out the grid for the report: the ledger columns, the two sides of profit and loss, or
    ''' the debit / credit list of the trial balance and balance sheet; the BRS options show for BRS.
    ''' </summary>
    Private Sub Design_Grid()
        Dim Is_PL As Boolean = (Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss)
        Dim Is_BS As Boolean = (Prop_Tran_Type = Bp_Leder_Report.LedRep_Balance_Sheet Or Prop_Tran_Type = Bp_Leder_Report.LedRep_Trial_Balance)
        Dim Is_BRS As Boolean = (Prop_Tran_Type = Bp_Leder_Report.LedRep_BRS)
        With Bp_OutSum
            .Columns.Clear()
            FlexLed_Sno = .Columns.Add("Sno", "S.No")
            FlexLed_VoucDate = .Columns.Add("Vouch_Date", "Date")
            FlexLed_VoucTypeName = .Columns.Add("Vouch_Type", "Voucher Type")
            FlexLed_VoucNo = .Columns.Add("Vouch_No", "Vou.No")
            FlexLed_LedgerName = .Columns.Add("Ledger_Name", "Particulars")
            FlexLed_Debit = .Columns.Add("Debit", "Debit")
            FlexLed_Credit = .Columns.Add("Credit", "Credit")
            FlexLed_Balance = .Columns.Add("Balance", "Balance")
            FlexLed_Bal_CrDr = .Columns.Add("Bal_CrDr", "")
            FlexLed_ChqNo = .Columns.Add("Chq_No", "Chq.No")
            FlexLed_ChqDate = .Columns.Add("Chq_Date", "Chq.Date")
            FlexLed_ChqBookNo = .Columns.Add("Chq_Book_No", "Chq.Book")
            FlexLed_ClearDt = .Columns.Add("Clear_Date", "Cleared On")
            FlexLed_Remarks = .Columns.Add("Remarks", "Remarks")
            FlexLed_PL_Dr_Name = .Columns.Add("PL_Dr_Name", "Particulars")
            FledLed_PL_Dr_Amt = .Columns.Add("PL_Dr_Amt", "Amount")
            FlexLed_PL_Cr_Name = .Columns.Add("PL_Cr_Name", "Particulars")
            FlexLed_PL_Cr_Amt = .Columns.Add("PL_Cr_Amt", "Amount")
            ' The trial balance and balance sheet list the groups in the ledger's own Particulars, Debit and Credit.
            FlexLed_BS_Dr_Name = FlexLed_LedgerName : FlexLed_BS_Dr_Amount = FlexLed_Debit : FlexLed_BS_Cr_Amount = FlexLed_Credit
            FlexLed_VoucTranNo = .Columns.Add("Vouch_Tran_No", "")
            FlexLed_LedgerCode = .Columns.Add("Ledger_Code", "")
            FlexLed_VoucScreenCode = .Columns.Add("Screen_Code", "")
            FlexLed_VoucTypeCode = .Columns.Add("Vouch_Type_Code", "")
            For Each Col As DataGridViewColumn In .Columns
                Col.ReadOnly = True
                Col.SortMode = DataGridViewColumnSortMode.NotSortable
                Col.Visible = (Col.HeaderText <> "")
                If Col.Index >= FlexLed_PL_Dr_Name And Col.Index <= FlexLed_PL_Cr_Amt Then Col.Visible = Is_PL
                If Col.Index >= FlexLed_VoucDate And Col.Index <= FlexLed_Remarks Then Col.Visible = Not (Is_PL Or Is_BS) Or (Is_BS And Col.Index >= FlexLed_LedgerName And Col.Index <= FlexLed_Credit)
            Next
            .Columns(FlexLed_Bal_CrDr).Visible = Not (Is_PL Or Is_BS)
            .Columns(FlexLed_ChqBookNo).Visible = Is_BRS
            .Columns(FlexLed_ClearDt).Visible = Is_BRS
            For Each Col As Integer In New Integer() {FlexLed_Debit, FlexLed_Credit, FlexLed_Balance, FledLed_PL_Dr_Amt, FlexLed_PL_Cr_Amt}
                .Columns(Col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next
            ' The columns share the grid's width (the names three shares), so each report's columns fit on screen.
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .Columns(FlexLed_LedgerName).FillWeight = 300 : .Columns(FlexLed_PL_Dr_Name).FillWeight = 300 : .Columns(FlexLed_PL_Cr_Name).FillWeight = 300
        End With

        ChkBankStatement.Text = "Bank Statement" : ChkBankStatement.AutoSize = True
        ChkUnClearedChq.Text = "Uncleared Cheques" : ChkUnClearedChq.AutoSize = True
        ChkBankStatement.Location = New Point(BtnRefresh.Right + 10, BtnRefresh.Top)
        ChkUnClearedChq.Location = New Point(BtnRefresh.Right + 130, BtnRefresh.Top)
        Pan_Top.Controls.AddRange(New Control() {ChkBankStatement, ChkUnClearedChq})
        Txt_Brs_NotCleared.AutoSize = True : Txt_Brs_Closing.AutoSize = True
        Txt_Brs_NotCleared.Location = New Point(TxtRemarks.Left, LblTotal.Top)
        Txt_Brs_Closing.Location = New Point(TxtRemarks.Left + 200, LblTotal.Top)
        Pan_Bot.Controls.AddRange(New Control() {Txt_Brs_NotCleared, Txt_Brs_Closing})
        For Each Ctl As Control In New Control() {ChkBankStatement, ChkUnClearedChq, Txt_Brs_NotCleared, Txt_Brs_Closing}
            Ctl.Visible = Is_BRS
        Next
        ' Day book and the group reports need no ledger; the others report on the ledger picked.
        TxtLedgerName.Enabled = Not (Is_PL Or Is_BS Or Prop_Tran_Type = Bp_Leder_Report.LedRep_DayBook)
    End Sub

    ''' <summary>
    ''' Shows the remarks of the row in the bottom panel.
    ''' </summary>
    Private Sub Show_Remarks(ByVal Row As Integer)
        If Row < 0 Or Row > Bp_OutSum.RowCount - 1 Then Exit Sub
        TxtRemarks.Text = Bp_OutSum.Item(FlexLed_Remarks, Row).Value & ""
    End Sub
#End Region

#Region "Form"
    Private Sub FrmRep_Ledger_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Call SetThemes(Me, True, False)
            ' The head names the report, e.g. "Trial Balance" (the designer leaves "CButton1").
            Set_FormHead_Label(Lblformhead, Me.Width, Prop_Tran_Type.ToString.Replace("LedRep_", "").Replace("_", " "))
            Design_Grid()
            Lov_Cust.Visible = False
            Lov_Cust.Location = Point.Empty : Lov_Cust.Width = Pan_Lov.ClientSize.Width : Lov_Cust.Height = Pan_Lov.ClientSize.Height
            Pan_Lov.Visible = False
            ' Balances and the day's book start on today; the account statements from the first of the month.
            DtpEndDt.Value = Today
            DtpStartDt.Value = New Date(Today.Year, Today.Month, 1)
            If TxtLedgerName.Enabled = False Then Fill_AccVoucher()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmRep_Ledger_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Once the form has its size, the grid fills it between the period panel and the totals panel under it
    ''' (the designer leaves both at their drawn size, the grid 161 wide).
    ''' </summary>
    Private Sub FrmRep_Ledger_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Pan_Fill.SetBounds(0, Pan_Top.Bottom, ClientSize.Width, Math.Max(200, ClientSize.Height - Pan_Top.Bottom - Pan_Bot.Height))
            Pan_Bot.SetBounds(0, Pan_Fill.Bottom, ClientSize.Width, Pan_Bot.Height)
            Bp_OutSum.Dock = DockStyle.Fill
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmRep_Ledger_Shown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmRep_Ledger_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            If Pan_Lov.Visible Then Pan_Lov.Visible = False : Lov_Cust.Visible = False : Exit Sub
            Me.Close()
        End If
    End Sub

    Private Sub BtnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRefresh.Click
        Fill_AccVoucher()
    End Sub

    Private Sub Bp_OutSum_RowEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Bp_OutSum.RowEnter
        Show_Remarks(e.RowIndex)
    End Sub

    ''' <summary>
    ''' Enter on the ledger box lists the ledgers (Mast_Acc_Ledger) whose name holds the text.
    ''' </summary>
    Private Sub TxtLedgerName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtLedgerName.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' Taken here, so the box's Enter does not move the focus on past the list.
        e.SuppressKeyPress = True : e.Handled = True
        Try
            With Lov_Cust
                .Sql_Query = "Select Ledger_Code, Ledger_Name, Ledger_Division from Mast_Acc_Ledger where Ledger_Code > 0"
                .DataTableName = "Ledger_Lov"
                .Column_Caption = ",Ledger,"
                .Column_Width = "0, 1, 0"
                .Column_Sort = "Ledger_Name"
                Pan_Lov.Visible = True
                .Visible = True
                .Display()
                .Get_DataView.RowFilter = "Ledger_Name like '%" & TxtLedgerName.Text.Replace("'", "''") & "%'"
                .Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TxtLedgerName_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Lov_Cust_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lov_Cust.Selected
        With Lov_Cust.Mast_Lov
            If .CurrentRow Is Nothing Then Exit Sub
            TxtLedgerCode.Text = Val(.Item("Ledger_Code", .CurrentRow.Index).Value & "")
            TxtLedgerName.Text = .Item("Ledger_Name", .CurrentRow.Index).Value & ""
            Ledger_Division = Val(.Item("Ledger_Division", .CurrentRow.Index).Value & "")
        End With
        Lov_Cust.Visible = False
        Pan_Lov.Visible = False
        Fill_AccVoucher()
    End Sub
#End Region

End Class
