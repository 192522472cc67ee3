' Handles the keyboard for this multi-purpose transaction form and how the form closes. The
' key-down handler runs three stages in order. First come shortcuts that depend on the transaction
' type. Next, Escape closes whichever lookup list is open, or else leads to exit. Last, function
' keys and modifier combinations are mapped to programmed actions. The modifier state is shared
' through ModFunctionKey.functkeypost, which key-down sets and key-up resets to 0 so the
' function-key group shows its plain labels again. ExitScreen will not close while a lookup list
' is visible, and it asks for confirmation unless forced.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Mibevan.ClsMain.Temp_NEFT
Imports System.Math

Imports Mibevan.Cls_Lov
Imports Newtonsoft.Json.Linq
Partial Public Class FrmHomeDelivery
    Inherits System.Windows.Forms.Form

 
    Private Sub FrmHomeDelivery_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Ledger_Opening_Balance Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Price_Confirm Then
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Ledger_Opening_Balance Then
                    ' Val returns 0 for an empty or non-numeric code, so a non-zero distributor
                    ' code means entry has begun, and Ctrl+Shift+1/2 is then refused. This keeps
                    ' the book type from changing under rows that are already loaded.
                    If Val(TxtDistCode.Text) <> Nothing And e.Control And e.Shift And (e.KeyCode = Keys.D1 Or e.KeyCode = Keys.D2) Then
                        e.SuppressKeyPress = True
                        e.Handled = True
                        Bp_Confirm("Book Type cannot be changed, Please clear the screen and continue ...", "Book Type", MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If
                ' For opening balances, the voucher code is worked out again for the new book type
                ' before the grid is refilled. For price confirmation, the pending grid is emptied
                ' first so rows from the old book type do not stay.
                If e.Control And e.Shift And e.KeyCode = Keys.D1 Then
                    Prop_BookTypeCode = 1
                    If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Ledger_Opening_Balance Then
                        Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
                        Set_FormHead_Text(Lblformhead, ActionType, Prop_BookTypeCode, Enum_Purchase_Type.PT_Local)
                        Fill_Ledger_Opening_Balance()
                    ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Price_Confirm Then
                        Set_FormHead_Text(Lblformhead, ActionType, Prop_BookTypeCode, Enum_Purchase_Type.PT_Local)
                        Dgv_Pending.Clear_Rows()
                        Fill_Price_Confirm()
                    End If
                    ' Leaves here so the Ctrl+Shift combination is not also read as a modifier
                    ' function key further down.
                    Exit Sub
                Else
                    If e.Control And e.Shift And e.KeyCode = Keys.D2 Then
                        Prop_BookTypeCode = 2
                        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Ledger_Opening_Balance Then
                            Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
                            Set_FormHead_Text(Lblformhead, ActionType, Prop_BookTypeCode, Enum_Purchase_Type.PT_Local)
                            Fill_Ledger_Opening_Balance()
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Price_Confirm Then
                            Set_FormHead_Text(Lblformhead, ActionType, Prop_BookTypeCode, Enum_Purchase_Type.PT_Local)
                            Dgv_Pending.Clear_Rows()
                            Fill_Price_Confirm()
                        End If
                        Exit Sub
                    End If
                End If
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Cheque_Book Then
                If e.KeyCode = Keys.Delete Then
                    With Dgv_Deliv
                        If .RowCount > 0 Then
                            ' Delete passes the current row's book number, start number and end
                            ' number, together with the numeric distributor code, for a cheque
                            ' availability check.
                            Check_Chq_Avail_Status(Val(TxtDistCode.Text), .Item(FlexCb_Book_No, .CurrentRow.Index).Value, .Item(FlexCb_StartNo, .CurrentRow.Index).Value, .Item(FlexCb_EndNo, .CurrentRow.Index).Value)
                        End If
                    End With
                End If
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockUpdate Then
                If e.Control And e.Shift And (e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown) Then
                    ' Only raises the flag here; the key press itself is left for the later
                    ' stages.
                    Allow_Clear_Unadit_Product = True
                End If
            End If
           

            ' Only the first visible lookup, in this order, is cancelled. Escape exits the screen
            ' only when none of the listed lookups is open.
            If e.KeyCode = Keys.Escape Then
                If Lov_Dist.Visible Then
                    e.SuppressKeyPress = True
                    Dist_Lov_Canceled()
                    e.Handled = True
                ElseIf Lov_Item.Visible Then
                    e.SuppressKeyPress = True
                    Dist_Lov_Canceled()
                    e.Handled = True
                ElseIf Lov_Trnspt.Visible Then
                    e.SuppressKeyPress = True
                    Trnspt_Lov_Cancelled()
                    e.Handled = True
                ElseIf Lov_Lr_Print.Visible Then
                    e.SuppressKeyPress = True
                    Lr_Entry_Lov_Cancelled()
                    e.Handled = True
                ElseIf Lov_Gv.Visible Then
                    e.SuppressKeyPress = True
                    Gift_Lov_Canceled()
                    e.Handled = True
                ElseIf Lov_Gondola.Visible Then
                    e.SuppressKeyPress = True
                    Gondola_Lov_Cancelled()
                    e.Handled = True
                ElseIf Lov_cust.Visible Then
                    e.SuppressKeyPress = True
                    Cust_Lov_Canceled()
                    e.Handled = True
                ElseIf Lov_Reprint.Visible Then
                    e.SuppressKeyPress = True
                    Reprint_Lov_Canceled()
                    e.Handled = True
                Else
                    e.SuppressKeyPress = True
                    e.Handled = True
                    ExitScreen()
                    Exit Sub
                End If
            End If

            ' And binds tighter than Or, so this block runs for F1 to F12 or for any key pressed
            ' with Shift, Ctrl or Alt held.
            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Or (e.Control Or e.Shift Or e.Alt) Then
                Dim functionkey As Integer
                functionkey = 0
                ' Modifiers are packed as bit weights: Shift is 1, Ctrl is 2 and Alt is 4. For
                ' example, Ctrl+Alt gives 6, labelled "Ctr Alt".
                If e.Shift Then functionkey = functionkey + 1
                If e.Control Then functionkey = functionkey + 2
                If e.Alt Then functionkey = functionkey + 4
                ' Alt alone (4) never relabels the group. A value equal to the last one posted is
                ' skipped, so holding a key down does not reload the group on every repeat.
                If functionkey <= 7 And functionkey <> 4 And functionkey <> ModFunctionKey.functkeypost Then
                    Select Case functionkey
                        Case 1 : Me.FuncKey_Type.Text = "Shift"
                        Case 2 : Me.FuncKey_Type.Text = "Ctrl"
                        Case 3 : Me.FuncKey_Type.Text = "Ctr Shf"
                        Case 5 : Me.FuncKey_Type.Text = "Shf Alt"
                        Case 6 : Me.FuncKey_Type.Text = "Ctr Alt"
                        Case 7 : Me.FuncKey_Type.Text = "C+S Alt"
                    End Select
                    Set_Function_Key(GrpFuncKey, ScreenCode, functionkey)
                    ModFunctionKey.functkeypost = functionkey
                End If

                ' Keys.F1 has the value 112, so subtracting 111 turns F1 through F12 into 1
                ' through 12, which is the slot looked up for this screen.
                Dim FunctionPrgcode As Integer = Get_Function_Prg_Code(GrpFuncKey, e.KeyCode - 111, ScreenCode)
                ' A result of 0 means no program is assigned, and the event is then left
                ' unhandled.
                If FunctionPrgcode <> Nothing Then
                    FunctionKey_Action(functionkey, FunctionPrgcode)
                    e.Handled = True
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmHomeDelivery_KeyDown", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub FrmHomeDelivery_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' Keys.Menu is the Alt key. Releasing any one modifier resets the state to 0, even if
            ' other modifiers are still held, and the unmodified key set is shown again.
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                ModFunctionKey.functkeypost = 0
                Set_Function_Key(GrpFuncKey, ScreenCode, ModFunctionKey.functkeypost)
                Me.FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmHomeDelivery_KeyUp", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Returns without closing while any of these lookup lists is on screen, even when Force_Exit
    ''' is True.
    ''' </summary>
    Private Sub ExitScreen(Optional ByVal Force_Exit As Boolean = False)

        If Lov_Dist.Visible Then
            Exit Sub
        ElseIf Lov_Item.Visible Then
            Exit Sub
        ElseIf Lov_Trnspt.Visible Then
            Exit Sub
        ElseIf Lov_Gv.Visible Then
            Exit Sub
        ElseIf Lov_Gondola.Visible Then
            Exit Sub
        ElseIf Lov_cust.Visible Then
            Exit Sub
        ElseIf Lov_Batch.Visible Then
            Exit Sub
        End If

        ' With Force_Exit set, the Yes/No confirmation is skipped.
        If Force_Exit = False Then
            If Bp_Confirm("Do you want to exit ?", "Exit Screen", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
       
        ' Close runs the form's closing events first, and Dispose then releases the form's
        ' resources.
        Me.Close()
        Me.Dispose()
    End Sub

   
End Class
