' Loads the rights grid of the role rights form for the role chosen in CmbRole, in one of several
' modes set by Prop_Security_type. Fill_Role_Menu builds a query for the current mode that
' left-joins Mast_Role_rights onto a master list of menus, function keys or privileges, so each
' master row appears whether or not the role has a saved right. The result goes into the shared
' dataset table Role_Rights_Mast through Con. It is then copied row by row into the Bp_Menu grid,
' and the cursor lands on the column the user edits in that mode.
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlClient

Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parent_Id limits the menu modes to the direct children of one menu, with 0 meaning the root.
    ''' Every branch gives its columns the same names (Menu_Id, Prg_Code, Rights_Allow and so on)
    ''' and fills unused ones with 0 or '', so the single grid loop below can read any mode's
    ''' result.
    ''' </summary>
    Private Sub Fill_Role_Menu(ByVal Parent_Id As Long)
        Dim Dv_Menu As New DataView
        Try
            If Prop_Security_type = Role_Security_Type.Role_Based_Menu_Security Then
                Sql = "select Menu_Id, Menu_Parent_Id, 0 Prg_Screen_Code, 0 Prg_Code, Menu_Caption, '' Prg_Name, '' Prg_Name_Display"
                ' The isnull defaults give an unconfigured item the selected role's code, Allow 1
                ' and Admin Approval 0; e.g. a menu never set for role 5 comes back as 5, 1, 0.
                Sql = Sql & ", isnull(Rights_Role_Code, " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ") Rights_Role_Code"
                Sql = Sql & ", isnull(Rights_Allow, 1) Rights_Allow"
                Sql = Sql & ", isnull(Rights_Admin_Approval, 0) Rights_Admin_Approval"
                Sql = Sql & " from Mast_Menu"
                ' The role condition sits in the join rather than the Where, which keeps menus
                ' that have no rights row for this role; a Where filter would drop them.
                Sql = Sql & " left outer join Mast_Role_rights on Rights_Menu_Id = Menu_Id and Rights_Role_Code = " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id)
                Sql = Sql & " Where Menu_Parent_Id = " & Parent_Id
                Sql = Sql & " and Menu_Id not in (9, 1076, 1077, 1078, 1083, 1084)"
                ' The edition text is appended straight after the other Where conditions and
                ' before Order by, so it must begin with its own connector.
                Sql = Sql & Mod_Build_Setup.Get_Menu_List(Installed_Edition)
                Sql = Sql & " Order by Menu_Order"
            ElseIf Prop_Security_type = Role_Security_Type.Role_Based_FunctionKey_Security Then
                Sql = "select 0 Menu_Id, 0 Menu_Parent_Id, Prg_Screen_Code, Prg_Code, '' Menu_Caption, Prg_Name, Prg_Name_Display"
                Sql = Sql & ", isnull(Rights_Role_Code, " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ") Rights_Role_Code"
                Sql = Sql & ", isnull(Rights_Allow, 1) Rights_Allow"
                Sql = Sql & ", isnull(Rights_Admin_Approval, 0) Rights_Admin_Approval"
                Sql = Sql & " from Mast_Func_Prog_Value"
                ' Function-key rights match on both the program code and the screen chosen in
                ' Cmb_Screen, so one program code can carry different rights on different screens.
                Sql = Sql & " left outer join Mast_Role_rights on Rights_Prg_Code = Prg_Code and Rights_Screen_Code = " & Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) & " and Rights_Role_Code = " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id)
                Sql = Sql & " Where Prg_Screen_Code = " & Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id)
                Sql = Sql & " Order by Prg_Name_Display"
            ElseIf Prop_Security_type = Role_Security_Type.Role_Based_Privilage_Security Then
                Sql = "select 0 Menu_Id, 0 Menu_Parent_Id, Previlage_Screen_Code Prg_Screen_Code, Previlage_Code Prg_Code, '' Menu_Caption, Previlage_Name Prg_Name, '' Prg_Name_Display"
                Sql = Sql & ", isnull(Rights_Role_Code, " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ") Rights_Role_Code"
                ' A privilege with no saved right takes its own Previlage_Def_Value rather than 1,
                ' so in this mode Rights_Allow can hold values other than 0 and 1.
                Sql = Sql & ", isnull(Rights_Allow, Previlage_Def_Value) Rights_Allow"
                Sql = Sql & ", isnull(Rights_Admin_Approval, 0) Rights_Admin_Approval"
                Sql = Sql & " from Mast_Security_Previlage"
                Sql = Sql & " left outer join Mast_Role_rights on Rights_Prg_Code = Previlage_Code and Rights_Screen_Code = " & Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) & " and Rights_Role_Code = " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id)
                Sql = Sql & " Where Previlage_Screen_Code = " & Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id)
                Sql = Sql & " Order by Previlage_Name"
            ElseIf Prop_Security_type = Role_Security_Type.SetPassword_4_Menu Then
                ' This is the menu query plus Menu_Password, which only the password branch of the
                ' loop reads.
                Sql = "select Menu_Id, Menu_Parent_Id, Menu_Password, 0 Prg_Screen_Code, 0 Prg_Code, Menu_Caption, '' Prg_Name, '' Prg_Name_Display"
                Sql = Sql & ", isnull(Rights_Role_Code, " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ") Rights_Role_Code"
                Sql = Sql & ", isnull(Rights_Allow, 1) Rights_Allow"
                Sql = Sql & ", isnull(Rights_Admin_Approval, 0) Rights_Admin_Approval"
                Sql = Sql & " from Mast_Menu"
                Sql = Sql & " left outer join Mast_Role_rights on Rights_Menu_Id = Menu_Id and Rights_Role_Code = " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id)
                Sql = Sql & " Where Menu_Parent_Id = " & Parent_Id
                Sql = Sql & " and Menu_Id not in (9)"
                Sql = Sql & Get_Menu_List(Installed_Edition)
                Sql = Sql & " Order by Menu_Order"
            ElseIf Prop_Security_type = Role_Security_Type.SetShortcutKeys_4_Menu Then
                If Val(Parent_Id) = 0 Then
                    ' On the root call the shortcut-key list is flat: it returns leaf menus from
                    ' every level, each with a readable parent path.
                    Sql = "select Menu_Id, Menu_Parent_Id, Menu_ShortKey_Disp"
                    ' With grandparent caption "Sales" and parent caption "Reports",
                    ' parent_menu_name becomes "Sales -> Reports"; a parent with no grandparent
                    ' caption gives just its own caption.
                    Sql = Sql & ", case when parent1_menu_caption <> '' then parent1_menu_caption + ' -> ' + parent_menu_caption else parent_menu_caption end parent_menu_name"
                    Sql = Sql & ", 0 Prg_Screen_Code, 0 Prg_Code, Menu_Caption, '' Prg_Name, '' Prg_Name_Display"
                    Sql = Sql & ", isnull(Rights_Role_Code, " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ") Rights_Role_Code"
                    Sql = Sql & ", isnull(Rights_Allow, 1) Rights_Allow"
                    Sql = Sql & ", isnull(Rights_Admin_Approval, 0) Rights_Admin_Approval"
                    Sql = Sql & " from Mast_Menu"
                    Sql = Sql & " left outer join Mast_Role_rights on Rights_Menu_Id = Menu_Id and Rights_Role_Code = " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id)
                    Sql = Sql & " left outer join ("
                    ' Removing '&' strips the Windows Forms mnemonic marker, so captions read as
                    ' plain text.
                    Sql = Sql & " Select menu_id parent_menu_id, menu_parent_id parent_menu_parent_id, replace(menu_caption,'&','') parent_menu_caption from mast_menu"
                    Sql = Sql & " ) p on parent_menu_id = menu_parent_id"
                    Sql = Sql & " left outer join ("
                    Sql = Sql & " Select menu_id parent1_menu_id, replace(menu_caption,'&','') parent1_menu_caption from mast_menu"
                    Sql = Sql & " ) p1 on parent1_menu_id = parent_menu_parent_id"
                    Sql = Sql & " left outer join ( "
                    Sql = Sql & " Select menu_parent_id child_parent_id, Count(*) child_count from mast_menu group by menu_parent_id"
                    Sql = Sql & " ) pg on child_parent_id = menu_id"
                    ' child_count counts the menus whose parent is this row, so only menus with no
                    ' children pass; separators captioned '-' are dropped next.
                    Sql = Sql & " Where isnull(child_count, 0) = 0"
                    Sql = Sql & " and menu_caption <> '-'"
                    Sql = Sql & " and Menu_Id not in (9)"
                    Sql = Sql & " and menu_parent_id not in (12, 18, 19)"
                    Sql = Sql & Get_Menu_List(Installed_Edition)
                    Sql = Sql & " Order by Menu_Parent_Level, Menu_Parent_Id, Menu_Order"
                End If
            ElseIf Prop_Security_type = Role_Security_Type.Configuration Then
                ' Configuration and UserManager modes load nothing here and leave the grid as it
                ' is.
                Exit Sub
            ElseIf Prop_Security_type = Role_Security_Type.UserManager Then
                Exit Sub
            End If

            ' Dropping the previous table first stops rows from an earlier role, screen or parent
            ' from mixing with the new result.
            Con.Remove_DataTable("Role_Rights_Mast", False)
            Con.Fill_DataSet(Sql, "Role_Rights_Mast", False)
            Dv_Menu = New DataView(Con_DataSet.Tables("Role_Rights_Mast"), "", "", DataViewRowState.CurrentRows)

            ' An empty result for a non-root parent returns before the grid is cleared, so the
            ' current rows stay. An empty root result clears the grid and leaves no rows.
            If Dv_Menu.Count = 0 And Parent_Id <> 0 Then Exit Sub

            With Bp_Menu
                Bp_Menu.Clear_Rows(-1, "")
                .RowCount = Dv_Menu.Count
                For i As Integer = 0 To Dv_Menu.Count - 1
                    .Item(FlexMnu_Rights_Sno, i).Value = i + 1
                    ' Appending "" and passing the text through Val turns a null or non-numeric
                    ' value into 0 rather than raising an error.
                    .Item(FlexMnu_Rights_Menu_Parent_Code, i).Value = Val(Dv_Menu.Item(i)("Menu_Parent_Id").ToString & "")
                    .Item(FlexMnu_Rights_Menu_Code, i).Value = Val(Dv_Menu.Item(i)("Menu_Id").ToString & "")
                    .Item(FlexMnu_Rights_Menu_Name, i).Value = Replace(Trim(Dv_Menu.Item(i)("Menu_Caption").ToString & ""), "&", "")
                    .Item(FlexMnu_Rights_Screen_Code, i).Value = Val(Dv_Menu.Item(i)("Prg_Screen_Code").ToString & "")
                    .Item(FlexMnu_Rights_Prg_Code, i).Value = Val(Dv_Menu.Item(i)("Prg_Code").ToString & "")
                    .Item(FlexMnu_Rights_Prg_Name, i).Value = Replace(Trim(Dv_Menu.Item(i)("Prg_Name").ToString & ""), "&", "")
                    .Item(FlexMnu_Rights_Prg_Name_Dsiplay, i).Value = Replace(Trim(Dv_Menu.Item(i)("Prg_Name_Display").ToString & ""), "&", "")
                    .Item(FlexMnu_Rights_Role_Code, i).Value = Val(Dv_Menu.Item(i)("Rights_Role_Code").ToString & "")
                    .Item(FlexMnu_Rights_Allow, i).Value = Val(Dv_Menu.Item(i)("Rights_Allow").ToString & "")
                    ' When Rights_Allow is above 1, which a privilege default can give, the cell
                    ' is replaced by a right-aligned text cell. The value is then written again
                    ' into the new cell, so the number is shown as text.
                    If Val(.Item(FlexMnu_Rights_Allow, i).Value) > 1 Then
                        Dim Cb_Allow As New DataGridViewTextBoxCell
                        Cb_Allow = New DataGridViewTextBoxCell
                        Cb_Allow.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Item(FlexMnu_Rights_Allow, i) = Cb_Allow
                        .Item(FlexMnu_Rights_Allow, i).Value = Val(Dv_Menu.Item(i)("Rights_Allow").ToString & "")
                    End If
                    .Item(FlexMnu_Rights_Admin_Approval, i).Value = Val(Dv_Menu.Item(i)("Rights_Admin_Approval").ToString & "")
                    ' The loaded Allow and Admin Approval values are also written to the _Old
                    ' columns, so each row holds both what was read and whatever the user edits
                    ' later.
                    .Item(FlexMnu_Rights_Allow_Old, i).Value = Val(Dv_Menu.Item(i)("Rights_Allow").ToString & "")
                    .Item(FlexMnu_Rights_Admin_Approval_old, i).Value = Val(Dv_Menu.Item(i)("Rights_Admin_Approval").ToString & "")

                    ' Menu_Password and parent_menu_name exist only in their own mode's query, and
                    ' indexing a missing column throws, which is why these reads are guarded by
                    ' mode.
                    If Prop_Security_type = Role_Security_Type.SetPassword_4_Menu Then
                        .Item(FlexMnu_Rights_Menu_Password, i).Value = Trim(Dv_Menu.Item(i)("Menu_Password").ToString & "")
                    ElseIf Prop_Security_type = Role_Security_Type.SetShortcutKeys_4_Menu Then
                        .Item(FlexMnu_Rights_Menu_Parent_Name, i).Value = Trim(Dv_Menu.Item(i)("parent_menu_name").ToString & "")
                        .Item(FlexMnu_Rights_Menu_ShortCutKeyDisply, i).Value = Trim(Dv_Menu.Item(i)("Menu_ShortKey_Disp").ToString & "")
                    End If

                Next

                ' The starting column depends on the mode: password, shortcut key, or Allow for
                ' all rights modes.
                If .RowCount > 0 Then
                    If Prop_Security_type = Role_Security_Type.SetPassword_4_Menu Then
                        Bp_Menu.CurrentCell = Bp_Menu.Item(FlexMnu_Rights_Menu_Password, 0)
                    ElseIf Prop_Security_type = Role_Security_Type.SetShortcutKeys_4_Menu Then
                        Bp_Menu.CurrentCell = Bp_Menu.Item(FlexMnu_Rights_Menu_ShortCutKeyDisply, 0)
                    Else
                        Bp_Menu.CurrentCell = Bp_Menu.Item(FlexMnu_Rights_Allow, 0)
                    End If
                    Bp_Menu.Focus()
                End If
            End With

        Catch ex As Exception
            ' Any exception while building, loading or copying is shown as a message under this
            ' method's name, and rows already written stay in the grid.
            Bp_Confirm(ex.Message, "Fill_Role_Menu", MessageBoxIcon.Hand)
        End Try
    End Sub

End Class
