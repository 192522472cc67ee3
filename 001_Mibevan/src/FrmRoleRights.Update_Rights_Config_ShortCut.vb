' Writes role rights, configuration values, menu passwords and menu shortcut keys to the database
' for the role-rights form, and builds the filter that hides configuration rows the installation
' does not use. The write methods share the form's Sql field and the Con connection. Update_Rights
' and Update_Config each add an audit master row and an audit data row under one number from
' Get_RefNum. Valid_ShortCut_Key is the check to run before Update_SetShortCut_Key stores a key.
' Prop_Security_type holds one of this file's security types and decides both the row key
' Update_Rights uses and whether the search box gets focus when the form is shown.
Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

#Region "Declaration"
    ''' <summary>
    ''' Prop_Security_type holds one of these values. In this file, Update_Rights tests for the
    ''' function-key and privilege types, and the Shown handler tests for Configuration.
    ''' </summary>
    Enum Role_Security_Type
        Role_Based_Menu_Security
        Role_Based_FunctionKey_Security
        Role_Based_Privilage_Security
        Configuration
        UserManager
        SetPassword_4_Menu
        SetShortcutKeys_4_Menu
    End Enum

#End Region
#Region "Update Rights"
    ''' <summary>
    ''' Creates or updates the Mast_Role_rights row for one role and changes only the column that
    ''' matches the edited grid column. A count query chooses between insert and update. Nothing is
    ''' caught here, so an audit failure throws to the caller before the rights statement has run.
    ''' </summary>
    Private Sub Update_Rights(ByVal Menu_Code As Long, ByVal Screen_Code As Long, ByVal Prg_Code As Long, ByVal Role_Code As Long,
                              ByVal Mark_Selected As Boolean, ByVal Column_Name As String, ByVal rights As String,
                              ByVal Old_rights As String, ByVal old_rights_approval As String)
        Dim Mast_Column_Name As String = String.Empty
        Dim Mast_Right, Mast_Screen_Right As Integer
        Dim Where_Filter As String = String.Empty
        Dim Primary_key_Value As Long
        Dim Audit_ErrorMsg As String = String.Empty
        ' The value is 1 when ticked and 0 when cleared. For the Allow column, a rights value
        ' above 1 replaces it even when the box is cleared. For example, Mark_Selected False with
        ' rights "3" gives 3.
        Mast_Screen_Right = 1
        If Mark_Selected = False Then
            Mast_Screen_Right = 0
        End If
        If Column_Name = FlexMnu_Rights_Allow And Val(rights) > 1 Then
            Mast_Screen_Right = Val(rights)
        End If

        Dim Audit_Old_Data As String
        'Make the value to the correponding DB columns
        If Column_Name = FlexMnu_Rights_Allow Then
            Mast_Column_Name = "Rights_Allow"
            Audit_Old_Data = Old_rights
        ElseIf Column_Name = FlexMnu_Rights_Admin_Approval Then
            Mast_Column_Name = "Rights_Admin_Approval"
            Audit_Old_Data = old_rights_approval
        End If
        'Condition varies depent on the Configuration or windows 
        Where_Filter = "Rights_Menu_Id = " & Menu_Code & " And Rights_Role_Code = " & Role_Code & ""
        If Prop_Security_type = Role_Security_Type.Role_Based_FunctionKey_Security Or Prop_Security_type = Role_Security_Type.Role_Based_Privilage_Security Then
            Where_Filter = "Rights_Screen_Code = " & Screen_Code & " and " &
                            "Rights_Prg_Code = " & Prg_Code & " and " &
                            "Rights_Role_Code = " & Role_Code & ""
        End If

        Sql = "Select Count(Rights_Allow) from Mast_Role_rights where " & Where_Filter
        Mast_Right = Val(Con.GetValue(Sql) & "")
        ' With no row yet, the edited column gets the new value and the other column gets a
        ' default: Allow 1 and Admin approval 0. For example, the first tick of Admin approval
        ' inserts Allow 1 and Approval 1.
        If Mast_Right = 0 Then
            Sql = "Insert into Mast_Role_rights (Rights_Menu_Id, Rights_Role_Code, Rights_Screen_Code, Rights_Prg_Code, Rights_Allow, Rights_Admin_Approval, Ts)"
            Sql = Sql & " values "
            Sql = Sql & "(" & Menu_Code
            Sql = Sql & "," & Role_Code
            Sql = Sql & "," & Screen_Code
            Sql = Sql & "," & Prg_Code
            If Column_Name = FlexMnu_Rights_Allow Then
                Sql = Sql & "," & Mast_Screen_Right
            Else
                Sql = Sql & "," & 1
            End If
            If Column_Name = FlexMnu_Rights_Admin_Approval Then
                Sql = Sql & "," & Mast_Screen_Right
            Else
                Sql = Sql & "," & 0
            End If
            Sql = Sql & ",getdate()"
            Sql = Sql & ")"
        Else
            Sql = "Update Mast_Role_rights " &
                        "set " & Mast_Column_Name & " = " & Mast_Screen_Right & "," &
                        " Ts = Getdate() " &
                        "where " & Where_Filter & ""
        End If
        ' The same audit number links the master row and the data row. It goes back to Set_RefNum
        ' only after both inserts report no error.
        Primary_key_Value = Get_RefNum("AUDIT", True)
        Audit_ErrorMsg = Insert_Audit_Master(Primary_key_Value, Screen_Code, Menu_Code, "Menu", Prg_Code, "Edit")
        If Audit_ErrorMsg <> "" Then Throw New Exception(Audit_ErrorMsg)
        Audit_ErrorMsg = Insert_Audit_Data_Grid(Primary_key_Value, Mast_Screen_Right, Audit_Old_Data,
                                                Menu_Code, Screen_Code, Mast_Column_Name)
        If Audit_ErrorMsg <> "" Then Throw New Exception(Audit_ErrorMsg)
        Set_RefNum("Audit", Primary_key_Value)
        ' The rights statement runs last, after the audit rows are written.
        Con.Execute(Sql)
    End Sub
#End Region
#Region "Update Configuration"
    ''' <summary>
    ''' Writes the new configuration value first and then audits it. An audit failure therefore
    ''' leaves the new value stored. Errors are shown to the user, not thrown.
    ''' </summary>
    Sub Update_Config(ByVal Screen_Code As Long, ByVal Key_Value As Integer, ByVal Result_Data As String,
                          ByVal old_Column_Name As String, ByVal Cfg_Caption As String,
                          ByVal current_cell As DataGridViewCell)
        Dim Audit_ErrorMsg As String = String.Empty
        Try
            ' Doubling apostrophes keeps a value such as O'Neil inside the SQL string literal.
            Sql = "Update Mast_Config set Cfg_value = '" & Replace(Result_Data, "'", "''") & "' where Cfg_screen_code = " & Val(Screen_Code) & " and Cfg_KeyValue = " & Val(Key_Value)
            Con.Execute(Sql)
            ' An unchanged value, or a key value of zero or less, writes no audit rows.
            If Result_Data <> old_Column_Name And Val(Key_Value) > 0 Then
                Dim Primary_key_Value As Integer
                Primary_key_Value = Get_RefNum("AUDIT", True)
                Audit_ErrorMsg = Insert_Audit_Master(Primary_key_Value, Screen_Code, Key_Value, "Config", "Edit Config", "Edit")
                If Audit_ErrorMsg <> "" Then Throw New Exception(Audit_ErrorMsg)
                Audit_ErrorMsg = Insert_Audit_Data_Grid(Primary_key_Value, Result_Data, old_Column_Name,
                                                        Key_Value, Screen_Code, Cfg_Caption)
                If Audit_ErrorMsg <> "" Then Throw New Exception(Audit_ErrorMsg)
                Set_RefNum("Audit", Primary_key_Value)
            End If
        Catch ex As Exception
            Bp_Confirm(ex.Message, "Update_Config", MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
#Region "Update Password Management"
    ''' <summary>
    ''' Stores the password text as given, with apostrophes doubled. Errors are shown to the user,
    ''' not thrown.
    ''' </summary>
    Private Sub Update_SetPassword(ByVal Menu_Code As Long, ByVal Password As String)
        Try
            Sql = "Update Mast_Menu set Menu_Password = '" & Replace(Password, "'", "''") & "' where Menu_Id = " & Menu_Code
            Con.Execute(Sql)
        Catch ex As Exception
            Bp_Confirm(ex.Message, "Update_SetPassword", MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
#Region "Update Menu Level shortcut key"
    ''' <summary>
    ''' Returns False after showing a message when the key is one of seven reserved Ctrl
    ''' combinations or is already mapped to another menu. Otherwise it returns True. The result is
    ''' a Boolean even though the declared type is Object.
    ''' </summary>
    Private Function Valid_ShortCut_Key(ByVal Menu_Code As Long, ByVal KeyDisplay As String, ByVal KeyValue As Long) As Object
        Dim Find_Key As String = ""
        Dim Msg As String = ""
        Try
            ' The text carries the markup tags that Bp_Confirm renders. The same list is shown
            ' whichever reserved key was pressed.
            Msg = "<SIZE=10><B><U>Below keys reserved and cannot be mapped with menus :</B></U></SIZE>"
            Msg += vbLf & vbLf
            Msg += "<SIZE=9>"
            Msg += vbLf & "<B>Ctrl + S</B> Selct Imei and other serial numbers"
            Msg += vbLf & "<B>Ctrl + L</B> Load previous line items"
            Msg += vbLf & "<B>Ctrl + E</B> Map Eancode"
            Msg += vbLf & "<B>Ctrl + P</B> View Cost price details of the product"
            Msg += vbLf & "<B>Ctrl + H</B> Display transaction history of the Tag number"
            Msg += vbLf & "<B>Ctrl + I</B> Display transaction history of a IMEI number "
            Msg += vbLf & "<B>Ctrl + M</B> Display available IMEI numbers"
            Msg += vbLf & "</SIZE>"

            If KeyValue = 131155 Then   '---Ctrl+S
                Bp_Confirm(Msg, "Reserved Keys", MessageBoxIcon.Information)
                Return False
            End If
            If KeyValue = 131148 Then   '---Ctrl+L
                Bp_Confirm(Msg, "Reserved Keys", MessageBoxIcon.Information)
                Return False
            End If
            If KeyValue = 131141 Then   '---Ctrl+E
                Bp_Confirm(Msg, "Reserved Keys", MessageBoxIcon.Information)
                Return False
            End If
            If KeyValue = 131152 Then   '---Ctrl+P
                Bp_Confirm(Msg, "Reserved Keys", MessageBoxIcon.Information)
                Return False
            End If
            If KeyValue = 131144 Then   '---Ctrl+H
                Bp_Confirm(Msg, "Reserved Keys", MessageBoxIcon.Information)
                Return False
            End If
            If KeyValue = 131145 Then   '---Ctrl+I
                Bp_Confirm(Msg, "Reserved Keys", MessageBoxIcon.Information)
                Return False
            End If
            If KeyValue = 131149 Then   '---Ctrl+M
                Bp_Confirm(Msg, "Reserved Keys", MessageBoxIcon.Information)
                Return False
            End If


            ' Menu_Id <> Menu_Code leaves out the menu being edited, so giving a menu its own key
            ' again passes. Ampersands are removed from the caption so the access-key marker does
            ' not appear in the message.
            Sql = "Select replace(menu_caption,'&','') Menu_Caption from Mast_Menu where Menu_Id <> " & Menu_Code & " and Menu_ShortKey_Value = " & KeyValue
            Find_Key = Con.GetValue(Sql) & ""
            If Find_Key <> "" Then
                Bp_Confirm("<SIZE=10>Shortcut Key <B>" & KeyDisplay & "</B> already mapped to <B>" + Find_Key & "</B> menu</SIZE>" + vbLf + vbLf + vbLf +
                           "<ALIGN=RIGHT><SIZE=8><COLOR=RED><B>Please assign someother key or delete " + KeyDisplay + " key in " + Find_Key + " menu</B></COLOR></SIZE></ALIGN>",
                           "Key Found", MessageBoxIcon.Information)
                Return False
            End If
            Return True

        Catch ex As Exception
            ' Any failure, including a failed lookup, counts as an invalid key.
            Bp_Confirm(ex.Message, "Valid_SetShortCut_Key", MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    Private Sub Update_SetShortCut_Key(ByVal Menu_Code As Long, ByVal KeyDisplay As String, ByVal KeyValue As Long)
        Try
            ' Stores both the display text and the numeric key value. The value is written inside
            ' quotes.
            Sql = "Update Mast_Menu set Menu_ShortKey_Disp = '" & Replace(KeyDisplay, "'", "''") & "', Menu_ShortKey_Value = '" & KeyValue & "' where Menu_Id = " & Menu_Code
            Con.Execute(Sql)
        Catch ex As Exception
            Bp_Confirm(ex.Message, "Update_SetPassword", MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
#Region "Get_Value for Configuration Settings  filter"
    ''' <summary>
    ''' Builds a string of " and ..." clauses to append to the configuration query's where clause.
    ''' It returns an empty string when nothing is excluded. Each condition that holds adds its own
    ''' clause, so the clauses accumulate. For example, a Basic edition without the price-level
    ''' module on screen 0 adds two NOT IN clauses, and both apply.
    ''' </summary>
    Public Function Get_Installation_Validation() As String
        Dim Filter As String = ""
        If Installed_Edition = Relax_Edition.Basic Or Installed_Edition = Relax_Edition.Customized Then
            ' Reads the selected item by SelectedIndex, so Cmb_Screen must have a selection before
            ' this runs.
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 0 Then
                Filter += " and Cfg_KeyValue not in (1, 2, 3, 37, 42, 44, 46, 51, 52)"
            End If
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 16 Then
                Filter += " and Cfg_KeyValue not in (1, 2, 5, 6, 10)"
            End If
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 27 Then '---Export
                Filter += " and Cfg_KeyValue not in (3)"
            End If

        End If
        If Inst_Module_PriceLevel = False Then  '---Allow only one pricelevel, when this configured level price settings not avaliable in Production cost allocation screen
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 0 Then
                Filter += " and Cfg_KeyValue not in (1, 2, 3, 37)"
            End If
        End If
        If Inst_Module_Price_Confirm = False Then
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 16 Then
                Filter += " and Cfg_KeyValue not in (8)"
            End If
        End If
        If Inst_Module_Weighing_Barcode = False Then   '---barcode & weighing scale
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 0 Then
                ' Filters on Cfg_Group_Order, so a whole group of settings is hidden rather than
                ' single keys.
                Filter += " and Cfg_Group_Order not in (3, 4)"
            End If
        End If
        If Inst_Module_EasyReach = False Then    ' Memberlity card setup 
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 0 Then
                Filter += " and Cfg_Group_Order not in (2)"
            End If
        End If
        If Inst_Module_SalesMan = False Then  '--Salesman Module
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 15 Then
                Filter += " and Cfg_KeyValue not in (3,7)"
            End If
        End If
        If Inst_Module_Delivery = False Then 'Delivery Module
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 15 Then
                Filter += " and Cfg_KeyValue not in (8)"
            End If
        End If
        If Inst_Module_Promotion_Offers = False Then 'Promotional Offers
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 15 Then
                Filter += " and Cfg_KeyValue not in (6)"
            End If
        End If

        If Inst_Module_Price_Confirm = False Then
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 16 Then
                Filter += " and Cfg_KeyValue not in (8)"
            End If
        End If
        If Inst_Module_Loyalty = False Then
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 24 Then ' Loyalty setup 
                Filter += " and Cfg_KeyValue not in (1)"
            End If
        End If

        ' Every business type other than Electronics hides these keys.
        If Installed_Business_Type <> Relax_Business_Type.Electronics Then
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 11 Then
                Filter += " and Cfg_KeyValue not in (2)"
            End If
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 15 Then
                Filter += " and Cfg_KeyValue not in (11)"
            End If
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 16 Then
                Filter += " and Cfg_KeyValue not in (9)"
            End If
            If Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) = 0 Then
                Filter += " and Cfg_KeyValue not in (52)"
            End If
        End If
        Return Filter
    End Function
#End Region
#Region "COMBO TEXT CHANGED (  )"

    ''' <summary>
    ''' Refills the configuration list with the search text on each change and then returns focus to
    ''' the search box. Changes in other text boxes are ignored.
    ''' </summary>
    Private Sub TextBox_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim Txt_Box As TextBox = CType(sender, TextBox)
            If Txt_Box.Name = Txt_Search.Name Then
                Fill_Configure(Txt_Search.Text)
                Txt_Search.Focus()
            End If
            Txt_Box = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_Changed", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' In configuration mode, the search box takes focus once the form is visible.
    ''' </summary>
    Private Sub FrmRoleRights_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Prop_Security_type = Role_Security_Type.Configuration Then
            Txt_Search.Focus()
        End If
    End Sub
End Class
