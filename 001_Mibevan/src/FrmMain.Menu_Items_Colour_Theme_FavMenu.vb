' Builds the main form's menu entries from rows of the shared Temp_DataView, nests them into
' drop-down trees, and sends leaf clicks to Call_Menu using each item's numeric Tag. It also keeps
' per-user settings in Mast_Config_User: a default colour theme row and one row per favourite
' menu. Refill routines first point Temp_DataView at a query result or a filtered table, then call
' Create_MenuItem by row index, so the view must be set before any item is built from it. The
' shared Sql string and Con connection are reused by every database step here.
Imports System.Windows.Forms
Imports System.Data.SqlClient

Imports Bp_Panel.Class_Panel
Imports ZendeNo
Imports ZendeNo.Cls_ColorTheme
Imports Bp_Panel
Imports System.IO.Ports
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies row Index of Temp_DataView onto an item passed as Object, so the same code serves
    ''' menu items, drop-down buttons and other tool strip items through late binding. Appending ""
    ''' before Val turns a null Menu_ID into a Tag of 0 instead of raising an error.
    ''' </summary>
    Public Sub Create_MenuItem(ByVal MenuItem As Object, ByVal Index As Integer)
        With MenuItem
            .Tag = Val(Temp_DataView.Item(Index)("Menu_ID") & "")
            .Name = Temp_DataView.Item(Index)("Menu_Name")
            .Text = Temp_DataView.Item(Index)("Menu_Caption")
            ' Non-separator items get a numbered accelerator prefix from Menu_Count. For example,
            ' a count of 3 gives "&3. Caption" and a count of 12 gives "&C. Caption". The "-" text
            ' marks a separator and is left unchanged.
            If .Text <> "-" And Menu_Count > 0 Then .Text = "&" & Alpha_Menu_Count(Menu_Count) & ". " & .Text
            .Overflow = ToolStripItemOverflow.AsNeeded
            .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            .TextImageRelation = TextImageRelation.ImageAboveText
            ' Only items whose Tag is above 1000 and whose Menu_Image is not blank get a picture,
            ' looked up by name in the project resources.
            If Trim(Temp_DataView.Item(Index)("Menu_Image") & "") <> "" And Val(.Tag) > 1000 Then .Image = My.Resources.ResourceManager.GetObject(Trim(Temp_DataView.Item(Index)("Menu_Image") & ""))
            If TypeOf MenuItem Is ToolStripMenuItem Then
                ' A stored key value of zero means there is no shortcut, so both the display text
                ' and the keys are left as the caller set them.
                If Val(Temp_DataView.Item(Index)("Menu_ShortKey_Value")) <> 0 Then
                    .ShortcutKeyDisplayString = Temp_DataView.Item(Index)("Menu_ShortKey_Disp")
                    .ShortcutKeys = Val(Temp_DataView.Item(Index)("Menu_ShortKey_Value"))
                End If
            End If
            ' The arrow is hidden so drop-down buttons look like plain toolbar entries.
            If TypeOf MenuItem Is ToolStripDropDownButton Then .ShowDropDownArrow = False
            ' A row whose Rights_Allow is 0 still builds the item, but the item is hidden.
            If Val(Temp_DataView.Item(Index)("Rights_Allow")) = 0 Then .Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Walks the drop-down tree under ChildMenu, depth first, looking for the button or menu item
    ''' whose Tag equals Parent, and attaches MenuItem there. When MenuItem is a "-" separator, a
    ''' new separator is added and the search keeps going. A real item ends only the loop at the
    ''' current depth; the callers' loops carry on.
    ''' </summary>
    Public Sub Check_Menu_DropDownList(ByVal ChildMenu As Object, ByVal MenuItem As ToolStripMenuItem, ByVal Parent As String)
        If Not ChildMenu.HasDropDownItems Then Exit Sub
        For Each Cmd As Object In ChildMenu.DropDownItems
            If TypeOf (Cmd) Is ToolStripDropDownButton Or TypeOf (Cmd) Is ToolStripMenuItem Then
                If Cmd.Tag = Parent Then
                    If MenuItem.Text = "-" Then
                        Cmd.DropDownItems.Add(New ToolStripSeparator)
                    Else
                        Cmd.DropDownItems.Add(MenuItem)
                        Exit For
                    End If
                End If
                ' The search descends into every button or menu item, whether or not its Tag
                ' matched, so parents at any depth can be found.
                Check_Menu_DropDownList(Cmd, MenuItem, Parent)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Toolbar buttons always dispatch. Other items dispatch only when they have no children, so
    ''' clicking a parent that just opens a submenu does not run a command.
    ''' </summary>
    Public Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        With sender
            If TypeOf sender Is ToolStripButton Then
            Else
                If .DropDownItems.Count > 0 Then Exit Sub
            End If
        End With
        Call_Menu(sender.tag, False, 0, 0, 0)
    End Sub

    Public Sub Mnu_Exit()
        ExitScreen(False)
    End Sub

    ''' <summary>
    ''' Maps 0 through 9 to digits and 10 through 35 to letters through Chr(n + 55). For example, 10
    ''' becomes 65 ("A") and 35 becomes 90 ("Z"). Any other value, including negatives, falls back
    ''' to its decimal text.
    ''' </summary>
    Public Function Alpha_Menu_Count(ByVal MenuCount As Integer) As String
        If MenuCount < 10 Then
            Alpha_Menu_Count = CStr(MenuCount)
        ElseIf MenuCount >= 10 And MenuCount <= 35 Then
            Alpha_Menu_Count = Chr(MenuCount + 55)
        Else
            Alpha_Menu_Count = CStr(MenuCount)
        End If
    End Function

    ''' <summary>
    ''' Replaces the DefColor setting. The delete has no user filter, so every existing DefColor row
    ''' is removed. One row is then written with user code 0, an empty centre code, the theme number
    ''' and the server time.
    ''' </summary>
    Private Sub Create_DefColour(ByVal DefColorCode As Integer)

        Try

            Sql = "Delete from Mast_Config_User where Cfg_KeyValue = 'DefColor'"
            Con.Execute(Sql)

            Sql = "Insert into Mast_Config_User (Cfg_User_Code, Cfg_Ctr_Code, Cfg_KeyValue, Cfg_value, ts)"

            Sql = Sql & " values "
            Sql = Sql & "( 0"
            Sql = Sql & ", ''"
            Sql = Sql & ", 'DefColor'"
            Sql = Sql & ", " & DefColorCode
            Sql = Sql & ", getdate()"
            Sql = Sql & ")"
            Con.Execute(Sql)

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Create_DefColour", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Adds or removes one favourite for the logged-in user. Deleting the matching row first means
    ''' adding the same menu twice never leaves duplicates. Passing is_AddFav False turns the call
    ''' into a plain removal.
    ''' </summary>
    Private Sub Create_FavMenu(ByVal MenuCode As Integer, ByVal is_AddFav As Boolean)

        Try

            Sql = "Delete from Mast_Config_User where Cfg_User_Code = " & Login_Code & " and Cfg_KeyValue = 'FavMenu' and Cfg_value = " & MenuCode
            Con.Execute(Sql)
            If is_AddFav = True Then

                Sql = "Insert into Mast_Config_User (Cfg_User_Code, Cfg_Ctr_Code, Cfg_KeyValue, Cfg_value, ts)"
                Sql = Sql & " values "
                Sql = Sql & "( " & Login_Code
                Sql = Sql & ", ''"
                Sql = Sql & ", 'FavMenu'"
                Sql = Sql & ", " & MenuCode
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"
                Con.Execute(Sql)

            End If
            ' The favourites menu is rebuilt after both adding and removing, so it always reflects
            ' the table.
            Call Refill_FavMenu()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Create_FavMenu", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Gives other code access to the colour theme split button that Refill_ColourTheme fills.
    ''' </summary>
    Public Function Get_ColourTheme() As ToolStripSplitButton
        Return Mnu_Colour
    End Function

    ''' <summary>
    ''' Clears the colour drop-down and rebuilds a fixed list of themes. Each entry's Tag carries
    ''' its Color_Theme value, and its Click event is wired to Obj_Click. The numeric suffix shared
    ''' by each item's Name and resource image does not follow list order; for example, Red uses 5
    ''' and Purple uses 11.
    ''' </summary>
    Private Sub Refill_ColourTheme()
        Dim Mnu As New ToolStripMenuItem

        Try

            With Mnu_Colour
                ' Clearing first keeps repeated refills from stacking duplicate theme entries.
                .DropDownItems.Clear()

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.Blue
                    .Name = "Color_" & 0
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 0)
                    .Text = "Blue"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.Green
                    .Name = "Color_" & 1
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 1)
                    .Text = "Green"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.Yellow
                    .Name = "Color_" & 2
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 2)
                    .Text = "Yellow"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.Orange
                    .Name = "Color_" & 3
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 3)
                    .Text = "Orange"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.Red
                    ' Setting Image before Name here has no effect on the result, because the two
                    ' properties are independent.
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 5)
                    .Name = "Color_" & 5
                    .Text = "Red"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.Purple
                    .Name = "Color_" & 11
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 11)
                    .Text = "Purple"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.Gray
                    .Name = "Color_" & 4
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 4)
                    .Text = "Grey"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.BluishGreen
                    .Name = "Color_" & 7
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 7)
                    .Text = "Bluish Green"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.BaggyGreen
                    .Name = "Color_" & 6
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 6)
                    .Text = "Baggy Green"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.YellowishGreen
                    .Name = "Color_" & 8
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 8)
                    .Text = "Yellowish Green"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.YellowishOrange
                    .Name = "Color_" & 13
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 13)
                    .Text = "Yellowish Orange"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.ReddishOrange
                    .Name = "Color_" & 14
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 14)
                    .Text = "Reddish Orange"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.ReddishPurple
                    .Name = "Color_" & 15
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 15)
                    .Text = "Reddish Purple"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.BluishPurple
                    .Name = "Color_" & 16
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 16)
                    .Text = "Bluish Purple"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.GreenAndOrange
                    .Name = "Color_" & 9
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 9)
                    .Text = "Green and Orange"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)


                ' This is the last entry, so it appears at the bottom of the theme list.
                Mnu = New ToolStripMenuItem
                With Mnu
                    .Tag = Color_Theme.PurpleAndOrange
                    .Name = "Color_" & 17
                    .Image = My.Resources.ResourceManager.GetObject("color_" & 17)
                    .Text = "Purple and Orange"
                    .ToolTipText = "Set " & .Text & " as your default colour theme, Changes will be reflect from your next login"
                    AddHandler Mnu.Click, AddressOf Obj_Click
                End With
                .DropDownItems.Add(Mnu)

            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Refill_ColourTheme", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the favourites drop-down from the user's FavMenu rows joined to Mast_Menu on the
    ''' stored menu id. The results are limited to the ids returned by Get_Avail_Menulist and sorted
    ''' by caption.
    ''' </summary>
    Private Sub Refill_FavMenu()
        Try

            With Mnu_Favourite
                .DropDownItems.Clear()
                Sql = "Select Menu_Id, Menu_Name, Menu_Caption, Menu_ShortKey_Disp, Menu_ShortKey_Value, Menu_Image"
                ' Forcing Rights_Allow to 1 stops Create_MenuItem from hiding any favourite that
                ' passed the availability filter.
                Sql = Sql & ", 1 as Rights_Allow"
                Sql = Sql & " from Mast_Config_User"
                Sql = Sql & " inner join Mast_Menu on Menu_id = cfg_value"
                Sql = Sql & " where Cfg_User_Code = " & Login_Code & " and Cfg_KeyValue = 'FavMenu'"

                Sql = Sql & " and Cfg_value in (" & Get_Avail_Menulist() & ")"


                ' The previous FavMenu_List table is removed before the fill, so each refill
                ' starts from fresh rows rather than adding to old ones.
                Con.Remove_DataTable("FavMenu_List", False)
                Con.Fill_DataSet(Sql, "FavMenu_List", False)
                ' Repointing the shared view is what lets Create_MenuItem read the favourites by
                ' index in the loop below.
                Temp_DataView = New DataView(Con_DataSet.Tables("FavMenu_List"), "", "Menu_Caption", DataViewRowState.CurrentRows)
                For Idx As Integer = 0 To Temp_DataView.Count - 1
                    Dim Mnu As New ToolStripMenuItem
                    With Mnu
                        ' Shortcuts are reset before the row is applied, so a favourite with a
                        ' zero key value ends up with no shortcut at all.
                        .ShortcutKeyDisplayString = ""
                        .ShortcutKeys = Keys.None
                        Call Create_MenuItem(Mnu, Idx)
                        ' Favourites use the same click routing as the main menu, so selecting one
                        ' runs its Menu_ID through Call_Menu.
                        AddHandler Mnu.Click, AddressOf MenuItem_Click
                    End With
                    .DropDownItems.Add(Mnu)
                Next

            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Refill_FavMenu", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' For each row of the loaded "Menu" table flagged Menu_QuickAccess = 1, builds two things: a
    ''' drop-down entry under Mnu_QuickAccess and a button on the ToolHead strip. Both send clicks
    ''' to MenuItem_Click.
    ''' </summary>
    Private Sub Refill_QuickAccessMenu()
        Try
            Mnu_QuickAccess.DropDownItems.Clear()
            ' The whole ToolHead strip is emptied, so anything already on it is replaced by the
            ' quick-access buttons.
            ToolHead.Items.Clear()
            ' No sort expression is given, so items follow the table's current row order.
            ' Temp_DataView is shared with Create_MenuItem and Create_ToolItem, which read it by
            ' the same index.
            Temp_DataView = New DataView(Con_DataSet.Tables("Menu"), "Menu_QuickAccess = 1", "", DataViewRowState.CurrentRows)
            For Idx As Integer = 0 To Temp_DataView.Count - 1
                With Mnu_QuickAccess
                    Dim Mnu As New ToolStripMenuItem
                    Call Create_MenuItem(Mnu, Idx)
                    AddHandler Mnu.Click, AddressOf MenuItem_Click
                    Mnu_QuickAccess.DropDownItems.Add(Mnu)

                    Dim Tool As New ToolStripButton
                    ' The menu item and the toolbar button are built from the same row index, so
                    ' the two lists stay aligned one to one.
                    Call Create_ToolItem(Tool, Idx, False)
                    AddHandler Tool.Click, AddressOf MenuItem_Click
                    ToolHead.Items.Add(Tool)
                End With
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Refill_QuickAccessMenu", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
