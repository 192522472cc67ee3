' Switches the loyalty form between two input modes and opens or closes the Lov_Loyalty pick list.
' When Cmb_Type's selected item has an itemdata_id of 1, the recurrence-period fields are shown
' and the date fields hidden; any other value reverses this. Opening the list records the focused
' control and disables both panels. Closing the list re-enables the panels and returns focus to
' the recorded control. Each step reports exceptions through ShowErrorMsg with the form and method
' name.
Imports Bpartner.Mod_Message
Imports System.Data.OleDb

Partial Public Class FrmLoyaltyMast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The control that was active when the list opened; Get_Focus_Ctrl_BfrLOV sets it and
    ''' Focus_Ctrl_BfrLOV reads it.
    ''' </summary>
    Private Obj_Bfr_Lov As Object
    Private Pan_General As New System.Windows.Forms.Panel
    Private Pan_Body As New System.Windows.Forms.Panel
    Private Lbl_From_Dt As New System.Windows.Forms.Label
    Private Lbl_Recur_Period As New System.Windows.Forms.Label
    Private Txt_Name As New ZendeNo.Bp_TextBox
    Private Cmb_Type As New System.Windows.Forms.ComboBox
    Private Dtp_From_Dt As New System.Windows.Forms.DateTimePicker
    Private Dtp_To_Dt As New System.Windows.Forms.DateTimePicker
    Private Txt_Recur_Period As New ZendeNo.Bp_TextBox

    Private Sub ComboBox_SelectionChangeCommitted(sender As Object, e As EventArgs)
        Dim m_Combo As New ComboBox
        m_Combo = sender
        ' Matches by Name, so the handler does nothing for any other combo wired to it.
        If m_Combo.Name = Cmb_Type.Name Then
            ' Val turns the late-bound itemdata_id into a number, so "1" and 1 both pick the
            ' recurrence-period mode.
            If Val(m_Combo.Items(m_Combo.SelectedIndex).itemdata_id) = 1 Then
                Lbl_From_Dt.Visible = False
                Dtp_From_Dt.Visible = False
                Dtp_To_Dt.Visible = False
                Lbl_Recur_Period.Visible = True
                Txt_Recur_Period.Visible = True
            Else
                Lbl_Recur_Period.Visible = False
                Txt_Recur_Period.Visible = False
                Lbl_From_Dt.Visible = True
                Dtp_From_Dt.Visible = True
                Dtp_To_Dt.Visible = True
            End If
        End If
        m_Combo = Nothing
    End Sub

    Private Sub Show_Loyalty_Lov()
        Dim m_Dv As DataView = New DataView
        Try
            With Lov_Loyalty
                If .Visible Then .Visible = False
                m_Dv = Lov_Loyalty.Get_DataView
                Hide_Panel_ForLov()
                With Lov_Loyalty
                    ' Display is called only while Mast_Lov has no rows; later openings just make
                    ' the existing list visible.
                    If .Mast_Lov.RowCount <= 0 Then
                        Call .Display()
                    End If
                    .Visible = True
                    Pan_Lov.Visible = True
                    .Focus()
                End With
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Loyalty_Lov", ex)
        End Try
    End Sub

    Private Sub Item_Lov_Canceled(ByVal Cancel As Boolean)
        Try
            If Cancel = True Then
                ' On cancel, Txt_Id is cleared only if Txt_Name is blank after trimming, so a name
                ' already entered keeps its id.
                If Trim(Txt_Name.Text) = String.Empty Then
                    Txt_Id.Text = ""
                End If
            End If
            Pan_Lov.Visible = False
            Lov_Loyalty.Visible = False
            Show_Panel_ForLov()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Item_Lov_Canceled", ex)
        End Try
    End Sub

    Private Sub Hide_Panel_ForLov()
        Try
            ' The active control is captured before the panels are disabled, while the user's
            ' control is still active.
            Call Get_Focus_Ctrl_BfrLOV()
            Pan_General.Enabled = False
            Pan_Body.Enabled = False
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Hide_Panel_ForLov", ex)
        End Try
    End Sub

    Private Sub Show_Panel_ForLov()
        Try
            Pan_General.Enabled = True
            Pan_Body.Enabled = True
            ' Focus is restored only after re-enabling, because a control inside a disabled panel
            ' cannot take focus.
            Focus_Ctrl_BfrLOV()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Panel_ForLov", ex)
        End Try
    End Sub

    Private Sub Get_Focus_Ctrl_BfrLOV()
        Try
            Obj_Bfr_Lov = Me.ActiveControl
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Focus_Ctrl_BfrLOV", ex)
        End Try
    End Sub

    Private Sub Focus_Ctrl_BfrLOV()
        Try
            ' This is a late-bound call, so if Obj_Bfr_Lov is Nothing the exception goes to
            ' ShowErrorMsg.
            Obj_Bfr_Lov.focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Focus_Ctrl_BfrLOV", ex)
        End Try
    End Sub

End Class
