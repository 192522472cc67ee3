' Builds the form's menu strip, tool strip and download strip at run time from the mast_menu
' table. CreateMenu loads the menu rows allowed for the login role, edition and outlet settings
' into the shared "Menu" table, and loads a list of leaf menus for searching. It then walks
' Temp_DataView twice: first to put the level-0 rows on MnuHead, then to hang each deeper row
' under the existing item whose Tag matches its parent key. After that it sets up the fixed strip
' buttons, fills the quick access and favourite lists, and places each strip in its panel with its
' own renderer. Create_ToolItem dresses one item from a Temp_DataView row, so Temp_DataView must
' already point at the wanted rows.
Partial Public Class FrmMain
    Inherits Form

    ''' <summary>
    ''' Running count of non-separator items under the current parent while CreateMenu adds sub
    ''' menus. It resets when the parent changes and goes back to 0 after the loop. Because it is a
    ''' form field, it holds the current value whenever Create_MenuItem runs.
    ''' </summary>
    Dim Menu_Count As Integer
    ''' <summary>
    ''' When True, CreateMenu keeps only menus whose name contains "Report", plus the direct parents
    ''' of such menus.
    ''' </summary>
    Dim Is_Outlet_Login As Boolean

    ''' <summary>
    ''' CreateMenu moves MnuHead into PanelMenu and ToolHead into PanelTool.
    ''' </summary>
    Friend WithEvents PanelMenu As System.Windows.Forms.Panel
    Friend WithEvents PanelTool As System.Windows.Forms.Panel

#Region "Menu Stripe Declaration....."
    ''' <summary>
    ''' DownHead carries the download progress bar, the size and speed labels and the cancel button,
    ''' and MnuHead holds the menus built from mast_menu.
    ''' </summary>
    Dim DownHead As System.Windows.Forms.ToolStrip
    Dim ToolHead As System.Windows.Forms.ToolStrip
    Dim MnuHead As System.Windows.Forms.MenuStrip
    Dim Mnu_QuickAccess As System.Windows.Forms.ToolStripDropDownButton
    Dim Mnu_Seperator As System.Windows.Forms.ToolStripSeparator
    Dim Mnu_Seperator_1 As System.Windows.Forms.ToolStripSeparator
    Dim Mnu_Seperator_2 As System.Windows.Forms.ToolStripSeparator
    Dim Mnu_ExitApp As System.Windows.Forms.ToolStripButton
