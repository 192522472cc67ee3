' Saves each edit made in the security grid, choosing what to save by Prop_Security_type:
' configuration values, user-manager rows, menu passwords or role rights. The fields hold the
' column keys used with Dgv.Columns and Dgv.Item. For configuration and rights edits they also
' locate the row's key cells and its "old value" cells, which are sent to the save routine with
' the new value.
Imports System.Data.SqlClient
Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Declared As Object, so each key can be a column name or an index, whichever Dgv.Columns and
    ''' Dgv.Item are given.
    ''' </summary>
    Private FlexMnu_Rights_Menu_Code, FlexMnu_Rights_Screen_Code, FlexMnu_Rights_Prg_Code, FlexMnu_Rights_Role_Code, FlexMnu_Rights_Allow, FlexMnu_Rights_Admin_Approval, FlexMnu_Rights_Menu_Password As Object
    Private FlexMnu_Rights_Allow_Old, FlexMnu_Rights_Admin_Approval_old As Object
    Private FlexMu_User_Name, FlexMu_Role_Code, FlexMu_CompCode, FlexMu_Allow_Admin, FlexMu_Status As Object
    Private FlexCfg_Screen_Code, FlexCfg_KeyValue, FlexCfg_Caption, FlexCfg_Value, FlexCfg_Old_Value As Object


    Private Sub Dgv_CellValueChanged(sender As Object, e As EventArgs)
        Try
            Dim Dgv As DataGridView = sender
            ' Every branch reads the current cell and row, so nothing can be saved without them.
            If Dgv.CurrentCell Is Nothing Then Exit Sub
            Dim Err As Boolean
            Dim Vallue_set As String
            If Prop_Security_type = Role_Security_Type.Configuration Then
                If Dgv.CurrentCell.ColumnIndex = Dgv.Columns(FlexCfg_Value).Index Then

                    ' The cell's runtime type decides how the value is turned into text. A combo
                    ' value "3" passes through Val and is stored as "3". A checked box becomes "1"
                    ' and an unchecked one becomes "0".
                    Dim CellType As Type = Dgv.Item(Dgv.CurrentCell.ColumnIndex, Dgv.CurrentCell.RowIndex).GetType()
                    Dim ComboCell As DataGridViewCell = TryCast(Dgv.CurrentCell, DataGridViewComboBoxCell)
                    Dim CheckCell As DataGridViewCell = TryCast(Dgv.CurrentCell, DataGridViewCheckBoxCell)
                    If CellType.Name.ToUpper() = "DataGridViewComboBoxCell".ToUpper() Then
                        With DirectCast(ComboCell, DataGridViewComboBoxCell)
                            Vallue_set = Val(.Value)
                        End With
                    ElseIf CellType.Name.ToUpper() = "DataGridViewCheckBoxCell".ToUpper() Then
                        Vallue_set = 0
                        If Dgv.Item(Dgv.CurrentCell.ColumnIndex, Dgv.CurrentRow.Index).Value Then
                            Vallue_set = 1
                        End If

                    Else
                        ' Text and other cells are passed through unchanged and become a string
                        ' only by assignment.
                        Vallue_set = Dgv.Item(Dgv.CurrentCell.ColumnIndex, Dgv.CurrentRow.Index).Value
                    End If


                    ' The screen code and key value go through Val, so a non-numeric key cell is
                    ' sent as 0.
                    Update_Config(Val(Dgv.Item(FlexCfg_Screen_Code, Dgv.CurrentRow.Index).Value), Val(Dgv.Item(FlexCfg_KeyValue, Dgv.CurrentRow.Index).Value), Vallue_set,
                                  Dgv.Item(FlexCfg_Old_Value, Dgv.CurrentRow.Index).value, Dgv.Item(FlexCfg_Caption, Dgv.CurrentRow.Index).value, Dgv.CurrentCell)

                    ' The saved value becomes this row's old value, so the next edit of the row
                    ' passes it as the previous value (set only when it differs: Mono raises this event again for an equal value).
                    If Dgv.Item(FlexCfg_Old_Value, Dgv.CurrentRow.Index).Value & "" <> Vallue_set Then Dgv.Item(FlexCfg_Old_Value, Dgv.CurrentRow.Index).Value = Vallue_set

                End If

            ElseIf Prop_Security_type = Role_Security_Type.UserManager Then
                ' Or does not short-circuit, so all five column lookups run. A key that names no
                ' column throws, and the Catch below reports it.
                If Dgv.CurrentCell.ColumnIndex = Dgv.Columns(FlexMu_User_Name).Index Or Dgv.CurrentCell.ColumnIndex = Dgv.Columns(FlexMu_Role_Code).Index Or Dgv.CurrentCell.ColumnIndex = Dgv.Columns(FlexMu_CompCode).Index Or Dgv.CurrentCell.ColumnIndex = Dgv.Columns(FlexMu_Allow_Admin).Index Or Dgv.CurrentCell.ColumnIndex = Dgv.Columns(FlexMu_Status).Index Then
                    ' Any of these five columns saves the whole row, identified only by its index.
                    Call Update_User(Dgv.CurrentRow.Index)
                End If

            ElseIf Prop_Security_type = Role_Security_Type.SetPassword_4_Menu Then
                If Dgv.CurrentCell.ColumnIndex = Dgv.Columns(FlexMnu_Rights_Menu_Password).Index Then
                    ' The password typed is the cell's Value (the grid shows it masked); appending
                    ' "" turns an empty cell into an empty string before trimming.
                    Call Update_SetPassword(Val(Dgv.Item(FlexMnu_Rights_Menu_Code, Dgv.CurrentRow.Index).Value), Trim(Dgv.Item(FlexMnu_Rights_Menu_Password, Dgv.CurrentRow.Index).Value & ""))
                End If
            Else
                ' In the rights grid, only the Allow and Admin Approval columns cause a save.
                If Dgv.CurrentCell.ColumnIndex = Dgv.Columns(FlexMnu_Rights_Allow).Index Or Dgv.CurrentCell.ColumnIndex = Dgv.Columns(FlexMnu_Rights_Admin_Approval).Index Then
                    ' Err holds the checked state of the edited box, not an error flag.
                    Err = Dgv.Item(Dgv.CurrentCell.ColumnIndex, Dgv.CurrentRow.Index).Value

                    ' The edited column's name tells Update_Rights which flag changed. The current
                    ' Allow value and both old values are passed alongside it.
                    Call Update_Rights(Val(Dgv.Item(FlexMnu_Rights_Menu_Code, Dgv.CurrentRow.Index).Value),
                                       Val(Dgv.Item(FlexMnu_Rights_Screen_Code, Dgv.CurrentRow.Index).Value),
                                       Val(Dgv.Item(FlexMnu_Rights_Prg_Code, Dgv.CurrentRow.Index).Value),
                                       Val(Dgv.Item(FlexMnu_Rights_Role_Code, Dgv.CurrentRow.Index).Value),
                                       Err,
                                       Dgv.Columns.Item(Dgv.CurrentCell.ColumnIndex).Name,
                                       Dgv.Item(FlexMnu_Rights_Allow, Dgv.CurrentRow.Index).value,
                                       Dgv.Item(FlexMnu_Rights_Allow_Old, Dgv.CurrentRow.Index).value,
                                       Dgv.Item(FlexMnu_Rights_Admin_Approval_old, Dgv.CurrentRow.Index).value)

                End If
            End If
            Dgv = Nothing
        Catch ex As Exception
            ' Errors are shown with the form and handler name and are not rethrown, so the grid
            ' edit stays in place even when the save failed.
            ShowErrorMsg(Me.Name, "Dgv_CellValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


End Class
