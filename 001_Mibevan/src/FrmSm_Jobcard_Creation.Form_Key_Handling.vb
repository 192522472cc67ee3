' Handles keyboard input for the job card form: Escape closes an open customer lookup or else
' leaves the screen, F1–F12 with Shift/Ctrl/Alt run mapped program actions, and Ctrl+Shift+1 or 2
' switch the book type. KeyDown builds a modifier bitmask, redraws the function-key panel when
' that bitmask differs from the module value functkeypost, then looks up the pressed key's action.
' KeyUp sets functkeypost back to 0 and redraws the panel, so the next modifier press relabels it.
Option Explicit On
Imports Bp_Panel
Partial Public Class FrmSm_Jobcard_Creation
    Inherits System.Windows.Forms.Form

    Private SCreencode As Int32
    Private Prop_Tran_Type As ClsTransaction.Transaction
    Private Prop_Voucher_Code As Integer
    Private Prop_BookTypeCode As Integer
    Private Cust_Lov As New ZendeNo.Bp_Lov
    Private ActionType As String

    Private Sub FrmSm_Jobcard_Creation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            '======Start to execute while press Esc Key
            If e.KeyCode = Keys.Escape Then
                ' An open customer lookup takes Escape first, so the screen only exits when no
                ' lookup is showing.
                If Cust_Lov.Visible = True Then ' Customer Visible
                    e.Handled = True
                    Cust_Lov.Visible = False
                    Cust_Lov_Cancelled()
                    Exit Sub
                End If

                Exitscreen(False)
                Exit Sub
            End If
            ' Keys 112–123 are F1–F12; since And binds tighter than Or, any Ctrl, Shift or Alt
            ' press also enters this block.
            If CInt(e.KeyCode) >= 112 And CInt(e.KeyCode) <= 123 Or e.Control Or e.Shift Or e.Alt Then

                ' Bitmask Shift=1, Ctrl=2, Alt=4; Ctrl+Shift gives 3, labelled "Ctr Shf".
                Dim [Type] As Int32 = 0
                If e.Shift Then [Type] += 1
                If e.Control Then [Type] += 2
                If e.Alt Then [Type] += 4

                ' Alt alone (4) never redraws the panel, and an unchanged bitmask skips the redraw
                ' while a key is held.
                If [Type] <= 7 And [Type] <> 4 And ModFunctionKey.functkeypost <> [Type] Then
                    Select Case [Type]
                        Case 1
                            FuncKey_Type.Text = "Shift"
                        Case 2
                            FuncKey_Type.Text = "Ctrl"
                        Case 3
                            FuncKey_Type.Text = "Ctr Shf"
                        Case 5
                            FuncKey_Type.Text = "Shf Alt"
                        Case 6
                            FuncKey_Type.Text = "Ctr Alt"
                        Case 7
                            FuncKey_Type.Text = "C+S Alt"
                    End Select
                    Set_Function_Key(GrpFuncKey, SCreencode, [Type])
                    functkeypost = [Type]
                End If

                ' F1 (112) maps to index 1 and F12 (123) to 12.
                Dim Func_Key As Integer = Get_Function_Prg_Code(GrpFuncKey, e.KeyCode - 111, SCreencode)

                ' A bound action consumes the key, so the book-type checks below are skipped.
                If Func_Key <> 0 Then
                    FunctionKey_Action([Type], Func_Key)
                    e.Handled = True
                    Exit Sub
                End If
                ' A non-empty ActionType locks the book type, so Ctrl+Shift+1/2 only shows an
                ' error.
                If ActionType <> "" And (e.Control And e.Shift) And (e.KeyCode = Keys.D1 Or e.KeyCode = Keys.D2) Then
                    e.SuppressKeyPress = True
                    e.Handled = True
                    ShowMsg("Book Type", "", "Book Type cannot be changed in " + ActionType + " mode", MsgBoxStyle.Critical)
                    Exit Sub
                End If


                '============'Ctrl+Shift+1' key is assigned for Local voucher
                If e.Control And e.Shift And e.KeyCode = Keys.D1 Then
                    '============'Ctrl+Shift+1' key is assigned for Local voucher
                    Prop_BookTypeCode = 1
                    ' The voucher code is recomputed from the transaction type and new book type,
                    ' then the header is relabelled.
                    Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
                    Set_FormHead_Text(LblFormHead, ActionType, Prop_BookTypeCode, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
                ElseIf e.Control And e.Shift And e.KeyCode = Keys.D2 Then
                    '============'Ctrl+Shift+2' key is assigned for Central voucher
                    Prop_BookTypeCode = 2
                    Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
                    Set_FormHead_Text(LblFormHead, ActionType, Prop_BookTypeCode, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
                End If

            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmDistributor_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub FrmItem_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Try
            ' Releasing any modifier sets the bitmask to 0 and clears the label.
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Or e.Alt Or e.Control Or e.Shift Then
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, SCreencode, functkeypost)
                FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmItem_KeyUp", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
