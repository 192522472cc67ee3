' Handles the control events of the outstanding-pending form: the filter combos and boxes, the
' name search box, the summary grid Bp_OutSum, the detail grid Bp_OutDtl and a lookup dialog.
' Changing a filter disables the grids and shows Btn_Load. Clicking that button enables them again
' and reloads through Fill_Outstanding. Moving the row in the summary grid refreshes the detail
' grid, and the way it does so depends on Prop_Tran_Type. Most handlers are shared by several
' controls and branch on the sender's name; having no Handles clause, they run only once attached
' with AddHandler.
Imports System.Reflection
Imports ZendeNo
Partial Public Class FrmOutPending
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When this is 1, each committed combo choice also calls Get_Loy_From_Date.
    ''' </summary>
    Private Cfg_UD_Date_Filter As Integer
    ''' <summary>
    ''' In approval mode, Enter, Up and Down typed in TxtCustName are passed to this control's
    ''' search box while it is visible.
    ''' </summary>
    Private Lov_Search As New ZendeNo.Bp_Lov
    ''' <summary>
    ''' ComboBox_SelectionChangeCommitted shows or hides this picker according to the due type.
    ''' </summary>
    Private DtpDueDate As New System.Windows.Forms.DateTimePicker
    Private DtpDueToDate As New System.Windows.Forms.DateTimePicker

    ''' <summary>
    ''' Shared by chk_Select and chk_Return. When chk_Select is checked, only detail rows whose
    ''' first column converts to True stay visible. When it is unchecked, every row is shown again.
    ''' An indeterminate state leaves the rows as they are.
    ''' </summary>
    Private Sub Chk_StateChange(sender As Object, e As EventArgs)
        Try
            Select Case sender.name
                Case chk_Select.Name
                    ' Binding is suspended because a DataGridView will not hide the row at its
                    ' currency manager's current position; without this, hiding that row throws.
                    Dim LsCurMan As CurrencyManager = CType(Me.BindingContext(Bp_OutDtl.DataSource), CurrencyManager)
                    LsCurMan.SuspendBinding()

                    ' The grid is hidden while rows are toggled one by one and is shown again once
                    ' the loop ends.
                    Bp_OutDtl.Visible = False
                    If chk_Select.CheckState = CheckState.Checked Then
                        With Bp_OutDtl
                            For J As Integer = 0 To .RowCount - 1 Step 1
                                If CBool(.Item(0, J).Value) = False Then
                                    .Rows(J).Visible = False
                                Else
                                    .Rows(J).Visible = True
                                End If
                            Next
                        End With
                    ElseIf chk_Select.CheckState = CheckState.Unchecked Then
                        With Bp_OutDtl
                            For J As Integer = 0 To .RowCount - 1 Step 1
                                .Rows(J).Visible = True
                            Next
                        End With
                        TxtCustName.Focus()
                    End If
                    Bp_OutDtl.Visible = True
                    LsCurMan.ResumeBinding()

                ' chk_Return does not filter rows in place; it reloads the whole list.
                Case chk_Return.Name
                    Fill_Outstanding()
            End Select

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Chk_StateChange", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' DoubleBuffered is a protected member of Control, so it is set through reflection with the
    ''' Instance and NonPublic flags. If the property is not found, SetValue fails and the error is
    ''' shown.
    ''' </summary>
    Private Sub EnableDoubleBuffered(dgv As DataGridView)
        Try
            Dim dgvType As Type = dgv.[GetType]()
            Dim pi As PropertyInfo = dgvType.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
            pi.SetValue(dgv, True, Nothing)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "EnableDoubleBuffered", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#Region "*** Control Events ***"
    ''' <summary>
    ''' Runs on a click and is also called directly from Dgv_SelectionChanged with Btn_Load as
    ''' sender. It undoes the lock set by ComboBox_SelectionChangeCommitted, then reloads.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As EventArgs)

        Try

            Dim curBtn As Button = CType(sender, Button)

            curBtn.Visible = False
            ' Dgv_SelectionChanged compares this Tag with the selected row's Amount and calls this
            ' method again when the two differ.
            LblDistPendingAmt.Text = ""
            LblDistPendingAmt.Tag = ""
            Bp_OutDtl.Enabled = True
            Bp_OutSum.Enabled = True
            TxtCustName.Enabled = True

            Fill_Outstanding()

            TxtCustName.Focus()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Button_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control by sending a Tab keystroke.
    ''' </summary>
    Private Sub ComboBox_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            With sender
                If e.KeyCode = Keys.Enter Then
                    SendKeys.Send("{Tab}")
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ComboBox_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Any committed choice clears the From/To range and locks the grids and the name box until
    ''' Btn_Load is clicked, so rows from the old filter cannot be worked on.
    ''' </summary>
    Private Sub ComboBox_SelectionChangeCommitted(sender As Object, e As EventArgs)
        Try
            With sender
                Txt_From.Text = String.Empty
                Txt_To.Text = String.Empty

                Btn_Load.Visible = True
                Bp_OutDtl.Enabled = False
                Bp_OutSum.Enabled = False
                TxtCustName.Enabled = False

                If .name = Cmb_Duetype.Name Then
                    ' For distributor payment and approval, index 1 or 3 shows the date picker,
                    ' index 2 shows the day count, and any other index hides both. DtpDueToDate is
                    ' not touched here.
                    If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval Then
                        If Cmb_Duetype.SelectedIndex = 1 Then
                            TxtDueDays.Visible = False
                            DtpDueDate.Visible = True
                        ElseIf Cmb_Duetype.SelectedIndex = 2 Then
                            DtpDueDate.Visible = False
                            TxtDueDays.Visible = True
                        ElseIf Cmb_Duetype.SelectedIndex = 3 Then
                            TxtDueDays.Visible = False
                            DtpDueDate.Visible = True
                        Else
                            DtpDueDate.Visible = False
                            TxtDueDays.Visible = False
                        End If
                    ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                        If Cmb_Duetype.SelectedIndex = 0 Then
                            TxtDueDays.Visible = False
                            DtpDueDate.Visible = False
                            DtpDueToDate.Visible = False
                        ElseIf Cmb_Duetype.SelectedIndex = 1 Then
                            TxtDueDays.Visible = True
                            DtpDueDate.Visible = False
                            DtpDueToDate.Visible = False
                        ElseIf Cmb_Duetype.SelectedIndex = 2 Then
                            TxtDueDays.Visible = False
                            DtpDueDate.Visible = True
                            DtpDueToDate.Visible = True
                        End If
                    ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Then
                        ' In agent payment the due-type combo hides itself after the first commit.
                        Cmb_Duetype.Visible = False
                        TxtDueDays.Visible = False
                    End If
                End If
                If Cfg_UD_Date_Filter = 1 Then
                    Get_Loy_From_Date()
                End If

            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ComboBox_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The range boxes, date pickers and due-days box only reveal Btn_Load; the reload waits for
    ''' the click. For TxtCustName, the summary grid jumps to the row that Get_RowIndex finds for
    ''' the typed text.
    ''' </summary>
    Private Sub TextBox_Changed(sender As Object, e As EventArgs)
        Try
            If sender.Name = Txt_From.Name Or sender.Name = Txt_To.Name Or sender.Name = Dtp_From.Name Or sender.Name = Dtp_To.Name Or sender.Name = TxtDueDays.Name Then
                Btn_Load.Visible = True
                Exit Sub
            End If
            With CType(sender, TextBox)

                ' If a row filter leaves the summary view empty, the filter is cleared so the
                ' search covers every row. If the view is still empty, there is nothing to search.
                If Dv_OutSum.Count = 0 And Dv_OutSum.RowFilter <> "" Then Dv_OutSum.RowFilter = ""
                If Dv_OutSum.Count = 0 Then Exit Sub
                If .Name = TxtCustName.Name Then
                    Dim intIdx As Integer = Get_RowIndex(Dv_OutSum, .Text, False, "", False)
                    If intIdx >= 0 Then
                        Bp_OutSum.FirstDisplayedScrollingRowIndex = intIdx
                        ' The current column is kept and only the row moves. The selection handler
                        ' is then called directly so the detail side follows that row.
                        Bp_OutSum.CurrentCell = Bp_OutSum(Bp_OutSum.CurrentCell.ColumnIndex, intIdx)
                        Dgv_SelectionChanged(Bp_OutSum, Nothing)
                    End If
                End If
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_Changed", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' In approval mode, Enter also moves focus to the summary grid, and the lookup list can be
    ''' moved through from the name box. In other modes, Insert, or Enter on an empty box, opens
    ''' Show_Lov.
    ''' </summary>
    Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs)
        Try

            With sender
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval Then
                    If .name = TxtCustName.Name Then
                        If e.KeyCode = Keys.Enter Then
                            Bp_OutSum.Focus()
                        End If
                        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                            If Lov_Search.Visible = True Then
                                e.Handled = True
                                e.SuppressKeyPress = True
                                ' Fresh arguments carry only the key code, with no modifier keys,
                                ' and the key is suppressed here so the name box does not act on
                                ' it as well.
                                Lov_Search.TxtSearch_KeyDown(Lov_Search.TxtSearch, New KeyEventArgs(e.KeyCode))
                            End If
                        End If
                    End If
                Else
                    If .name = TxtCustName.Name Then
                        If e.KeyCode = Keys.Insert Or (e.KeyCode = Keys.Enter And .text = "") Then
                            Show_Lov()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The name search box takes the focus with its text selected, so that the name typed next starts
    ''' a new search instead of adding to the last one.
    ''' </summary>
    Private Sub TxtCustName_GotFocus(sender As Object, e As EventArgs) Handles TxtCustName.GotFocus
        Try
            TxtCustName.SelectAll()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TxtCustName_GotFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Setting e.Cancel keeps focus on the control until the range is put right.
    ''' </summary>
    Private Sub TextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Try
            With sender
                If .name = Txt_To.Name Then
                    ' A To value that Val reads as 0 is not checked. With From 500, a To of 200 is
                    ' rejected and a To of 0 passes.
                    If Val(.text) > 0 And Val(.text) < Val(Txt_From.Text) Then
                        Bp_Confirm("To value <B>" & Val(.text) & "</B> cannot be less than from value <B>" & Val(Txt_From.Text) & "</B>", "Mismatch", MessageBoxIcon.Exclamation)
                        e.Cancel = True
                    End If
                End If
                If .name = Dtp_To.Name Then
                    If .value < Dtp_From.Value Then
                        Bp_Confirm("To Date <B>" & .text & "</B> cannot be less than From Date <B>" & Dtp_From.Text & "</B>", "Mismatch", MessageBoxIcon.Exclamation)
                        e.Cancel = True
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_Validating", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' In both grids, Amount cells are shown with Format_AmtWithPaise and a negative amount turns
    ''' the whole row red. The detail grid also shows Date as dd/MM/yyyy. This handler has no Try
    ''' block, so errors are not passed to ShowErrorMsg.
    ''' </summary>
    Private Sub Dgv_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        With CType(sender, DataGridView)
            If sender.name = Bp_OutSum.Name Then
                If e.ColumnIndex = .Columns("Amount").Index Then
                    e.Value = Format(Val(e.Value), Format_AmtWithPaise)
                    ' At this point e.Value holds the formatted text, and Visual Basic converts it
                    ' back to a number for the comparison.
                    If e.Value < 0 Then .Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.Red
                End If
            ElseIf sender.name = Bp_OutDtl.Name Then
                If e.ColumnIndex = .Columns("Amount").Index Then
                    e.Value = Format(Val(e.Value), Format_AmtWithPaise)
                    If e.Value < 0 Then .Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.Red
                End If
                If e.ColumnIndex = .Columns("Date").Index Then e.Value = Format(e.Value, "dd/MM/yyyy")
            End If
        End With
    End Sub
    ''' <summary>
    ''' In approval mode, an already loaded detail grid is filtered by the selected Code through
    ''' Grid_Visible_False_True. An empty one is loaded with code 0. In other modes, the detail is
    ''' loaded for the selected Code and the name and amount are copied into the labels and
    ''' TxtPendingDtl.
    ''' </summary>
    Private Sub Dgv_SelectionChanged(sender As Object, e As EventArgs)
        Try
            Dim curDgv As DataGridView = CType(sender, DataGridView)
            If curDgv.CurrentCell Is Nothing Then Exit Sub

            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval Then
                If Bp_OutDtl.RowCount > 0 Then
                    Grid_Visible_False_True(Val(curDgv.Item("Code", curDgv.CurrentRow.Index).Value))
                Else
                    Fill_Outstanding_Dtl(0, True)
                End If
            Else
                Fill_Outstanding_Dtl(Val(curDgv.Item("Code", curDgv.CurrentRow.Index).Value), True)
                LblDistName.Text = curDgv.Item("Name", curDgv.CurrentRow.Index).Value
                LblDistPendingAmt.Text = Format(Val(curDgv.Item("Amount", curDgv.CurrentRow.Index).Value), "#,##,##,###.00")
                ' This reads as (type is loyalty management) = False, so the reload check is
                ' skipped only for loyalty management.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_LoylatyManagement = False Then
                    If Val(LblDistPendingAmt.Tag & "") <> Val(curDgv.Item("Amount", curDgv.CurrentRow.Index).Value) Then
                        ' The reload runs inside the selection handler whenever the stored Tag no
                        ' longer matches the selected row's amount.
                        Button_Click(Btn_Load, New EventArgs)
                    End If
                End If
                ' After the possible reload, the current row is checked again before it is read.
                If curDgv.CurrentRow Is Nothing Then Exit Sub
                TxtPendingDtl.Text = Format(Val(curDgv.Item("Amount", curDgv.CurrentRow.Index).Value), "#,##,##,###.00")
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_SelectionChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Whichever grid or cell is double-clicked, this reads Tran_No from Bp_OutDtl's current row.
    ''' </summary>
    Private Sub Dgv_MouseDouble_Click(sender As Object, e As EventArgs)
        Try
            With Bp_OutDtl
                If .RowCount > 0 Then
                    ' This prints the transaction of the current detail row. Any failure is
                    ' shown as an error.
                    PrintPurchase(Val(.Item("Tran_No", .CurrentRow.Index).Value), False, False, False)
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_MouseDouble_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' A new lookup dialog is built on each call, and its query depends on the transaction type:
    ''' customers, distributors or agents. Each query aliases its code and name to Cust_Code and
    ''' Cust_Name, so the shared sort and the result read below work for all three.
    ''' </summary>
    Private Sub Show_Lov()
        Try
            Dim Lov As New Cls_Lov
            With Lov
                .Visible = False
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_LoylatyManagement Then
                    .Sql_Query = "select Cust_Code, Cust_Id, Cust_Name, Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place, Cust_City, Cust_Mobile, Cust_Phone_Res from Mast_Customer where Cust_Status = 1"
                    .Column_Caption = ", Id, Name, Address 1, Address 2, Address 3, Place, City, Mobile, Phone"
                    ' Each width is a fraction matched in order to the captions; a width of 0
                    ' keeps the code and address columns out of view.
                    .Column_Width = "0, 0.1, 0.65, 0, 0, 0, 0, 0, 0.15, 0.15"
                    .Title = "Select Customer"
                    .ChildLOV_AlignLeft = True
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval Then
                    .Sql_Query = "select Dist_Code as Cust_Code, Dist_Id, Dist_Name as Cust_Name, Dist_GST_Number from Mast_Distributor where Dist_Status = 1"
                    .Column_Caption = ", Id, Name, GST Number"
                    .Column_Width = "0, 0.15, 0.65, 0.20"
                    .Title = "Select Distributor"
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Then
                    .Sql_Query = "select Agent_Code as Cust_Code, Agent_Id, Agent_Name as Cust_Name from Mast_Agent where Agent_Status = 1"
                    .Column_Caption = ", Id, Name, "
                    .Column_Width = "0, 0.15, 0.85, "
                    .Title = "Select Agent"
                End If

                .Column_Sort = "Cust_Name"
                .Column_Sort_Order = ""
                .DataTableName = "Outstanding_Pending_Details"
                .Skip_Selection = True
                .Display_SearchFilter = True
                .Allow_AlternateColour = False
                .Left = Pan_Fill.Left + 3
                .Width = Pan_Fill.Width - .Left
                ' The dialog is half the combined height of Pan_Fill and Pan_Bot and sits at the
                ' bottom of the client area. For example, panels of 400 and 100 give a height of
                ' 250, and a client height of 600 puts its top at 350.
                .Height = ((Pan_Fill.Height + Pan_Bot.Height) * 0.5)
                .Top = ClientSize.Height - .Height
                ' The dialog opens already filtered by whatever has been typed in the name box.
                .Search_Text = TxtCustName.Text

                .ShowDialog(Me)

                Dim curRow As DataGridViewRow = .Result
                If curRow IsNot Nothing Then
                    ' Writing the chosen name raises TextChanged on TxtCustName.
                    TxtCustName.Text = curRow.Cells("Cust_Name").Value & ""
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here once Result has been read.
                .Dispose()
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Lov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
