' Handles grid events and fills the combo boxes used to edit role rights, and most of the grid
' work happens only in Configuration mode. In that mode, typed numbers in the value column are
' checked against per-row bounds, checkbox clicks are saved through Update_Config, and entering a
' row shows its help text in the status area. The fill routines build SQL in the shared Sql field,
' load it into a named table in Con_DataSet through Con, and copy the rows into a combo box or
' bind them to one. Fill_Screen_Group reads the selected item of Cmb_Screen, so that combo needs a
' selection before it runs.
Imports Mibevan.Mod_EnumTypes

Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These four fields are used as column keys in dgv.Item lookups on the current or entered row.
    ''' </summary>
    Private FlexCfg_Data_Type As Object
    Private FlexCfg_MinValue As Object
    Private FlexCfg_MaxValue As Object
    Private FlexCfg_Help As Object

    ''' <summary>
    ''' Runs only in Configuration mode, only for the value column, and only for rows whose data
    ''' type is Num. A stored bound of 0 means no bound on that side. For example, with MaxValue 100
    ''' and 150 entered, the message quotes 100 and the edit is cancelled. With MinValue 0, nothing
    ''' is checked below.
    ''' </summary>
    Private Sub Dgv_CellValidating(ByVal Sender As Object, ByVal e As DataGridViewCellValidatingEventArgs)
        Try
            Dim dgv As Bp_Dgv = Sender
            If dgv.CurrentCell Is Nothing Then Exit Sub

            If Prop_Security_type = Role_Security_Type.Configuration Then
                If dgv.CurrentCell.ColumnIndex = dgv.Columns(FlexCfg_Value).Index Then
                    If Trim(dgv.Item(FlexCfg_Data_Type, dgv.CurrentRow.Index).value).ToUpper = "Num".ToUpper Then
                        ' Val turns blank or non-numeric text into 0, so an empty entry is
                        ' compared as 0.
                        If Val(dgv.Item(FlexCfg_MaxValue, dgv.CurrentRow.Index).value) <> 0 And Val(e.FormattedValue) > Val(dgv.Item(FlexCfg_MaxValue, dgv.CurrentRow.Index).value) Then
                            Bp_Confirm("Value cannot be exceeded <B>" & Val(dgv.Item(FlexCfg_MaxValue, dgv.CurrentRow.Index).value) & "</B>", "Wrong Value", MessageBoxIcon.Exclamation)
                            ' Setting e.Cancel keeps the cell in edit mode, so the out-of-range
                            ' value cannot be committed until it is corrected.
                            e.Cancel = True : Exit Sub
                        End If
                        If Val(dgv.Item(FlexCfg_MinValue, dgv.CurrentRow.Index).value) <> 0 And Val(e.FormattedValue) < Val(dgv.Item(FlexCfg_MinValue, dgv.CurrentRow.Index).value) Then
                            Bp_Confirm("Value cannot be below <B>" & Val(dgv.Item(FlexCfg_MinValue, dgv.CurrentRow.Index).value) & "</B>", "Wrong Value", MessageBoxIcon.Exclamation)
                            e.Cancel = True : Exit Sub
                        End If
                    End If
                End If
            End If
            dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CellValidating", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' In Configuration mode, a click on a checkbox in the value column saves the change at once. A
    ''' click on a combo cell falls into the empty branch and does nothing.
    ''' </summary>
    Private Sub Dgv_CellContentClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim Edited_Value As String
            Dim dgv As DataGridView = sender
            If dgv.CurrentCell Is Nothing Then Exit Sub

            If Prop_Security_type = Role_Security_Type.Configuration Then
                If dgv.CurrentCell.ColumnIndex = dgv.Columns(FlexCfg_Value).Index Then
                    Dim CellType As Type = dgv.Item(dgv.CurrentCell.ColumnIndex, dgv.CurrentCell.RowIndex).GetType()
                    Dim ColComboCell As DataGridViewCell = TryCast(dgv.CurrentCell, DataGridViewComboBoxCell)
                    Dim ColCheckCell As DataGridViewCell = TryCast(dgv.CurrentCell, DataGridViewCheckBoxCell)
                    If CellType.Name.ToUpper = "DataGridViewComboBoxCell".ToUpper Then
                    ElseIf CellType.Name.ToUpper = "DataGridViewCheckBoxCell".ToUpper Then
                        ' Edited_Value is a String, so the assignments store "0" or "1".
                        Edited_Value = 0
                        ' EditedFormattedValue holds the checkbox state shown after the click,
                        ' before it is committed to Value.
                        If dgv.Item(dgv.CurrentCell.ColumnIndex, dgv.CurrentRow.Index).EditedFormattedValue Then
                            Edited_Value = 1
                        End If
                        ' Sends the row's screen code, key value, new value, previous value,
                        ' caption and the cell to Update_Config.
                        Update_Config(Val(dgv.Item(FlexCfg_Screen_Code, dgv.CurrentRow.Index).Value), Val(dgv.Item(FlexCfg_KeyValue, dgv.CurrentRow.Index).Value), Edited_Value, dgv.Item(FlexCfg_Old_Value, dgv.CurrentRow.Index).value, dgv.Item(FlexCfg_Caption, dgv.CurrentRow.Index).value, dgv.CurrentCell)
                        ' Records the new value as the old value, so the next toggle passes the
                        ' right previous value.
                        dgv.Item(FlexCfg_Old_Value, dgv.CurrentRow.Index).Value = Edited_Value
                    End If
                End If
            End If
            dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CellContentClick", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Uses e.RowIndex, the row being entered, to show that row's help text in red.
    ''' </summary>
    Private Sub Dgv_Rowenter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Try
            If Prop_Security_type = Role_Security_Type.Configuration Then
                Dim dgv As DataGridView = sender
                If dgv.CurrentCell Is Nothing Then Exit Sub
                ModCommon.Show_Message_Status(dgv.Item(FlexCfg_Help, e.RowIndex).value, "Red", "Segoe UI", 8, FontStyle.Regular)

                dgv = Nothing
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_Rowenter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' When attached to the grid's DataError event, this empty handler stops the grid from showing
    ''' its default error dialog.
    ''' </summary>
    Public Sub datagridview1_DataError(ByVal sender As Object, _
                                       ByVal e As DataGridViewDataErrorEventArgs)
    End Sub
    ''' <summary>
    ''' Fills Cmb_Screen with screens that have entries in the table matching Security_Type. In
    ''' Configuration mode, a pseudo screen with code 0 is added first.
    ''' </summary>
    Private Sub Fill_Screen()
        Dim Dv_Screen As DataView = New DataView

        Try
            Sql = ""
            If Security_Type = Role_Security_Type.Configuration Then
                Sql += "Select 0 as Screen_Code, '<<Configuration>>' as Screen_Name"
                Sql += " union all "
            End If
            Sql += "Select Screen_Code, Screen_Name"
            Sql += " From Mast_Screen"
            If Security_Type = Role_Security_Type.Role_Based_FunctionKey_Security Then
                Sql += " where Screen_Code in (select distinct Prg_Screen_Code from Mast_Func_Prog_Value)"
            ElseIf Security_Type = Role_Security_Type.Role_Based_Privilage_Security Then
                Sql += " where Screen_Code in (select distinct Previlage_Screen_Code from Mast_Security_Previlage)"
            ElseIf Security_Type = Role_Security_Type.Configuration Then
                Sql += " where Screen_Code in (select distinct Cfg_Screen_Code from Mast_Config)"
                ' Each module flag that is off removes a fixed screen code from the list.
                If Inst_Module_Loyalty = False Then
                    Sql += " and Screen_Code not in (24)"
                End If
                If Inst_Module_Chain_Solution = False Then
                    Sql += " and Screen_Code not in (29)"
                End If
                If Inst_Module_Repack = False Then
                    Sql += " and Screen_Code not in (32)"
                End If

                ' The Basic, Customized and Standard editions exclude three further screen codes.
                If Installed_Edition = Relax_Edition.Basic Or _
                        Installed_Edition = Relax_Edition.Customized Or Installed_Edition = Relax_Edition.Standard Then
                    Sql += " and Screen_Code not in (63, 70, 71)"
                End If
            End If

            Con.Remove_DataTable("Role_Rights_Screen_Mast", False)
            Con.Fill_DataSet(Sql, "Role_Rights_Screen_Mast", False)

            ' The view sorts the screens by name before they are copied into the combo.
            Dv_Screen = New DataView(Con_DataSet.Tables("Role_Rights_Screen_Mast"), "", "Screen_Name", DataViewRowState.CurrentRows)

            With Cmb_Screen
                Dim Cnt As Integer
                ' Keeps the earlier text and reapplies it after the reload. If the result is empty
                ' and there are items, the first item is selected.
                Dim CmbText As String : CmbText = .Text
                .Items.Clear()
                For Cnt = 0 To Dv_Screen.Count - 1
                    .Items.Add(New ItemData(Dv_Screen.Item(Cnt)("Screen_Name").ToString, Dv_Screen.Item(Cnt)("Screen_Code").ToString))
                Next
                If CmbText.Trim <> "" Then .Text = CmbText
                If .Text = String.Empty Then
                    If .Items.Count > 0 Then .SelectedIndex = 0
                End If
            End With
            Con.Remove_DataTable("Role_Rights_Screen_Mast", False)
            Dv_Screen.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Screen", ex, "", MsgBoxStyle.Critical)
        Finally
            ' The Finally block repeats the cleanup, so the temporary table is also removed when
            ' the fill throws.
            Con.Remove_DataTable("Role_Rights_Screen_Mast", False)
            Dv_Screen.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Loads the distinct configuration groups for the selected screen, filtered by the clause from
    ''' Get_Installation_Validation and ordered by group order. If Cmb_Screen has no selection,
    ''' SelectedIndex is -1, the item lookup throws, and the error is shown through ShowErrorMsg.
    ''' </summary>
    Private Sub Fill_Screen_Group()
        Dim Dv_Screen As DataView = New DataView

        Try
            Sql = ""
            Sql = "select distinct Cfg_Group_Order, Cfg_Group from mast_config"

            Sql += " Where Cfg_Screen_Code = " & Val(Cmb_Screen.Items.Item(Cmb_Screen.SelectedIndex).itemdata_id)
            Sql += Get_Installation_Validation()
            Sql += " Order by Cfg_Group_Order"

            Con.Remove_DataTable("Configure_Group_Mast", False)
            Con.Fill_DataSet(Sql, "Configure_Group_Mast", False)

            ' An empty sort keeps the query's Cfg_Group_Order ordering.
            Dv_Screen = New DataView(Con_DataSet.Tables("Configure_Group_Mast"), "", "", DataViewRowState.CurrentRows)

            With Cmb_Screen_Group
                Dim Cnt As Integer
                Dim CmbText As String : CmbText = .Text
                .Items.Clear()
                For Cnt = 0 To Dv_Screen.Count - 1
                    ' The group name is used as both the display text and the id.
                    .Items.Add(New ItemData(Dv_Screen.Item(Cnt)("Cfg_Group").ToString, Dv_Screen.Item(Cnt)("Cfg_Group").ToString))
                Next
                If CmbText.Trim <> "" Then .Text = CmbText
                If .Text = String.Empty Then
                    If .Items.Count > 0 Then .SelectedIndex = 0
                End If
            End With

            Con.Remove_DataTable("Configure_Group_Mast", False)
            Dv_Screen.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Screen_Group", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Configure_Group_Mast", False)
            Dv_Screen.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Binds the given combo cell to active companies, headed by a "&lt;&lt;All Company&gt;&gt;"
    ''' row with code 0. The object is late-bound, so it needs DataSource, DisplayMember and
    ''' ValueMember members.
    ''' </summary>
    Private Sub Fill_Company(ByVal Fill_By_ComboCell As Object)
        Dim Dv_Comp As DataView = New DataView

        Try
            Sql = "Select '<<All Company>>' as Comp_Name, 0 as Comp_Code"
            Sql += " union all "
            Sql += "Select Comp_Name, Comp_Code from Mast_Company where Comp_Status = 1 Order by Comp_Name"

            Con.Remove_DataTable("User_Comp_Mast", False)
            Con.Fill_DataSet(Sql, "User_Comp_Mast", False)

            Dv_Comp = New DataView(Con_DataSet.Tables("User_Comp_Mast"), "", "", DataViewRowState.CurrentRows)

            ' The view becomes the cell's DataSource, so this method does not remove the table or
            ' dispose the view afterwards.
            With Fill_By_ComboCell
                .DataSource = Dv_Comp
                .DisplayMember = "Comp_Name"
                .ValueMember = "Comp_Code"
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Company", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
