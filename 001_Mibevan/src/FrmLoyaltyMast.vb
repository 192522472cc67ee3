' Handles keyboard and on-screen function-key input for a form with a lookup list. Escape either
' cancels the visible list or closes the form. Held Shift/Ctrl/Alt are folded into a bitmask that
' relabels the function-key buttons through Set_Function_Key. F-key presses and button clicks are
' resolved to a program code by Get_Function_Prg_Code, and FunctionKey_Action runs the matching
' save, clear, exit or lookup step. The shared functkeypost value holds the modifier set currently
' shown on the buttons, and KeyUp resets it to zero.
Imports Bp_Panel

Partial Public Class FrmLoyaltyMast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed to every Set_Function_Key and Get_Function_Prg_Code call so that the key assignments
    ''' are looked up for this screen.
    ''' </summary>
    Dim ScreenCode As Integer

#Region "EXIT SCREEN"
    Private Sub Exitscreen()
        ' The form stays open while the lookup list is showing, so Escape or the exit key first
        ' has to dismiss the list.
        If Lov_Loyalty.Visible = True Then
            Exit Sub
        Else
            Me.Close()
            Me.Dispose()
        End If
    End Sub
#End Region
#Region "Key Press"
    Private Sub FrmLoyaltyMast_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                If Lov_Loyalty.Visible = True Then
                    e.SuppressKeyPress = True
                    Item_Lov_Canceled(True)
                    e.Handled = True
                Else
                    e.SuppressKeyPress = True
                    e.Handled = True
                    Exitscreen()
                    Exit Sub
                End If

            End If
            ' The branch runs for any F-key, and also for a bare modifier press, so the button
            ' labels change as soon as a modifier goes down.
            If ((e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12) _
                    Or (e.Control = True Or e.Shift = True Or e.Alt = True)) Then
                Dim Key_Value As Integer = 0
                If e.Shift Then
                    Key_Value += 1
                End If
                If e.Control Then
                    Key_Value += 2
                End If
                If e.Alt Then
                    Key_Value += 4
                End If


                ' Alt alone (4) never relabels the keys. For example, Ctrl+Shift gives 2+1=3,
                ' shown as "Ctr Shf". The functkeypost comparison skips the refresh while the same
                ' combination auto-repeats.
                If Key_Value <= 7 And Key_Value <> 4 And functkeypost <> Key_Value Then
                    Select Case Key_Value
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
                    Set_Function_Key(GrpFuncKey, ScreenCode, Key_Value)
                    functkeypost = Key_Value
                End If

                ' Subtracting Keys.F1 - 1 turns F1..F12 into button numbers 1..12, so F5 becomes
                ' 5.
                Dim programcode As Integer = Get_Function_Prg_Code(GrpFuncKey, e.KeyCode - (Keys.F1 - 1), ScreenCode)
                If programcode <> 0 Then
                    FunctionKey_Action(Key_Value, programcode)
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmLoyaltyMast_KeyDown", ex)
        End Try
    End Sub
#End Region
#Region "Key Release"

    Private Sub FrmItem_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' Releasing any modifier drops the buttons back to their unshifted set.
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Or e.Alt Or e.Control Or e.Shift Then
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, ScreenCode, functkeypost)
                FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmItem_KeyUp", ex)
        End Try
    End Sub
#End Region
#Region "Function Key Button Press"

    Private Sub FuncKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click, FuncKey_Type.Click
        Try
            ' Clicking the label button does nothing.
            If sender.name = "FuncKey_Type" Then
            Else
                ' The button name supplies the key number, so "FuncKey_7" becomes 7. The modifier
                ' set that is currently shown is passed along.
                Dim KeyValue As Integer = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)
                If KeyValue <> 0 Then
                    FunctionKey_Action(functkeypost, KeyValue)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try
    End Sub
    Private Sub FunctionKey_Action(ByVal shiftvalue, ByVal keyvalue)
        Try
            ' After a shifted key runs, the buttons revert to the plain set.
            If shiftvalue <> 0 Then
                FuncKey_Type.Text = ""
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            End If
            Select Case keyvalue
                Case 242
                    ' The fields are cleared only when the save reports success, so a failed save
                    ' keeps the user's input.
                    If Updatedata() = True Then
                        Call ClearAll(False)
                    End If
                Case 243
                    Call ClearAll(False)
                Case 244
                    Call Exitscreen()
                    Exit Sub
                Case 241
                    Show_Loyalty_Lov()
                Case 185
                Case 186
                Case 187

            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FunctionKey_Action", ex)
        Finally
            ' Finally also runs after the Exit Sub in the exit case. The IsDisposed check skips
            ' touching the buttons once Exitscreen has disposed the form.
            If shiftvalue <> 0 AndAlso Not Me.IsDisposed Then
                Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            End If
        End Try

    End Sub
#End Region

    Private Sub FrmLoyaltyMast_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetThemes(Me, True)
        DesignForm()
    End Sub

End Class
