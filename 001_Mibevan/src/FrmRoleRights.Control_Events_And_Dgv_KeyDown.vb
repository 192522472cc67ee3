' Event handlers for a form that edits role rights, configuration values, users or menu shortcut
' keys in one grid, Bp_Menu, branching each time on Prop_Security_type. A committed combo box
' change marks the grid stale: it shows Btn_Load and disables Bp_Menu until a button click hides
' that button, re-enables the grid and refills it for the current mode. Key presses in the grid
' pick a folder for configuration rows, capture shortcut keys, or open the selected menu. The is_
' fields carry the shortcut being captured between these steps.
Imports ZendeNo
Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

#Region "Events"
    ''' <summary>
    ''' Hides whichever button raised the event and reloads the grid: configuration rows filtered by
    ''' the search text, the user list, or role menus starting from code 0.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With CType(sender, Button)
                .Visible = False
                Bp_Menu.Enabled = True
                If Prop_Security_type = Role_Security_Type.Configuration Then
                    Fill_Configure(Txt_Search.Text)
                ElseIf Prop_Security_type = Role_Security_Type.UserManager Then
                    Fill_User()
                Else
                    Fill_Role_Menu(0)
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Button_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub ComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            With sender
                If (e.KeyCode = Keys.Enter) Then
                    ' Enter acts like Tab, so focus moves to the next control.
                    SendKeys.Send("{Tab}")
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ComboBox_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Every combo box disables the grid and offers Btn_Load; only Cmb_Screen also refills the
    ''' screen groups.
    ''' </summary>
    Private Sub ComboBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With sender
                Btn_Load.Visible = True
                Bp_Menu.Enabled = False
                If .name = Cmb_Screen.Name Then
                    Fill_Screen_Group()
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ComboBox_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Dgv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            With CType(sender, Bp_Dgv)
                Dim Folder As FolderBrowserDialog
                If Prop_Security_type = Role_Security_Type.Configuration Then
                    ' Only rows whose data type reads SelFolder, trimmed and compared
                    ' case-insensitively, open a folder picker, and only on Insert.
                    If Trim(.Item(FlexCfg_Data_Type, .CurrentRow.Index).value).ToUpper = "SelFolder".ToUpper Then
                        If e.KeyCode = Keys.Insert Then
                            Folder = New FolderBrowserDialog
                            Folder.RootFolder = Environment.SpecialFolder.Desktop
                            ' Browsing starts at the drive root of MyappPath.
                            Folder.SelectedPath = System.IO.Directory.GetDirectoryRoot(MyappPath)
                            Folder.Description = "Select path to save files"
                            If (Folder.ShowDialog() = DialogResult.OK) Then
                                ' A path of 101 characters or more is refused and the value cell
                                ' keeps its old text; the dialog is disposed before leaving.
                                If Folder.SelectedPath.Length > 100 Then
                                    Bp_Confirm("Selected path length cannot be greater than 100", "Path Selection", MessageBoxIcon.Asterisk)
                                    Folder.Dispose()
                                    Exit Sub
                                End If
                                ' Only the grid cell changes; nothing is saved here.
                                .Item(FlexCfg_Value, .CurrentRow.Index).value = Folder.SelectedPath
                            End If
                            Folder.Dispose()
                        End If
                    End If
                ElseIf Prop_Security_type = Role_Security_Type.UserManager Then
                    ' The user grid ignores these keys.
                    Exit Sub
                ElseIf Prop_Security_type = Role_Security_Type.SetShortcutKeys_4_Menu Then
                    ' Only the shortcut display column captures keys.
                    If .CurrentCell.ColumnIndex = .Columns.Item(FlexMnu_Rights_Menu_ShortCutKeyDisply).Index Then
                        ' Modifier state is captured per key press, since the shortcut is built
                        ' from this single event.
                        ' The key's code without its modifiers (Mono's KeyValue keeps them).
                        is_KeyValue = e.KeyCode
                        is_Ctrl = e.Control
                        is_Alt = e.Alt
                        is_Shift = e.Shift
                        ' Delete clears both the cell and the stored shortcut; its key code falls
                        ' outside the ranges below, so nothing else runs.
                        If e.KeyCode = Keys.Delete Then
                            is_KeyDisplay = ""
                            is_KeyCode = 0
                            .Item(FlexMnu_Rights_Menu_ShortCutKeyDisply, .CurrentRow.Index).value = ""
                            Update_SetShortCut_Key(Val(.Item(FlexMnu_Rights_Menu_Code, .CurrentRow.Index).Value), "", 0)
                        End If
                        ' The Keys values for digits and letters equal their ASCII codes, so this
                        ' accepts 0-9 and A-Z. And binds tighter than Or, so each range is tested
                        ' as a pair.
                        If (is_KeyValue >= Asc("0") And is_KeyValue <= Asc("9") Or is_KeyValue >= Asc("A") And is_KeyValue <= Asc("Z")) Then

                            ' Ctrl is required; without it nothing is stored and the is_ fields
                            ' keep their last values.
                            If is_Ctrl = True Then
                                is_KeyCode = Keys.Control
                                If is_Shift = True Then
                                    is_KeyCode += Keys.Shift
                                End If
                                If is_Alt = True Then
                                    is_KeyCode += Keys.Alt
                                End If
                                ' Example for Ctrl+Shift+S: 131072 (Control) + 65536 (Shift) + 83
                                ' gives 196691.
                                is_KeyCode += Asc(Chr(is_KeyValue).ToString.ToUpper)
                                is_KeyDisplay = "Ctrl"
                                If is_Shift = True Then
                                    is_KeyDisplay += "+Shift"
                                End If
                                If is_Alt = True Then
                                    is_KeyDisplay += "+Alt"
                                End If

                                ' The text always lists Ctrl, then Shift, then Alt, whatever order
                                ' they were pressed in, e.g. "Ctrl+Shift+S".
                                is_KeyDisplay += "+" & Chr(Asc(Chr(is_KeyValue).ToString.ToUpper))

                                ' A rejected combination resets the captured values and leaves the
                                ' cell unchanged.
                                If Not Valid_ShortCut_Key(Val(.Item(FlexMnu_Rights_Menu_Code, .CurrentRow.Index).Value), is_KeyDisplay, is_KeyCode) Then
                                    is_KeyDisplay = ""
                                    is_KeyCode = 0
                                    Exit Sub
                                End If
                                .Item(FlexMnu_Rights_Menu_ShortCutKeyDisply, .CurrentRow.Index).value = is_KeyDisplay
                                ' The cell and the stored shortcut get the same text and code
                                ' pair.
                                Update_SetShortCut_Key(Val(.Item(FlexMnu_Rights_Menu_Code, .CurrentRow.Index).Value), is_KeyDisplay, is_KeyCode)
                            End If
                        End If
                    End If
                Else
                    ' Enter reloads the role menus with the current row's menu code, where
                    ' Button_Click passes 0.
                    If e.KeyCode = Keys.Enter Then
                        Fill_Role_Menu(Val(.Item(FlexMnu_Rights_Menu_Code, .CurrentRow.Index).value))
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ComboBox_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Commits the listed columns as soon as they turn dirty, so a new value takes effect at once
    ''' instead of when the cell loses focus.
    ''' </summary>
    Private Sub Dgv_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With CType(sender, DataGridView)
                ' With no current cell there is nothing to commit.
                If .CurrentCell Is Nothing Then Exit Sub

                ' Configuration cells are left to commit in the normal way.
                If Prop_Security_type = Role_Security_Type.Configuration Then
                ElseIf Prop_Security_type = Role_Security_Type.UserManager Then
                    If _
                    .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_User_Name).Index Or _
                    .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Role_Code).Index Or _
                    .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_CompCode).Index Or _
                    .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Allow_Admin).Index Or _
                    .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Status).Index Then
                        If .IsCurrentCellDirty Then
                            .CommitEdit(DataGridViewDataErrorContexts.Commit)
                        End If
                    End If
                Else
                    If .CurrentCell.ColumnIndex = .Columns.Item(FlexMnu_Rights_Allow).Index Or _
                    .CurrentCell.ColumnIndex = .Columns.Item(FlexMnu_Rights_Admin_Approval).Index Then
                        If .IsCurrentCellDirty Then
                            .CommitEdit(DataGridViewDataErrorContexts.Commit)
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CurrentCellDirtyStateChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Constructor Section"
#End Region

#Region "Functions Section"


#End Region

#Region "Declare Variable Section"
    ''' <summary>
    ''' The single grid every mode fills and reads.
    ''' </summary>
    Friend WithEvents Bp_Menu As New Bp_Dgv
    ''' <summary>
    ''' Declared without a type, so it is an Object; the shortcut code uses it as the key of the
    ''' shortcut display column.
    ''' </summary>
    Private FlexMnu_Rights_Menu_ShortCutKeyDisply
    ''' <summary>
    ''' Modifier flags from the latest key press in the shortcut column.
    ''' </summary>
    Private is_Ctrl As Boolean
    Private is_Alt As Boolean
    Private is_Shift As Boolean
    ''' <summary>
    ''' Text shown for the captured shortcut, such as "Ctrl+Alt+5"; empty means none.
    ''' </summary>
    Private is_KeyDisplay As String
    ''' <summary>
    ''' Key code of the latest press, checked against the digit and letter ranges.
    ''' </summary>
    Private is_KeyValue As Long
    ''' <summary>
    ''' Combined Keys value saved with the shortcut; 0 means no shortcut.
    ''' </summary>
    Private is_KeyCode As Long
#End Region
End Class
