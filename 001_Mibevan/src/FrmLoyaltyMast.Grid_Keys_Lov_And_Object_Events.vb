' Keyboard, lookup-list and focus handlers for the loyalty master form, shared by its three grids
' (loyalty, redeem and gift) and its input controls. Option Strict Off lets the handlers reach
' members of the sender and of Object-typed fields by late binding, so one handler can serve any
' grid or control. In the grids, Enter sends extra Tab presses to skip cells when an amount or
' point value is zero. Delete removes a filled line whose following line has no serial number,
' then adds a blank line so the row count stays the same. Picking a row in the loyalty lookup
' hands that row to Fill_Loylaty_Data and returns focus to Txt_Id, while the plain-control
' handlers swap focus colours and make Enter act as Tab.
Option Strict Off
Imports System.Data.SqlClient
Partial Public Class FrmLoyaltyMast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lov_Selected gives this box focus once a loyalty lookup row has been taken, but only when it
    ''' is visible and enabled.
    ''' </summary>
    Private Txt_Id As New ZendeNo.Bp_TextBox

    ''' <summary>
    ''' Held as Object and compared with a column's Name through late binding, so each field must
    ''' hold that column's name for its Enter rule to fire.
    ''' </summary>
    Dim FlexLoy_RewardPoint As Object
    Dim FlexRedeem_RewardAmt As Object
    Dim FlexGift_Gift As Object

    ''' <summary>
    ''' Every grid branch follows the same pattern, and the two checks under Enter are independent,
    ''' so one key press can queue two Tabs besides the grid's own Enter move.
    ''' </summary>
    Private Sub Dgv_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Dim dgv As Bp_Dgv = CType(Sender, Bp_Dgv)
            If e.KeyCode = Keys.Enter Then
                If dgv.Name = Dgv_Loyalty.Name Then
                    ' On the reward column, a zero end amount on the same line sends a Tab that
                    ' skips past that column.
                    If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = FlexLoy_RewardPoint Then
                        If (Val(dgv.Item(FlexLoy_EndAmt, dgv.CurrentRow.Index).Value) = 0) Then
                            SendKeys.Send("{Tab}")
                        End If
                    End If
                    ' Index 0 is excluded so that Index - 1 is a valid row. For example, at row 2
                    ' with serial 3 and a zero end amount on row 1, a Tab is sent.
                    If dgv.CurrentRow.Index > 0 Then
                        If Val(dgv.Item(FlexLoy_Sno, dgv.CurrentRow.Index).Value) > 0 _
                            And Val(dgv.Item(FlexLoy_EndAmt, dgv.CurrentRow.Index - 1).Value) = 0 Then
                            SendKeys.Send("{Tab}")
                        End If
                    End If
                ElseIf dgv.Name = Dgv_Redeem.Name Then
                    If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = FlexRedeem_RewardAmt Then
                        If (Val(dgv.Item(FlexRedeem_EndPoint, dgv.CurrentRow.Index).Value) = 0) Then
                            SendKeys.Send("{Tab}")
                        End If
                    End If
                    If dgv.CurrentRow.Index > 0 Then
                        If Val(dgv.Item(FlexRedeem_Sno, dgv.CurrentRow.Index).Value) > 0 _
                            And Val(dgv.Item(FlexRedeem_EndPoint, dgv.CurrentRow.Index - 1).Value) = 0 Then
                            SendKeys.Send("{Tab}")
                        End If
                    End If
                ElseIf dgv.Name = Dgv_Gift.Name Then
                    If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = FlexGift_Gift Then
                        If (Val(dgv.Item(FlexGift_ToRedeemPoint, dgv.CurrentRow.Index).Value) = 0) Then
                            SendKeys.Send("{Tab}")
                        End If
                    End If
                    If dgv.CurrentRow.Index > 0 Then
                        If Val(dgv.Item(FlexGift_Sno, dgv.CurrentRow.Index).Value) > 0 _
                            And Val(dgv.Item(FlexGift_ToRedeemPoint, dgv.CurrentRow.Index - 1).Value) = 0 Then
                            SendKeys.Send("{Tab}")
                        End If
                    End If
                End If
            ElseIf e.KeyCode = Keys.Delete Then
                If dgv.Name = Dgv_Loyalty.Name Then
                    ' The first row and the final row are never removed, and the upper bound keeps
                    ' Index + 1 valid for the next check.
                    If dgv.CurrentRow.Index > 0 And dgv.CurrentRow.Index < dgv.RowCount - 1 Then
                        If Val(dgv.Item(FlexLoy_Sno, dgv.CurrentRow.Index).Value) > 0 _
                            And Val(dgv.Item(FlexLoy_Sno, dgv.CurrentRow.Index + 1).Value) = 0 Then
                            ' The line before becomes current first (under Mono a grid keeps a removed current line's
                            ' cell current, and leaving it then fails: "Index was out of range" boxes).
                            Dim Row As Integer = dgv.CurrentRow.Index
                            dgv.CurrentCell = dgv.Item(FlexLoy_StartAmt, Row - 1)
                            ' Removing one row and adding one keeps RowCount steady. For example,
                            ' with 5 rows and the current index at 3, row 3 goes and a blank row
                            ' is appended, leaving 5.
                            dgv.Rows.RemoveAt(Row)
                            dgv.Rows.Add()
                        End If
                    End If
                ElseIf dgv.Name = Dgv_Redeem.Name Then
                    If dgv.CurrentRow.Index > 0 And dgv.CurrentRow.Index < dgv.RowCount - 1 Then
                        If Val(dgv.Item(FlexRedeem_Sno, dgv.CurrentRow.Index).Value) > 0 _
                            And Val(dgv.Item(FlexRedeem_Sno, dgv.CurrentRow.Index + 1).Value) = 0 Then
                            Dim Row As Integer = dgv.CurrentRow.Index
                            dgv.CurrentCell = dgv.Item(FlexRedeem_StartPoint, Row - 1)
                            dgv.Rows.RemoveAt(Row)
                            dgv.Rows.Add()
                        End If
                    End If
                ElseIf dgv.Name = Dgv_Gift.Name Then
                    If dgv.CurrentRow.Index > 0 And dgv.CurrentRow.Index < dgv.RowCount - 1 Then
                        If Val(dgv.Item(FlexGift_Sno, dgv.CurrentRow.Index).Value) > 0 _
                            And Val(dgv.Item(FlexGift_Sno, dgv.CurrentRow.Index + 1).Value) = 0 Then
                            Dim Row As Integer = dgv.CurrentRow.Index
                            dgv.CurrentCell = dgv.Item(FlexGift_FromRedeemPoint, Row - 1)
                            dgv.Rows.RemoveAt(Row)
                            dgv.Rows.Add()
                        End If
                    End If
                End If
            End If

            dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sender is the lookup's grid, and its parent's name picks the lookup. Names are compared
    ''' without regard to case.
    ''' </summary>
    Private Sub Lov_Selected(ByVal sender As Object, ByVal e As EventArgs)
        Try
            With sender
                ' Without a current row there is no index to pass on, so the handler returns
                ' without doing anything.
                If .RowCount = 0 OrElse .CurrentRow Is Nothing OrElse Val(.CurrentRow.Index) < 0 Then Exit Sub
                If sender.parent.name.ToString.ToUpper = Lov_Loyalty.Name.ToUpper Then
                    Fill_Loylaty_Data(.currentrow.index, Lov_Loyalty.Get_DataView, 0)
                    Item_Lov_Canceled(False)
                    With Txt_Id
                        If .Visible And .Enabled Then .Focus()
                    End With
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Object_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With sender
                .BackColor = UserColourTextFocusBackColor
                .forecolor = UserColourTextFocusForeColor
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Object_GotFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Object_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            If e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the control from acting on Enter itself. The sent Tab
                ' then moves focus to the next control in tab order.
                e.SuppressKeyPress = True
                e.Handled = True
                SendKeys.Send("{Tab}")
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Object_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Object_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With sender
                ' A check box goes back to a transparent background so that it shows what is
                ' behind it. Every other control gets the user's text background colour.
                If TypeOf sender Is CheckBox Then
                    .BackColor = Color.Transparent
                    .forecolor = UserColourTextForeColor
                Else
                    .BackColor = UserColourTextBackColor
                    .forecolor = UserColourTextForeColor
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Object_LostFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