#End Region

    ''' <summary>
    ''' Any exception stops the build at that step and is reported through ShowErrorMsg, so items
    ''' set up after the failing step are left unconfigured.
    ''' </summary>
    Private Sub CreateMenu()
        Try

            'We add all menu with auto numbered under a variable and finally it assigns under menu with based on prefix code before this name
            'Change variable name (like Master,Operation) and prefix code (like Mast, Oper) according to menu list

            'int to hold the current loop iteration
            Dim i As Integer
            Dim menuItemTemp As ToolStripMenuItem
            Dim Last_MenuItem_Name As String
            Last_MenuItem_Name = String.Empty
            Dim CRenderer As Cls_MenuRender

            ' Parent_Menu is the parent row's Menu_Id, not its name, or '' for a row with no
            ' parent. Sub menus are matched to their parent items by this value.
            Sql = "Select Menu_Id, Menu_Name, Menu_Caption, Menu_Parent_Level, Menu_ShortKey_Disp, Menu_ShortKey_Value, Menu_Image, Menu_QuickAccess, Menu_Parent_Id, isnull(Parent_Menu, '') Parent_Menu"
            Sql &= ", isnull(R.Rights_Allow, 1) as Rights_Allow"
            Sql &= ", isnull(R.Rights_Admin_Approval, 1) as Rights_Admin_Approval"
            Sql &= " from mast_menu"
            Sql &= " left outer join ("
            Sql &= " Select Distinct Menu_Id Lvl0_Menu_ID, Menu_Parent_Id Lvl0_Menu_Parent_Id, Menu_Name Lvl0_Menu_Name from Mast_Menu where menu_parent_level = 0"
            Sql &= " ) Lvl0 on Lvl0_Menu_Id = Menu_Parent_Id"
            Sql &= " left outer join ("
            Sql &= " Select Distinct Menu_Id Lvl1_Menu_ID, Menu_Parent_Id Lvl1_Menu_Parent_Id, Menu_Name Lvl1_Menu_Name from Mast_Menu where menu_parent_level = 1"
            Sql &= " ) Lvl1 on Lvl1_Menu_ID = Menu_Parent_Id"
            Sql &= " left outer join ("
            Sql &= " Select Distinct Menu_Id Lvl2_Menu_ID, Menu_Parent_Id Lvl2_Menu_Parent_Id, Menu_Name Lvl2_Menu_Name from Mast_Menu where menu_parent_level = 2"
            Sql &= " ) Lvl2 on Lvl2_Menu_Id = Menu_Parent_Id"
            ' Each rights join uses the login role as a number: Val turns a role of "3" into 3 and
            ' a non-numeric role into 0. R is the item's own rights row, and R0 to R2 hold its
            ' direct parent's row, joined through whichever of Lvl0 to Lvl2 matches the parent's
            ' level.
            Sql &= " left outer join Mast_Role_rights R on Rights_Menu_Id = Menu_Id and Rights_Role_Code = " & Val(Login_Role)
            Sql &= " left outer join Mast_Role_rights R0 on R0.Rights_Menu_Id = Lvl0_Menu_Id and R0.Rights_Role_Code = " & Val(Login_Role)
            Sql &= " left outer join Mast_Role_rights R1 on R1.Rights_Menu_Id = Lvl1_Menu_Id and R1.Rights_Role_Code = " & Val(Login_Role)
            Sql &= " left outer join Mast_Role_rights R2 on R2.Rights_Menu_Id = Lvl2_Menu_Id and R2.Rights_Role_Code = " & Val(Login_Role)
            Sql &= " left outer join ("
            Sql &= " Select Menu_Id Parent_ID, Menu_Id Parent_Menu from Mast_Menu"
            Sql &= " ) Parent on Parent_ID = Menu_Parent_Id"
            ' A missing rights row counts as allowed, and an item is dropped when its own right or
            ' its direct parent's right is 0. A deeper item whose grandparent was dropped still
            ' loads, but no parent item for it exists in the tree, so it is never attached.
            Sql &= " where isnull(R.Rights_Allow, 1) = 1 and isnull(R0.Rights_Allow, 1) = 1 and isnull(R1.Rights_Allow, 1) = 1 and isnull(R2.Rights_Allow, 1) = 1"
            Sql &= " and Menu_Id <> 12"

            ' Menu 8019 is kept only for outlet type "DC", and menu 4014 is dropped when batches
            ' are hidden on zero stock.
            If Inst_Module_Outlet_Type <> "DC" Then
                Sql &= " and Menu_Id <> 8019"
            End If

            If Cfg_Hide_Batch_Basedon = Enum_Hide_Batch.Zero_Stock Then
                Sql &= " and Menu_Id <> 4014"
            End If

            ' The edition filter text is appended straight after the other conditions, so it must
            ' be empty or begin with its own connector.
            Sql &= Get_Menu_List(Installed_Edition)

            If Is_Outlet_Login = True Then
                Sql &= " and ("
                Sql &= " Menu_Name like '%Report%' or Menu_Id in (Select distinct Menu_Parent_Id from Mast_Menu where Menu_Name like '%Report%')"
                Sql &= " )"
            End If

            ' Ordering by level first puts every parent row before its children, which the attach
            ' loop below relies on. Ordering by parent next keeps siblings together, so the
            ' Menu_Count reset fires once per parent.
            Sql &= " Order by Menu_Parent_Level, Menu_Parent_Id, Menu_Order"
            Con.Remove_DataTable("Menu", False)
            Con.Fill_DataSet(Sql, "Menu", False)
            ' The search list holds leaf menus only (no child rows in mast_menu), with '&'
            ' stripped and a parent path added. For example, "&Invoice" under "Sales" under
            ' "Transactions" gives caption "Invoice" and path "Transactions -> Sales". Top-level
            ' rows drop out because they have no parent caption.
            Sql = "select menu_id, replace(menu_caption,'&','') menu_caption"
            Sql &= ", case when parent1_menu_caption <> '' then parent1_menu_caption + ' -> ' + parent_menu_caption else parent_menu_caption end parent_menu_caption"
            Sql &= " from mast_menu "
            Sql &= " left outer join ("
            Sql &= " Select menu_id parent_menu_id, menu_parent_id parent_menu_parent_id, replace(menu_caption,'&','') parent_menu_caption from mast_menu"
            Sql &= " ) p on parent_menu_id = menu_parent_id"
            Sql &= " left outer join ("
            Sql &= " Select menu_id parent1_menu_id, replace(menu_caption,'&','') parent1_menu_caption from mast_menu"
            Sql &= " ) p1 on parent1_menu_id = parent_menu_parent_id"
            Sql &= " left outer join ( "
            Sql &= " Select menu_parent_id child_parent_id, Count(*) child_count from mast_menu group by menu_parent_id"
            Sql &= " ) pg on child_parent_id = menu_id"
            Sql &= " where isnull(parent_menu_caption,'') <> '' and menu_caption <> '-' and isnull(child_count, 0) = 0"
            ' Rows are further limited to the ids Get_Avail_Menulist returns, which are placed
            ' inside in (...).
            Sql &= " and menu_id in (" & Get_Avail_Menulist() & ")"
            Con.Remove_DataTable("Menu_Search", False)

            Con.Fill_DataSet(Sql, "Menu_Search", False)
            ' MnuSearch_Dv covers every search row with no filter and no sort.
            MnuSearch_Dv = New DataView(Con_DataSet.Tables("Menu_Search"), "", "", DataViewRowState.CurrentRows)


            'set the temporary dataview with it's filter to inly select all the parent menu
            Temp_DataView = New DataView(Con_DataSet.Tables("Menu"), "Menu_Parent_Level = 0", "", DataViewRowState.CurrentRows)
            'Save the total number of parent menu to a integer for easy times
            Menu_Count = 0
            'loop through the dataview to add all the parent menu
            For i = 0 To Temp_DataView.Count - 1
                'with a temporary menuitem object, we add the parent menus under "Menu Holder"
                Dim MenuItem As New ToolStripMenuItem
                ' Create_MenuItem receives a row index into Temp_DataView, so the view must stay
                ' on the level-0 filter until this loop ends.
                Create_MenuItem(MenuItem, i)
                'Event Add_MenuItem
                AddHandler MenuItem.Click, AddressOf MenuItem_Click
                MnuHead.Items.Add(MenuItem)
            Next

            'set the temporary dataview with it's filter to exclude the parent menu
            Temp_DataView = New DataView(Con_DataSet.Tables("Menu"), "Menu_Parent_Level > 0", "", DataViewRowState.CurrentRows)

            'loop through the dataview to add all the sub menus
            For i = 0 To Temp_DataView.Count - 1
                'with a temporary menuitem object, we add the sub menus
                'instead of adding it direct to the main menu, we add the sub menu under the parent menu running and turned on
                'First, we check which menu has no sub menus and enable clicking on it.
                'If it has sub menus, then we disable clicking on it
                Dim subMenuItem As New ToolStripMenuItem
                'Check if the last parent is same as the current parent
                If Val(Last_MenuItem_Name) = Temp_DataView.Item(i)("Parent_Menu") & "" Then
                Else
                    'When the parent menu has changed then reset the Menu_Count to "0"
                    Menu_Count = 0
                End If
                ' Separators are not counted. For example, sibling rows A, "-", B give counts 1,
                ' 1, 2 as each is created.
                If Temp_DataView.Item(i)("Menu_Caption") <> "-" Then
                    Menu_Count += 1
                End If
                ' Create_MenuItem runs with Menu_Count already updated for this row, and the
                ' separator check below reads the text it gives the item.
                Create_MenuItem(subMenuItem, i)
                'Event Add_MenuItem
                AddHandler subMenuItem.Click, AddressOf MenuItem_Click

                'save the last parent id of this time into the variable
                Last_MenuItem_Name = Temp_DataView.Item(i)("Parent_Menu") & ""
                'set the parent this sub item belongs to
                'check all menu item in the main menu
                For Each menuItemTemp In MnuHead.Items
                    'we check if the tag of each menu item in the main menu matches the needed parent tag on every
                    'iteration of the loop
                    'Like if the needed parent, "Master" then we find a menu in the main menu thats tag matches
                    'the needed parent

                    If menuItemTemp.Tag = Last_MenuItem_Name Then
                        'We make sure there is no separator inside a menu
                        If subMenuItem.Text = "-" Then
                            'parent menu found and the menu we are trying to add is a separator
                            'so add separator only
                            menuItemTemp.DropDownItems.Add(New ToolStripSeparator)
                        Else
                            'parent menu found and the menu we are trying to add is not a separator
                            'so add the menu item with the proper parent
                            menuItemTemp.DropDownItems.Add(subMenuItem)
                        End If
                        ' Stop at the first match. The loop variable is typed ToolStripMenuItem,
                        ' so MnuHead must hold only menu items here. If neither a top item nor a
                        ' deeper item reached through Check_Menu_DropDownList matches the parent
                        ' key, the new item is added nowhere.
                        Exit For
                    Else
                        'if the parent of this menu item is not same then check
                        'this menu item to all lower level of menu as well
                        Check_Menu_DropDownList(menuItemTemp, subMenuItem, Last_MenuItem_Name)
                    End If
                Next
            Next

            ' Cleared so this count does not carry into later calls that read it.
            Menu_Count = 0

            ' Refill_ColourTheme runs after the button's look is set, and clicks on the button
            ' part go to Obj_Click.
            With Mnu_Colour
                .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                .TextImageRelation = TextImageRelation.ImageBeforeText
                .TextAlign = ContentAlignment.MiddleRight
                .Image = My.Resources.ResourceManager.GetObject("colortheme")
                .Text = ""
                .Padding = New Padding(10, 0, 10, 0)
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .Name = "Mnu_Colour"
                .Tag = "Mnu_Colour"
                .ToolTipText = "Colour Themes" & vbLf & _
                                vbTab & "1. Click here to select and view colours themes from the list" & vbLf & _
                                vbTab & "2. Click side arrow and select colour to set as your default colour theme"
                Refill_ColourTheme()
                AddHandler .ButtonClick, AddressOf Obj_Click
            End With

            ' Unlike the other buttons, no handler is attached here.
            With Mnu_QuickAccess
                .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                .TextImageRelation = TextImageRelation.ImageBeforeText
                .TextAlign = ContentAlignment.MiddleRight
                .Image = My.Resources.ResourceManager.GetObject("quickaccess")
                .Text = ""
                .Padding = New Padding(10, 0, 10, 0)
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .Name = "Mnu_QuickAccess"
                .Tag = "Mnu_QuickAccess"
                .ToolTipText = "Quick access menus"
            End With

            ' Besides the button click, hover and leave events also go to Obj_MouseHover and
            ' Obj_MouseLeave.
            With Mnu_Favourite
                .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                .TextImageRelation = TextImageRelation.ImageBeforeText
                .TextAlign = ContentAlignment.MiddleRight
                .Image = My.Resources.ResourceManager.GetObject("favourite")
                .Text = ""
                .Padding = New Padding(10, 0, 10, 0)
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .Name = "Mnu_Favourite"
                .Tag = "Mnu_Favourite"
                .ToolTipText = "Favourite Menus" & vbLf & _
                                     vbTab & "1. Open any screen and click here to Add/Remove from Favourite Menus" & vbLf & _
                                     vbTab & "2. Click side arrow and select your favourite menus"
                AddHandler .MouseHover, AddressOf Obj_MouseHover
                AddHandler .MouseLeave, AddressOf Obj_MouseLeave
                AddHandler .ButtonClick, AddressOf Obj_Click
            End With
            ' The three separators only get a name, a padding and a fixed overflow here.
            With Mnu_Seperator
                .Name = "Mnu_Seperator"
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .Padding = New Padding(10, 0, 10, 0)
            End With

            With Mnu_Seperator_1
                .Name = "Mnu_Seperator_1"
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .Padding = New Padding(10, 0, 10, 0)
            End With

            With Mnu_Seperator_2
                .Name = "Mnu_Seperator_2"
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .Padding = New Padding(10, 0, 10, 0)
            End With

            With Mnu_Search
                .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                .TextImageRelation = TextImageRelation.ImageBeforeText
                .TextAlign = ContentAlignment.MiddleRight
                .Image = My.Resources.ResourceManager.GetObject("search24")
                .ForeColor = Color.FromArgb(0, 0, 0)
                .Text = ""
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Padding = New Padding(10, 0, 10, 0)
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .Name = "Mnu_Search"
                .Tag = "Mnu_Search"
                .ToolTipText = "Search Menus"
                AddHandler .Click, AddressOf Obj_Click
            End With

            ' Exit shares MenuItem_Click with the database menu items and carries a numeric Tag,
            ' 9, as Create_ToolItem gives its items.
            With Mnu_ExitApp
                .DisplayStyle = ToolStripItemDisplayStyle.Image
                .TextImageRelation = TextImageRelation.ImageBeforeText
                .TextAlign = ContentAlignment.MiddleRight
                .Image = My.Resources.ResourceManager.GetObject("exitapp")
                .ForeColor = Color.FromArgb(0, 0, 0)
                .Text = "Exit"
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Padding = New Padding(10, 0, 10, 0)
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .Name = "Mnu_ExitApp"
                .Tag = 9
                .ToolTipText = "Exit Application"
                AddHandler .Click, AddressOf MenuItem_Click
            End With

            ' The button shows the new version and its Tag holds the updates path. The two
            ' drop-down entries keep a path in both Name and Tag, and all three clicks go to
            ' Obj_Click.
            With Mnu_Updates
                .Alignment = ToolStripItemAlignment.Right
                .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                .TextImageRelation = TextImageRelation.ImageBeforeText
                .TextAlign = ContentAlignment.MiddleRight
                .Image = My.Resources.ResourceManager.GetObject("newupdates")
                .ForeColor = Color.FromArgb(0, 0, 0)
                .Text = New_Version
                .Font = New Font("Verdana", 12, FontStyle.Bold)
                .Padding = New Padding(5, 0, 5, 0)
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .Name = "Mnu_Updates"
                .Tag = New_Updates_Path
                .ToolTipText = "Click here to upgrade to " & New_Version & vbLf & _
                                      vbTab & "1. Make sure all clients are closed before start upgrade" & vbLf & _
                                      vbTab & "2. Click side arrow and Upgrade manually or View Release notes about " & New_Version

                Dim Mnu_Releases As New ToolStripMenuItem
                Mnu_Releases.Name = New_Updates_Path
                Mnu_Releases.Tag = New_Updates_Path
                Mnu_Releases.Text = "Download Udates " & New_Version
                Mnu_Releases.Font = New Font("Verdana", 8, FontStyle.Regular)
                Mnu_Releases.ToolTipText = "Click here to open " & New_Version & " updates and upgrade manually"
                AddHandler Mnu_Releases.Click, AddressOf Obj_Click
                .DropDownItems.Add(Mnu_Releases)

                Mnu_Releases = New ToolStripMenuItem
                Mnu_Releases.Name = New_RelNotes_Path
                Mnu_Releases.Tag = New_RelNotes_Path
                Mnu_Releases.Font = New Font("Verdana", 8, FontStyle.Regular)
                Mnu_Releases.ToolTipText = "Click here to view release notes of " & New_Version
                Mnu_Releases.Text = "Release Notes " & New_Version
                AddHandler Mnu_Releases.Click, AddressOf Obj_Click
                .DropDownItems.Add(Mnu_Releases)

                AddHandler .ButtonClick, AddressOf Obj_Click
            End With

            ' Or evaluates both sides, so Version_Convert also runs when New_Version is empty. The
            ' button stays visible only for a version that Version_Convert ranks above Db_Version.
            If (New_Version = "") Or (Version_Convert(New_Version) <= Version_Convert(Db_Version)) Then
                Mnu_Updates.Visible = False
            End If

            ' These run after the fixed buttons are configured and before the strips are placed in
            ' their panels.
            Refill_QuickAccessMenu()
            Refill_FavMenu()
            Show_QuickAccessMenu()

            ' MnuHead is added to the form and then moved into PanelMenu by setting Parent, while
            ' it stays the form's MainMenuStrip.
            Me.Controls.Add(MnuHead)
            Me.MainMenuStrip = MnuHead

            ' Each strip gets its own Cls_MenuRender, so their colour settings stay separate.
            CRenderer = New Cls_MenuRender
            CRenderer.BackColor = UserColourBackColor
            With MnuHead
                .Parent = Me.PanelMenu
                .AutoSize = False
                .Height = 25
                .GripStyle = ToolStripGripStyle.Hidden
                .ShowItemToolTips = True
                .Renderer = CRenderer
                .Visible = True
            End With

            ' The tool strip and download strip share the same renderer settings but scale images
            ' to 20 and 16 pixels respectively.
            CRenderer = New Cls_MenuRender
            CRenderer.PercOfDarkColor = 0.75
            CRenderer.PercOfLightColor = 0
            CRenderer.BackColor = UserColourGridBackSelectColor
            With ToolHead
                .Parent = Me.PanelTool
                .GripStyle = ToolStripGripStyle.Hidden
                .CanOverflow = True
                .ShowItemToolTips = True
                .Renderer = CRenderer
                .ImageScalingSize = New Size(20, 20)
                .ForeColor = UserColourTextBackColor
                .Refresh()
                .Visible = True
            End With

            CRenderer = New Cls_MenuRender
            CRenderer.PercOfDarkColor = 0.75
            CRenderer.PercOfLightColor = 0
            CRenderer.BackColor = UserColourGridBackSelectColor
            With DownHead
                .Parent = PanelDown
                .GripStyle = ToolStripGripStyle.Visible
                .CanOverflow = True
                .ShowItemToolTips = True
                .Renderer = CRenderer
                .ImageScalingSize = New Size(16, 16)
                .ForeColor = UserColourTextBackColor
                .Visible = True
            End With
            ' The progress bar takes the width left after 450 pixels for the fixed items (200 +
            ' 100 + 130 = 430, plus padding). A 1200-pixel DownHead gives it 750. The width is
            ' computed only once, here.
            With Mnu_DownPBar
                .Name = "Mnu_DownPBar"
                .AutoSize = False
                .Height = DownHead.Height
                .Width = DownHead.ClientSize.Width - 450
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .DisplayStyle = ToolStripItemDisplayStyle.Image
                .Padding = New Padding(2, 2, 2, 2)
            End With
            DownHead.Items.Add(Mnu_DownPBar)
            With Mnu_DownLblSize
                .Name = "Mnu_DownLblSize"
                .AutoSize = False
                .Height = DownHead.Height
                .Width = 200
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                .TextAlign = ContentAlignment.MiddleLeft
                .Padding = New Padding(2, 2, 2, 2)
                .ToolTipText = "Size downloaded ..."
            End With

            DownHead.Items.Add(Mnu_DownLblSize)
            With Mnu_DownLblSpeed
                .Name = "Mnu_DownLblSpeed"
                .AutoSize = False
                .Height = DownHead.Height
                .Width = 100
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                .TextAlign = ContentAlignment.MiddleLeft
                .Padding = New Padding(2, 2, 2, 2)
                .ToolTipText = "Speed of downloading ..."
            End With
            DownHead.Items.Add(Mnu_DownLblSpeed)

            With Mnu_DownBtn
                .Name = "Mnu_DownBtn"
                .AutoSize = False
                .Height = DownHead.Height
                .Width = 130
                .Overflow = Windows.Forms.ToolStripItemOverflow.Never
                .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                .Padding = New Padding(2, 2, 2, 2)
                .Text = "Cancel Download"
                .ToolTipText = "Click here to cancel the download ..."
                AddHandler .Click, AddressOf Obj_Click
            End With
            DownHead.Items.Add(Mnu_DownBtn)

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CreateMenu", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' MenuItem is typed Object, so its members are bound late and any strip item type having them
    ''' works. Show_FavMenu lets the item move into overflow (AsNeeded) instead of never
    ''' overflowing.
    ''' </summary>
    Public Sub Create_ToolItem(ByVal MenuItem As Object, ByVal Index As Integer, ByVal Show_FavMenu As Boolean)
        With MenuItem
            ' Tag is the numeric Menu_ID, and a null id gives 0.
            .Tag = Val(Temp_DataView.Item(Index)("Menu_ID") & "")
            .Name = Temp_DataView.Item(Index)("Menu_Name")
            .Text = Temp_DataView.Item(Index)("Menu_Caption")
            ' The tooltip copies the caption before an image may clear the text.
            .tooltiptext = .text
            .ForeColor = Color.FromArgb(0, 0, 0)
            .Overflow = Windows.Forms.ToolStripItemOverflow.Never
            .TextImageRelation = TextImageRelation.ImageBeforeText
            .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            .Padding = New Padding(5, 0, 5, 0)
            If Show_FavMenu = True Then
                .Overflow = Windows.Forms.ToolStripItemOverflow.AsNeeded
            End If
            ' Text is cleared only when the resource is found, so an item whose image is missing
            ' still shows its caption.
            If Trim(Temp_DataView.Item(Index)("Menu_Image") & "") <> "" Then
                .Image = My.Resources.ResourceManager.GetObject(Trim(Temp_DataView.Item(Index)("Menu_Image") & ""))
                If .image IsNot Nothing Then
                    .text = ""
                End If
            End If
            ' Rows from the "Menu" table never reach this point with 0, because the query already
            ' filtered them out. Rows from other views assigned to Temp_DataView may.
            If Val(Temp_DataView.Item(Index)("Rights_Allow")) = 0 Then
                .Visible = False
            End If
        End With
    End Sub

End Class
