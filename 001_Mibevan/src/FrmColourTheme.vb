''' <summary>
''' The colour-theme dialog of the toolbar's Colour button: lists the themes of
''' Cls_ColorTheme.Color_Theme; OK gives the chosen one in Result, which FrmMain saves as the
''' default (Create_DefColour) for the next login.
''' </summary>
Public Class FrmColourTheme
    Inherits System.Windows.Forms.Form

    Private WithEvents Lst_Theme As New ListBox
    Private WithEvents BtnOk As New Button
    Private WithEvents BtnCancel As New Button

    Public ReadOnly Property Result As Integer
        Get
            ' The selected name is parsed back to its enum value. This needs a selection, which
            ' Load sets whenever the list has entries.
            Return CInt([Enum].Parse(GetType(ZendeNo.Cls_ColorTheme.Color_Theme), Lst_Theme.SelectedItem.ToString))
        End Get
    End Property

    Private Sub FrmColourTheme_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Text = "Colour Theme"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ClientSize = New Size(260, 320)
            With Lst_Theme
                .Parent = Me
                .SetBounds(10, 10, 240, 260)
                ' Names are listed in declaration order, so Result maps by name, not by list
                ' index.
                .Items.AddRange([Enum].GetNames(GetType(ZendeNo.Cls_ColorTheme.Color_Theme)))
                ' If UserColourTheme has no name in the enum, nothing is selected and the next
                ' line falls back to the first theme.
                .SelectedItem = [Enum].GetName(GetType(ZendeNo.Cls_ColorTheme.Color_Theme), UserColourTheme)
                If .SelectedIndex < 0 AndAlso .Items.Count > 0 Then .SelectedIndex = 0
            End With
            With BtnOk
                .Parent = Me
                .Text = "&Ok"
                .SetBounds(90, 280, 75, 28)
                ' The button's DialogResult closes the dialog with OK. AcceptButton and
                ' CancelButton below tie Enter and Esc to these buttons.
                .DialogResult = DialogResult.OK
            End With
            With BtnCancel
                .Parent = Me
                .Text = "&Cancel"
                .SetBounds(175, 280, 75, 28)
                .DialogResult = DialogResult.Cancel
            End With
            Me.AcceptButton = BtnOk
            Me.CancelButton = BtnCancel
            SetThemes(Me, True, True)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmColourTheme_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
