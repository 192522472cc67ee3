' Records the focused control, disables the top and bottom panels and the item grid for a filter
' step, then re-enables them and returns focus to that control; Get_Focus_Ctrl_BfrLOV must run
' before either Show method so Obj_Bfr_Lov holds the control to restore.
Partial Public Class FrmReorder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by Get_Focus_Ctrl_BfrLOV; typed Object, so Focus_Ctrl_BfrLOV calls focus
    ''' late-bound, and if it is still Nothing that call throws and ShowErrorMsg reports it.
    ''' </summary>
    Private Obj_Bfr_Lov As Object
    Private Grpfilter As New System.Windows.Forms.Panel

    Private Sub Hide_Panel_ForFilter()
        Try
            ' Captured first, while ActiveControl still names the control the user was in.
            Call Get_Focus_Ctrl_BfrLOV()
            Pan_Top.Enabled = False
            Pan_Bot.Enabled = False
            Dgv_Item.Enabled = False
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Hide_Panel_ForLov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Show_Panel_ForLov()
        Try
            Pan_Top.Enabled = True
            Pan_Fill.Enabled = True
            Pan_Bot.Enabled = True
            Call Focus_Ctrl_BfrLOV()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Panel_ForLov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Show_Panel_ForFilter()
        Try
            Grpfilter.Visible = False
            Pan_Top.Enabled = True
            Pan_Bot.Enabled = True
            Dgv_Item.Enabled = True
            Call Focus_Ctrl_BfrLOV()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Panel_ForLov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Get_Focus_Ctrl_BfrLOV()
        Try
            Obj_Bfr_Lov = Me.ActiveControl
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Focus_Ctrl_BfrLOV", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Focus_Ctrl_BfrLOV()
        Try
            ' A grid cell's editing textbox is refocused through the grid itself rather than
            ' directly.
            If TypeOf Obj_Bfr_Lov Is DataGridViewTextBoxEditingControl Then
                Dgv_Item.Focus()
            Else
                Obj_Bfr_Lov.focus()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Focus_Ctrl_BfrLOV", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
