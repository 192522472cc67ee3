Imports Bpartner.ClsTransaction

Partial Public Class FrmOutAdjust
    Inherits System.Windows.Forms.Form

    Private Obj_Bfr_Lov As Object

#Region "Form"
    Private Sub FrmOutAdjust_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            SetThemes(Me, True, False)
            Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
            DesignForm()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmOutAdjust_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Refreshes the pending collections every Cfg_Allow_Refresh_Pending_Bills seconds.</summary>
    Private Sub Timer_Refresh_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer_Refresh.Tick
        Fill_Pending_Bills()
    End Sub
#End Region

#Region "Function keys"
    ''' <summary>
    ''' F1..F12, or a function key's button: the program code of the key (ScreenCode * 10 + its
    ''' place) runs 2 save (and a new entry once saved), 3 a new entry, 4 exit, 5 the reprint list.
    ''' </summary>
    Private Sub FuncKey_Press(ByVal sender As Object, ByVal e As EventArgs) Handles Me.KeyDown, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click, FuncKey_Type.Click
        Try
            Select Case FuncKey_Prg_Code(GrpFuncKey, ScreenCode, sender, e) - ScreenCode * 10
                Case 2
                    If UpdateData() Then ClearAll()
                Case 3
                    If Bp_Confirm("Do you want to clear the screen ?", "Clear Screen", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.Yes Then ClearAll()
                Case 4
                    If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") = MsgBoxResult.Yes Then Me.Close()
                Case 5
                    Show_Reprint_Lov()
            End Select
            ' Escape closes the reprint list.
            If Lov_Reprint.Visible AndAlso TypeOf e Is KeyEventArgs AndAlso CType(e, KeyEventArgs).KeyCode = Keys.Escape Then Show_Panel_ForLov()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Press", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>A new entry: its number, the party, amounts, remark and cheque emptied, the lines dropped (a voucher entry restarts its two lines).</summary>
    Private Sub ClearAll()
        ActionType = ""
        For Each Box As Control In New Control() {TxtAdjustRefNo, TxtCustName, TxtCustCode, TxtAmtRecd, TxtAmtCredit, TxtRemark, TxtChqNo, TxtAdjust, TxtPending}
            Box.Text = ""
        Next
        Bp_Out.Rows.Clear() : Bp_Out.RowCount = 1
        If Prop_Tran_Type = Transaction.Nt_voucher_Entry And CmbBookEntry.SelectedIndex >= 0 Then Set_Voucher_Entry()
        ' A new entry may be of another type: the type box, locked once the last voucher had an amount (and again while
        ' Set_Voucher_Entry blanks the old line cell by cell), is free again.
        CmbBookEntry.Enabled = True
        If TxtCustName.Visible And TxtCustName.Enabled Then TxtCustName.Focus()
    End Sub
#End Region

#Region "Fill lists"
    ''' <summary>The payment types an expense or payment can be made in: the Mast_Tender rows of cash, cheque, RTGS, NEFT and wallet (id = tender type).</summary>
    Private Sub Fill_PaymType()
        Try
            CmbPaymType.Items.Clear()
            Con.Remove_DataTable("OutAdjust_PaymType", False)
            Con.Fill_DataSet_Params("Select TenderType, min(Description) Description from Mast_Tender where TenderType in (@P0, @P1, @P2, @P3, @P4) group by TenderType order by TenderType", "OutAdjust_PaymType", TenderType.Cash, TenderType.Cheque, TenderType.RTGS, TenderType.NEFT, TenderType.Wallet)
            For Each Dr As DataRow In Con_DataSet.Tables("OutAdjust_PaymType").Rows
                CmbPaymType.Items.Add(New ItemData(Dr("Description") & "", Val(Dr("TenderType") & "")))
            Next
            If CmbPaymType.Items.Count > 0 Then CmbPaymType.SelectedIndex = 0
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_PaymType", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' CmbBookEntry: the voucher types of Tran_Ref_Master for a voucher entry; otherwise the cash
    ''' ledgers (cash book, or a payment in cash, Paym_Type 1), the bank ledgers (bank book or any
    ''' other payment type) or every ledger (journal).
    ''' </summary>
    Private Sub Fill_Book(ByVal Paym_Type As Integer)
        Try
            CmbBookEntry.Items.Clear()
            If Prop_Tran_Type = Transaction.Nt_voucher_Entry Then
                Sql = "Select Tran_Ref_Tran_Id Code, Tran_Ref_Desc Name from Tran_Ref_Master with (nolock) where Tran_Ref_Screen_Code > 0 order by Tran_Ref_Desc"
            Else
                Sql = "Select Ledger_Code Code, Ledger_Name Name from Mast_Acc_Ledger with (nolock) where Ledger_Status = 1 and Ledger_Type = 1"
                If Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or (Prop_Tran_Type <> Transaction.Nt_BankBook_Entry And Prop_Tran_Type <> Transaction.Nt_Journal_Entry And Paym_Type = TenderType.Cash) Then
                    Sql &= " and (Ledger_Code = 10000001 or Ledger_Parent like '%.-15.%')"
                ElseIf Prop_Tran_Type <> Transaction.Nt_Journal_Entry Then
                    Sql &= " and Ledger_Parent like '%.-14.%'"
                End If
                Sql &= " order by Ledger_Name"
            End If
            Con.Remove_DataTable("OutAdjust_Book", False)
            Con.Fill_DataSet(Sql, "OutAdjust_Book", False)
            For Each Dr As DataRow In Con_DataSet.Tables("OutAdjust_Book").Rows
                CmbBookEntry.Items.Add(New ItemData(Dr("Name") & "", Val(Dr("Code") & "")))
            Next
            If CmbBookEntry.Items.Count > 0 Then CmbBookEntry.SelectedIndex = 0
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Book", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The running chits of Mast_Chit for a chit receipt.</summary>
    Private Function Fill_Chit() As Boolean
        Try
            Con.Remove_DataTable("OutAdjust_Chit", False)
            Con.Fill_DataSet("Select Chit_Code, Chit_Name from Mast_Chit with (nolock) where Chit_Status = 1 order by Chit_Name", "OutAdjust_Chit", False)
            With CmbChit
                .DataSource = Con_DataSet.Tables("OutAdjust_Chit") : .DisplayMember = "Chit_Name" : .ValueMember = "Chit_Code"
            End With
            Return CmbChit.Items.Count > 0
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Chit", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The bills waiting for collection: sales paid in suspense (tender 16) on the bill screen,
    ''' with customer, mobile, reference number, amount, counter, date and time.
    ''' </summary>
    Private Function Get_Pending_Bills() As String
        Dim S As String = "Select h.Bill_No, isnull(c.Cust_Name, '') Cust_Name, isnull(c.Cust_Mobile, '') Cust_Mobile, h.Bill_Cust_Code, h.Bill_Ref_No"
        S &= ", p.Bill_Paym_Amount, h.Ctr_Code, h.Bill_Date, h.Bill_Time"
        S &= " from Tran_Sales_Head h with (nolock)"
        S &= " inner join Tran_Paym_Dtl p with (nolock) on p.Bill_Paym_Tran_No = h.Bill_No and p.Bill_Paym_Tran_Type = 15 and p.Bill_Paym_TenderType = " & TenderType.Suspense
        S &= " left outer join Mast_Customer c with (nolock) on c.Cust_Code = h.Bill_Cust_Code"
        Return S
    End Function

    ''' <summary>Lists the bills waiting for collection in Bp_Voucher (counter, number, amount, time) and their total in TxtClosing.</summary>
    Private Sub Fill_Pending_Bills()
        Try
            Con.Remove_DataTable("OutAdjust_Pending_Bills", False)
            Con.Fill_DataSet(Get_Pending_Bills() & " order by h.Bill_Time", "OutAdjust_Pending_Bills", False)
            Dim Dt As DataTable = Con_DataSet.Tables("OutAdjust_Pending_Bills")
            Dim Total As Double
            With Bp_Voucher
                .RowCount = Math.Max(Dt.Rows.Count, 1)
                .Clear_Rows(0, "")
                For R As Integer = 0 To Dt.Rows.Count - 1
                    .Item(FlexVou_Sno, R).Value = R + 1
                    .Item(FlexVou_LedgerCode, R).Value = Dt.Rows(R)("Ctr_Code") & ""
                    .Item(FlexVou_LedgerName, R).Value = Dt.Rows(R)("Bill_Ref_No") & ""
                    .Item(FlexVou_Debit, R).Value = Format(Val(Dt.Rows(R)("Bill_Paym_Amount") & ""), Format_AmtWithPaise)
                    .Item(FlexVou_Credit, R).Value = Format(Dt.Rows(R)("Bill_Time"), "hh:mm tt")
                    Total += Val(Dt.Rows(R)("Bill_Paym_Amount") & "")
                Next
            End With
            TxtOpening.Text = Dt.Rows.Count & " Bills"
            TxtClosing.Text = Format(Total, Format_AmtWithPaise)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Pending_Bills", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Party lookup"
    ''' <summary>The code of the customer whose Id (or, with By_Mobile, mobile) is Data in the lookup's rows, or -1.</summary>
    Private Function Lookup_CustCode(ByVal Data As String, ByVal Lov As ZendeNo.Bp_Lov, ByRef Lov_Dv As DataView, ByVal By_Mobile As Boolean) As Long
        Return Lookup_Code(Data, Lov, Lov_Dv, "Cust_Code", If(By_Mobile, "Cust_Mobile", "Cust_Id"))
    End Function

    ''' <summary>The code of the distributor (or agent) whose Id is Data, or -1.</summary>
    Private Function Lookup_DistCode(ByVal Data As String, ByVal Lov As ZendeNo.Bp_Lov, ByRef Lov_Dv As DataView) As Long
        Return Lookup_Code(Data, Lov, Lov_Dv, "Dist_Code", "Dist_Id")
    End Function

    ''' <summary>The code of the ledger named Data, or -1.</summary>
    Private Function Lookup_LedgerCode(ByVal Data As String, ByVal Lov As ZendeNo.Bp_Lov, ByRef Lov_Dv As DataView) As Long
        Return Lookup_Code(Data, Lov, Lov_Dv, "Ledger_Code", "Ledger_Name")
    End Function

    Private Function Lookup_Code(ByVal Data As String, ByVal Lov As ZendeNo.Bp_Lov, ByRef Lov_Dv As DataView, ByVal Code_Col As String, ByVal Key_Col As String) As Long
        If Trim(Data) = "" Then Return -1
        If Lov.Mast_Lov.RowCount <= 0 Then Lov.Display()
        Lov_Dv = Lov.Get_DataView
        If Lov_Dv Is Nothing OrElse Not Lov_Dv.Table.Columns.Contains(Key_Col) Then Return -1
        For Each Drv As DataRowView In Lov_Dv
            If Trim(Drv(Key_Col) & "").ToUpper = Trim(Data).ToUpper Then Return Val(Drv(Code_Col) & "")
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Takes the party (Code, or lookup row Row_Index): its code and name, then its pending bills
    ''' for the bill-wise types, or the amount box for the ledger lines.
    ''' </summary>
    Private Sub Fill_Cust_Data(ByVal Row_Index As Integer, ByVal Lov_Dv As DataView, ByVal Code As Long)
        Try
            If Lov_Dv Is Nothing OrElse Lov_Dv.Count = 0 Then Exit Sub
            Dim Cols As DataColumnCollection = Lov_Dv.Table.Columns
            Dim Code_Col As String = Cols(0).ColumnName, Name_Col As String = Cols(2).ColumnName
            Dim Drv As DataRowView = Nothing
            If Code > 0 Then
                For Each D As DataRowView In Lov_Dv
                    If Val(D(Code_Col) & "") = Code Then Drv = D : Exit For
                Next
            ElseIf Row_Index >= 0 And Row_Index < Lov_Dv.Count Then
                Drv = Lov_Dv(Row_Index)
            End If
            If Drv Is Nothing Then Exit Sub
            TxtCustCode.Text = Val(Drv(Code_Col) & "")
            RemoveHandler TxtCustName.TextChanged, AddressOf TextBox_Changed
            TxtCustName.Text = Drv(Name_Col) & ""
            AddHandler TxtCustName.TextChanged, AddressOf TextBox_Changed
            If Is_Voucher_Type() Then
                TxtAmtRecd.Focus()
            Else
                Fill_Outstanding()
                Calc_Adjust_Total()
                TxtAmtRecd.Focus()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Cust_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Hide_Panel_ForLov()
        Obj_Bfr_Lov = Me.ActiveControl
        Pan_Top.Enabled = False : Pan_Fill.Enabled = False : Pan_Bot.Enabled = False
    End Sub

    Private Sub Show_Panel_ForLov()
        Pan_Lov.Visible = False : Lov_Cust.Visible = False : Lov_Reprint.Visible = False : Rtb_Reprint.Visible = False
        Pan_Top.Enabled = True : Pan_Fill.Enabled = True : Pan_Bot.Enabled = True
        If Obj_Bfr_Lov IsNot Nothing Then Obj_Bfr_Lov.Focus()
    End Sub

    ''' <summary>A row chosen in the party list fills the party; in the reprint list it prints that receipt again.</summary>
    Private Sub Lov_Selected(ByVal sender As Object, ByVal e As EventArgs)
        Try
            With sender
                If .RowCount = 0 OrElse .CurrentRow Is Nothing Then Exit Sub
                Dim Row As Integer = .CurrentRow.Index
                If sender.Parent.Name.ToString.ToUpper = Lov_Reprint.Name.ToUpper Then
                    Dim No As Long = Val(.Item(0, Row).Value & "")
                    Show_Panel_ForLov()
                    ' In the print mode of the mode's profile, as the save prints it, marked as a duplicate.
                    If No > 0 Then PrintReceipt(No, True, , If(Prop_Tran_Type = Transaction.Nt_DistributorPayment, Payment_Print_Ini, If(Prop_Tran_Type = Transaction.Nt_Expenses, Expense_Print_Ini, Receipt_Print_Ini)).Dos_Mode)
                Else
                    Show_Panel_ForLov()
                    Fill_Cust_Data(Row, Lov_Cust.Get_DataView, Val(.Item(0, Row).Value & ""))
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The entry highlighted in the reprint list, told in Rtb_Reprint: one "caption : value" line a column.</summary>
    Private Sub Lov_Reprint_Scrolling(ByVal sender As Object) Handles Lov_Reprint.Scrolling
        Try
            Dim Dgv As DataGridView = sender
            Rtb_Reprint.Text = ""
            If Dgv.CurrentRow Is Nothing Then Exit Sub
            Rtb_Reprint.Text = String.Join(vbLf, Dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Visible).Select(Function(C) C.HeaderText & " : " & Dgv.Item(C.Index, Dgv.CurrentRow.Index).FormattedValue))
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Reprint_Scrolling", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Control events"
    ''' <summary>
    ''' Enter moves on: the name looks the party up (Insert or an unknown text opens the list), the
    ''' amount spreads over the pending bills or adds the ledger line, a scanned bill number fills
    ''' its customer. Escape closes an open list.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.Escape And Pan_Lov.Visible Then Show_Panel_ForLov() : Exit Sub
            If e.KeyCode = Keys.Insert And sender Is TxtCustName Then Show_Cust_Lov(TxtCustName.Text, 0) : Exit Sub
            If e.KeyCode = Keys.F2 And sender Is TxtScan And Val(Cfg_Collection_Management) = 1 Then Show_Pending_Suspense() : Exit Sub
            If e.KeyCode <> Keys.Enter Then Exit Sub
            e.SuppressKeyPress = True
            If sender Is TxtCustName Then
                Show_Cust_Lov(TxtCustName.Text, 0)
            ElseIf sender Is TxtScan Then
                Dim Cust As Long = Val(Con.GetValue_Params("Select Bill_Cust_Code from Tran_Sales_Head where Bill_No = @P0", Val(TxtScan.Text)) & "")
                If Cust > 0 Then Show_Cust_Lov("", Cust)
                TxtScan.Text = ""
            ElseIf Is_Book_Type() And ((sender Is TxtRemark And Prop_Tran_Type <> Transaction.Nt_BankBook_Entry) Or sender Is TxtChqNo) Then
                Add_Ledger_Line()
            ElseIf Is_Voucher_Type() Then
                Me.SelectNextControl(CType(sender, Control), True, True, True, True)
            ElseIf sender Is TxtAmtRecd Then
                Spread_Amount(Val(TxtAmtRecd.Text))
                Bp_Out.Focus()
            Else
                Me.SelectNextControl(CType(sender, Control), True, True, True, True)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Typing in the name drops the chosen party; amounts recalculate the totals.</summary>
    Private Sub TextBox_Changed(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If sender Is TxtCustName Then
                TxtCustCode.Text = ""
            ElseIf sender Is TxtScan Then
                Exit Sub
            ElseIf Not Is_Voucher_Type() Then
                Calc_Adjust_Total()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_Changed", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Obj_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is ComboBox AndAlso Not CType(sender, ComboBox).DroppedDown AndAlso CType(sender, ComboBox).Items.Count > 1 Then CType(sender, ComboBox).DroppedDown = True
    End Sub

    ''' <summary>The payment type picks the ledgers and shows the cheque inputs for non-cash; a voucher type restarts the voucher lines.</summary>
    Private Sub Obj_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If sender Is CmbPaymType And CmbPaymType.SelectedIndex >= 0 Then
                Dim Paym As Integer = Val(CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id)
                Fill_Book(Paym)
                Dim Bank As Boolean = (Paym <> TenderType.Cash)
                LblChqDt.Visible = Bank : DtpChqDt.Visible = Bank : LblChqNo.Visible = Bank : TxtChqNo.Visible = Bank
            ElseIf sender Is CmbBookEntry And Prop_Tran_Type = Transaction.Nt_voucher_Entry And CmbBookEntry.SelectedIndex >= 0 Then
                Set_Voucher_Entry()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_SelectedValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>A cheque date shows the cheques already issued on that date from the chosen bank.</summary>
    Private Sub Obj_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If sender Is DtpChqDt And CmbBookEntry.SelectedIndex >= 0 Then
                Dim Amt As Double = Val(Con.GetValue_Params("Select isnull(sum(Chq_Amt), 0) from Tran_ChqBook_Dtl where Chq_Ledger = @P0 and Chq_Date = @P1", Val(CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_id), DtpChqDt.Value.Date) & "")
                LblChqIssueAmt.Text = If(Amt = 0, "", "Issued : " & Format(Amt, Format_AmtWithPaise))
                LblChqIssueAmt.Visible = DtpChqDt.Visible
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_ValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>A back-dated entry keeps its date; the entry date cannot pass the system date.</summary>
    Private Sub Dtp_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If sender Is DtpEntryDate AndAlso DtpEntryDate.Value.Date > Prop_SystemDate Then DtpEntryDate.Value = Prop_SystemDate
    End Sub

    ''' <summary>Claim GST shows the GST number, rate and tax amount inputs.</summary>
    Private Sub Chk_checkState_Changed(ByVal sender As Object, ByVal e As EventArgs)
        Dim Show As Boolean = Chk_GstClaim.Checked
        For Each C As Control In New Control() {Lbl_Gstnum, Lbl_GstPerc, Lbl_sgst, Lbl_Cgst, Lbl_Igst, Txt_GstNum, Txt_GstPerc, Txt_Sgst, Txt_cgst, Txt_Igst}
            C.Visible = Show
        Next
    End Sub
#End Region

#Region "Lines and totals"
    ''' <summary>Spreads Amount over the pending bills, oldest first (only positive pending is paid).</summary>
    Private Sub Spread_Amount(ByVal Amount As Double)
        With Bp_Out
            For R As Integer = 0 To .RowCount - 1
                If .Rows(R).ReadOnly Then Continue For
                Dim Pending As Double = Val(Replace(.Item("Pending", R).Value & "", ",", ""))
                Dim Adj As Double = If(Pending > 0, Math.Min(Pending, Math.Max(Amount, 0)), 0)
                ' Select first: ticking it pays the whole bill (Dgv_CellValueChanged), which the part paid then replaces.
                .Item("Select", R).Value = (Adj <> 0)
                .Item("Adjust", R).Value = If(Adj = 0, "", Format(Adj, Format_AmtWithPaise))
                Amount -= Adj
            Next
        End With
        Calc_Adjust_Total()
    End Sub

    ''' <summary>The adjusted total in TxtAdjust; with no bill adjusted the amount received goes on account and is the total.</summary>
    Private Sub Calc_Adjust_Total()
        If Is_Voucher_Type() Or Prop_Tran_Type = Transaction.Nt_voucher_Entry Then Exit Sub
        Dim Adjusted As Double = Grid_Total("Adjust")
        is_On_Account = (Adjusted = 0 And Val(TxtAmtRecd.Text) <> 0)
        TxtAdjust.Text = Format(If(is_On_Account, Val(TxtAmtRecd.Text), Adjusted), Format_AmtWithPaise)
    End Sub

    ''' <summary>Adds the ledger, amount (debit / credit), remark and cheque on screen as a line of Bp_Out, then clears them for the next line.</summary>
    Private Sub Add_Ledger_Line()
        If Val(TxtCustCode.Text) = 0 Then Show_Cust_Lov(TxtCustName.Text, 0) : Exit Sub
        If Val(TxtAmtRecd.Text) = 0 And Val(TxtAmtCredit.Text) = 0 Then TxtAmtRecd.Focus() : Exit Sub
        With Bp_Out
            Dim R As Integer = .RowCount
            If R = 1 And Val(.Item("LedgerCode", 0).Value & "") = 0 Then R = 0 Else .RowCount = R + 1
            .Item("Sno", R).Value = R + 1
            .Item("LedgerName", R).Value = TxtCustName.Text
            .Item("LedgerCode", R).Value = Val(TxtCustCode.Text)
            .Item("Adjust", R).Value = Trim(TxtRemark.Text)
            .Item("Pending", R).Value = Format(Val(TxtAmtRecd.Text), Format_AmtWithPaise)
            If .Columns.Contains("Credit") Then .Item("Credit", R).Value = Format(Val(TxtAmtCredit.Text), Format_AmtWithPaise)
            If .Columns.Contains("ChqDt") And Prop_Tran_Type = Transaction.Nt_BankBook_Entry Then .Item("ChqDt", R).Value = Format(DtpChqDt.Value, "dd/MM/yyyy") : .Item("ChqNo", R).Value = Trim(TxtChqNo.Text)
        End With
        TxtAdjust.Text = Format(Grid_Total(If(Bp_Out.Columns.Contains("Credit"), "Credit", "Pending")), Format_AmtWithPaise)
        TxtPending.Text = Format(Grid_Total("Pending"), Format_AmtWithPaise)
        TxtCustCode.Text = "" : TxtCustName.Text = "" : TxtAmtRecd.Text = "" : TxtAmtCredit.Text = "" : TxtRemark.Text = "" : TxtChqNo.Text = ""
        TxtCustName.Focus()
    End Sub
#End Region

#Region "Grid events"
    Private Sub Dgv_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Bp_Out.CurrentRow IsNot Nothing Then Show_Voucher_Remarks(Bp_Out.CurrentRow.Index)
    End Sub

    ''' <summary>A check box click is committed at once, so CellValueChanged follows it.</summary>
    Private Sub Dgv_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs)
        With CType(sender, DataGridView)
            If .IsCurrentCellDirty AndAlso TypeOf .CurrentCell Is DataGridViewCheckBoxCell Then .CommitEdit(DataGridViewDataErrorContexts.Commit)
        End With
    End Sub

    ''' <summary>Bill grid: Select pays the bill in full (or clears it); Adjust keeps the total. Voucher grid: the side and totals of the line.</summary>
    Private Sub Dgv_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Try
            If e.RowIndex < 0 Then Exit Sub
            If sender Is Bp_Voucher Then
                If Prop_Tran_Type = Transaction.Nt_voucher_Entry Then Set_Voucher_Entry_Line(e.RowIndex)
                Exit Sub
            End If
            With Bp_Out
                If .Columns(e.ColumnIndex).Name = "Select" Then
                    RemoveHandler .CellValueChanged, AddressOf Dgv_CellValueChanged
                    .Item("Adjust", e.RowIndex).Value = If(CBool(If(.Item("Select", e.RowIndex).Value, False)), .Item("Pending", e.RowIndex).Value, "")
                    AddHandler .CellValueChanged, AddressOf Dgv_CellValueChanged
                End If
            End With
            Calc_Adjust_Total()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CellValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>An adjusted amount above the bill's pending is cut back to it.</summary>
    Private Sub Dgv_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        With Bp_Out
            If .Columns(e.ColumnIndex).Name <> "Adjust" Then Exit Sub
            Dim Pending As Double = Val(Replace(.Item("Pending", e.RowIndex).Value & "", ",", ""))
            Dim Adj As Double = Val(Replace(.Item("Adjust", e.RowIndex).Value & "", ",", ""))
            If Pending > 0 And Adj > Pending Then Adj = Pending
            .Item("Adjust", e.RowIndex).Value = If(Adj = 0, "", Format(Adj, Format_AmtWithPaise))
        End With
    End Sub

    Private Sub Dgv_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        If TypeOf e.Control Is TextBox Then CType(e.Control, TextBox).TextAlign = HorizontalAlignment.Right
    End Sub

    Private Sub Dgv_RowLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Lbl_Vouch_Remarks.Text = ""
    End Sub

    Private Sub Dgv_Rowenter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex >= 0 Then Show_Voucher_Remarks(e.RowIndex)
    End Sub

    Private Sub Dgv_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
        With Bp_Voucher
            If e.RowIndex < 0 Then Exit Sub
            If (.Columns(e.ColumnIndex).Name = FlexVou_Debit Or .Columns(e.ColumnIndex).Name = FlexVou_Credit) AndAlso Val(e.Value & "") <> 0 Then
                e.Value = Format(Val(e.Value), Format_AmtWithPaise) : e.FormattingApplied = True
            End If
        End With
    End Sub

    ''' <summary>Voucher grid: Enter or Insert on the ledger opens the ledger list; Delete removes a line past the first two.</summary>
    Private Sub Dgv_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            With Bp_Voucher
                If .CurrentCell Is Nothing Then Exit Sub
                If (e.KeyCode = Keys.Insert Or e.KeyCode = Keys.Enter) And .Columns(.CurrentCell.ColumnIndex).Name = FlexVou_LedgerName Then
                    e.SuppressKeyPress = True
                    Show_Voucher_Ledger(.CurrentCell.Value & "")
                    ' Mono leaves the focus on no control when the list closes: the grid takes it back (and the keys
                    ' typed next) once this Enter has moved its cursor on.
                    .BeginInvoke(New MethodInvoker(Sub() Bp_Voucher.Focus()))
                ElseIf e.KeyCode = Keys.Delete And e.Control And .CurrentRow.Index > 1 Then
                    .Rows.RemoveAt(.CurrentRow.Index)
                    Set_Voucher_Entry_Line(0)
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Only Dr or Cr may stand in the side column, and amounts must be numbers.</summary>
    Private Sub Dgv_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs)
        With Bp_Voucher
            Dim Col As String = .Columns(e.ColumnIndex).Name
            If Col = FlexVou_DrCr AndAlso e.FormattedValue & "" <> "" AndAlso e.FormattedValue <> "Dr" AndAlso e.FormattedValue <> "Cr" Then e.Cancel = True
            If (Col = FlexVou_Debit Or Col = FlexVou_Credit) AndAlso Trim(e.FormattedValue & "") <> "" AndAlso Not IsNumeric(e.FormattedValue) Then e.Cancel = True
        End With
    End Sub

    ''' <summary>A line with an amount opens the next line, its side opposite to the balance.</summary>
    Private Sub Dgv_CellValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        With Bp_Voucher
            If e.RowIndex <> .RowCount - 1 Then Exit Sub
            If Val(.Item(FlexVou_Debit, e.RowIndex).Value & "") = 0 And Val(.Item(FlexVou_Credit, e.RowIndex).Value & "") = 0 Then Exit Sub
            Dim Diff As Double = Val(Replace(TxtAdjust.Text, ",", "")) - Val(Replace(TxtPending.Text, ",", ""))
            If Math.Round(Diff, 2) = 0 Then Exit Sub
            .RowCount += 1
            .Item(FlexVou_Sno, .RowCount - 1).Value = .RowCount
            .Item(FlexVou_DrCr, .RowCount - 1).Value = If(Diff > 0, "Cr", "Dr")
        End With
    End Sub

    ''' <summary>No amount is typed on the side the line is not on.</summary>
    Private Sub Dgv_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs)
        With Bp_Voucher
            If .Item(e.ColumnIndex, e.RowIndex).ReadOnly OrElse .Item(e.ColumnIndex, e.RowIndex).Tag & "" = "DISABLED" Then e.Cancel = True
        End With
    End Sub

    ''' <summary>The second line takes the side opposite to the first.</summary>
    Private Sub Dgv_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        With Bp_Voucher
            If e.RowIndex = 1 AndAlso .Item(FlexVou_DrCr, 1).Value & "" = "" Then
                .Item(FlexVou_Sno, 1).Value = 2
                .Item(FlexVou_DrCr, 1).Value = If(.Item(FlexVou_DrCr, 0).Value & "" = "Dr", "Cr", "Dr")
                Set_Voucher_Entry_Line(1)
            End If
        End With
    End Sub
#End Region

End Class
