' Lays out the Bp_Menu grid for the rights screen chosen by Prop_Security_type: a settings list
' for Configuration, a user list with role, company and check-box columns for UserManager, and
' otherwise one menu-rights layout that each other security type adapts by hiding, showing or
' resizing columns. The grid is first stretched over Pan_Fill's client area, and each column width
' is a fraction of that grid width. Configuration and UserManager load rows through Fill_Configure
' and Fill_User once their columns exist, and every layout ends by subscribing the same five Dgv_
' handlers. Exceptions go to ShowErrorMsg.
Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column widths are computed once, from the panel size at call time, and nothing here
    ''' recomputes them, so a later resize of Pan_Fill leaves them as set. Because the handlers at
    ''' the end are added with AddHandler, running this method a second time on the same grid
    ''' subscribes each of them again, and each event would then reach its handler twice.
    ''' </summary>
    Public Sub Design_Bp_Menu()
        Try
            ' The With block covers both the per-layout settings and the AddHandler calls at the
            ' end, so every branch works on Bp_Menu.
            With Bp_Menu
                ' The Configuration layout indexes Columns(0) through Columns(11), so FlexCfg_Cols
                ' must be at least 12; a smaller count throws on the first missing index and the
                ' Catch below reports it.
                If Prop_Security_type = Role_Security_Type.Configuration Then
                    .RowCount = 1
                    ' Setting ColumnCount creates plain text-box columns, and every column in this
                    ' layout is one of those, configured in place by index.
                    .ColumnCount = FlexCfg_Cols
                    ' Sno_Name and First_Column receive the same constants that are given as names
                    ' to columns 0 and 4 below.
                    .Sno_Name = FlexCfg_Sno
                    .First_Column = FlexCfg_Caption
                    .Track_Current_Row = True
                    .Restrict_New_Rows = True
                    ' Only vertical scrolling is enabled, and the visible widths below are
                    ' fractions that add up to the grid width.
                    .ScrollBars = ScrollBars.Vertical
                    .BorderStyle = BorderStyle.None
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                    .ColumnHeadersHeight = 36
                    ' Each call creates new Font objects for the header row and for the cells.
                    .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                    .Font = New Font("Verdana", 9, FontStyle.Regular)
                    .RowTemplate.MinimumHeight = 30
                    .Top = 0
                    .Left = 0
                    ' Top is 0 just above, so the grid takes the panel's full client height and
                    ' width. The width must be set before the column widths below, because they
                    ' are read from Bp_Menu.Width.
                    .Height = Pan_Fill.ClientSize.Height - .Top
                    .Width = Pan_Fill.ClientSize.Width

                    ' The three visible columns share the width: Sno 0.1, Name 0.7 and Value 0.2
                    ' add up to the whole grid, so at a width of 900 they get 90, 630 and 180
                    ' pixels. Each product is a Double assigned to the Integer Width, which VB
                    ' converts by rounding to a whole number.
                    With .Columns(0)
                        .Name = FlexCfg_Sno
                        .HeaderText = "Sno"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    ' Columns 1 to 3, 5 to 8, 10 and 11 are hidden: their cells can hold per-row
                    ' values without taking screen width, and only Sno, Name and Value are shown.
                    With .Columns(1)
                        .Name = FlexCfg_Screen_Code
                        .HeaderText = "Screen_Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(2)
                        .Name = FlexCfg_KeyValue
                        .HeaderText = "Key_Value"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(3)
                        .Name = FlexCfg_Group
                        .HeaderText = "Group"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(4)
                        .Name = FlexCfg_Caption
                        .HeaderText = "Name"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.7
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(5)
                        .Name = FlexCfg_Data_Type
                        .HeaderText = "Data_Type"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(6)
                        .Name = FlexCfg_LovString
                        .HeaderText = "Lov_String"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(7)
                        .Name = FlexCfg_MinValue
                        .HeaderText = "Min_Value"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(8)
                        .Name = FlexCfg_MaxValue
                        .HeaderText = "Max_Value"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    ' Value is the only column in this layout tagged TabStop; every other one is
                    ' tagged Disabled.
                    With .Columns(9)
                        .Name = FlexCfg_Value
                        .HeaderText = "Value"
                        .Tag = "TabStop"
                        .Width = Bp_Menu.Width * 0.2
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    With .Columns(10)
                        .Name = FlexCfg_Help
                        .HeaderText = "Help"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    ' Old_Value is never made visible here, and it is the one column in this
                    ' layout left without a HeaderText.
                    With .Columns(11)
                        .Name = FlexCfg_Old_Value
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    ' The selection is cleared and rows are loaded only after all twelve columns
                    ' are named and sized. The current Txt_Search text is passed to Fill_Configure
                    ' as its argument.
                    .ClearSelection()
                    Fill_Configure(Txt_Search.Text)

                ElseIf Prop_Security_type = Role_Security_Type.UserManager Then

                    ' The UserManager layout configures Columns(0) to Columns(3) by index, so
                    ' FlexMu_Cols must be at least 4. The combo and check-box columns added below
                    ' follow the FlexMu_Cols text columns in this order: Role, Company, Allow
                    ' Admin Rights, Active.
                    .RowCount = 1
                    .ColumnCount = FlexMu_Cols
                    .Sno_Name = FlexMu_Sno
                    .First_Column = FlexMu_User_Name
                    .Track_Current_Row = True
                    .Restrict_New_Rows = True
                    .ScrollBars = ScrollBars.Vertical
                    .BorderStyle = BorderStyle.None
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                    .ColumnHeadersHeight = 36
                    .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                    .Font = New Font("Verdana", 9, FontStyle.Regular)
                    .RowTemplate.MinimumHeight = 30
                    .Top = 0
                    .Left = 0
                    .Height = Pan_Fill.ClientSize.Height - .Top
                    .Width = Pan_Fill.ClientSize.Width

                    With .Columns(0)
                        .Name = FlexMu_Sno
                        .HeaderText = "Sno"
                        .Tag = "Disabled"
                        ' Of the columns set up here, the visible widths add to 1.0 of the grid
                        ' width. Without the multi-company module, Sno 0.05, User ID 0.1, User
                        ' Name 0.3, Role 0.35 and the two check boxes at 0.1 each make 1.0. With
                        ' the module, Role drops to 0.2 and the now-visible Company takes 0.15,
                        ' again 1.0.
                        .Width = Bp_Menu.Width * 0.05
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    With .Columns(1)
                        .Name = FlexMu_User_Code
                        .HeaderText = "Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    With .Columns(2)
                        .Name = FlexMu_User_ID
                        .HeaderText = "User ID"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    With .Columns(3)
                        .Name = FlexMu_User_Name
                        .HeaderText = "User Name"
                        ' User Name is the only one of the first four text columns that is not
                        ' tagged Disabled.
                        .Tag = "TABSTOPALPHA"
                        .Width = Bp_Menu.Width * 0.3
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    ' Role needs a drop-down, so it is built as a DataGridViewComboBoxColumn
                    ' rather than one of the text columns created by ColumnCount. Fill_Role is
                    ' handed the column before the column is added to the grid.
                    Dim CboRole As New DataGridViewComboBoxColumn
                    With CboRole
                        .Name = FlexMu_Role_Code
                        .HeaderText = "Role"
                        .Tag = "TABSTOP"
                        .Width = Bp_Menu.Width * 0.35
                        ' With the multi-company module, Role narrows from 0.35 to 0.2 of the
                        ' grid, freeing exactly the 0.15 that the Company column uses; at a width
                        ' of 1000 that is 350 versus 200 plus 150.
                        If Mod_License.Inst_Module_Multi_Company Then
                            .Width = Bp_Menu.Width * 0.2
                        End If
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .FlatStyle = FlatStyle.Flat
                        Fill_Role(CboRole)
                    End With
                    ' Columns.Add appends, so Role lands right after the text columns, and the
                    ' following Add calls keep the order Company, Allow Admin Rights, Active.
                    .Columns.Add(CboRole)

                    Dim CboCompany As New DataGridViewComboBoxColumn
                    With CboCompany
                        .Name = FlexMu_CompCode
                        .HeaderText = "Company"
                        .Tag = "TABSTOP"
                        .Width = Bp_Menu.Width * 0.15
                        ' Without the multi-company module, Company is still built, filled and
                        ' added but hidden, so the column order and names stay the same in both
                        ' cases.
                        If Not Mod_License.Inst_Module_Multi_Company Then
                            .Visible = False
                        End If
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .FlatStyle = FlatStyle.Flat
                        Fill_Company(CboCompany)
                    End With
                    .Columns.Add(CboCompany)

                    ' The two check-box columns each take 0.1 of the grid width and, like the
                    ' combo columns, are tagged as tab stops.
                    Dim ChkAllowadmin As New DataGridViewCheckBoxColumn
                    With ChkAllowadmin
                        .Name = FlexMu_Allow_Admin
                        .HeaderText = "Allow Admin Rights"
                        .Tag = "TabStop"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    .Columns.Add(ChkAllowadmin)

                    Dim ChkStatus As New DataGridViewCheckBoxColumn
                    With ChkStatus
                        .Name = FlexMu_Status
                        .HeaderText = "Active"
                        .Tag = "TabStop"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    .Columns.Add(ChkStatus)

                    ' Fill_User loads the rows only after all columns, including the filled combo
                    ' columns, are in place.
                    .ClearSelection()
                    Fill_User()
                Else

                    ' Every remaining security type shares this layout; the per-type block near
                    ' the end only hides, shows or resizes its columns.
                    .RowCount = 1
                    ' Columns(0) to Columns(13) below depend on this count of 14, and the two
                    ' check-box columns appended after them become indices 14 and 15.
                    .ColumnCount = 14
                    .Sno_Name = FlexMnu_Rights_Sno
                    .First_Column = FlexMnu_Rights_Menu_Name
                    .Track_Current_Row = True
                    .Restrict_New_Rows = True
                    .ScrollBars = ScrollBars.Vertical
                    .BorderStyle = BorderStyle.None
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                    .ColumnHeadersHeight = 36
                    .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                    .Font = New Font("Verdana", 9, FontStyle.Regular)
                    .RowTemplate.MinimumHeight = 30
                    .Top = 0
                    .Left = 0
                    .Height = Pan_Fill.ClientSize.Height - .Top
                    .Width = Pan_Fill.ClientSize.Width

                    With .Columns(0)
                        .Name = FlexMnu_Rights_Sno
                        .HeaderText = "Sno"
                        .Tag = "Disabled"
                        ' Before the per-type changes, the visible widths are Sno 0.1, menu Name
                        ' 0.7, the program display column 0.2, Remarks 0.5 (0.7 for privilege
                        ' security), Show 0.1 and Admin Approval 0.1. Each security type below
                        ' then hides the columns it does not use.
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    With .Columns(1)
                        .Name = FlexMnu_Rights_Menu_Code
                        .HeaderText = "Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    With .Columns(2)
                        .Name = FlexMnu_Rights_Menu_Name
                        .HeaderText = "Name"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.7
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    With .Columns(3)
                        ' This column and the menu name column both show the header Name; which of
                        ' them stays visible depends on the security type below.
                        .Name = FlexMnu_Rights_Prg_Name_Dsiplay
                        .HeaderText = "Name"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.2
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    With .Columns(4)
                        .Name = FlexMnu_Rights_Prg_Name
                        .HeaderText = "Remarks"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.5
                        ' For privilege security this is the only name-like column left visible,
                        ' so it takes the same 0.7 share that the menu name column gets in menu
                        ' security.
                        If Prop_Security_type = Role_Security_Type.Role_Based_Privilage_Security Then
                            .Width = Bp_Menu.Width * 0.7
                        End If
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    With .Columns(5)
                        .Name = FlexMnu_Rights_Role_Code
                        .HeaderText = "RoleCode"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    With .Columns(6)
                        .Name = FlexMnu_Rights_Menu_Parent_Code
                        .HeaderText = "Parent Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    With .Columns(7)
                        .Name = FlexMnu_Rights_Menu_Parent_Name
                        .HeaderText = "Parent Menu"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    With .Columns(8)
                        .Name = FlexMnu_Rights_Screen_Code
                        .HeaderText = "Screen Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    With .Columns(9)
                        .Name = FlexMnu_Rights_Prg_Code
                        .HeaderText = "Prg Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    With .Columns(10)
                        .Name = FlexMnu_Rights_Menu_Password
                        .HeaderText = "Password"
                        ' The password column starts hidden and is made visible only for
                        ' SetPassword_4_Menu below.
                        .Tag = "TabStop Alpha Password"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    With .Columns(11)
                        .Name = FlexMnu_Rights_Menu_ShortCutKeyDisply
                        .HeaderText = "ShortCut Keys : Use Ctrl/Shift/Alt combination, Ctrl key is mandatory"
                        ' Read-only, not disabled: the grid keeps the cursor out of a disabled column, and
                        ' the pressed key combination is captured on this column (Dgv_KeyDown).
                        .Tag = "ReadOnly"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    ' Columns 12 and 13 are hidden and tagged Disabled ReadOnly; their names pair
                    ' them with the Show and Admin Approval check-box columns added next.
                    With .Columns(12)
                        .Name = FlexMnu_Rights_Allow_Old
                        .Visible = False
                        .Tag = "Disabled ReadOnly"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(13)
                        .Name = FlexMnu_Rights_Admin_Approval_old
                        .Visible = False
                        .Tag = "Disabled ReadOnly"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    ' Show and Admin Approval are check-box columns, so they are created
                    ' separately and appended after the fourteen text columns.
                    Dim ChkAllow As New DataGridViewCheckBoxColumn
                    With ChkAllow
                        .Name = FlexMnu_Rights_Allow
                        .HeaderText = "Show"
                        .Tag = "TabStop"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    .Columns.Add(ChkAllow)

                    Dim ChkAdminApproval As New DataGridViewCheckBoxColumn
                    With ChkAdminApproval
                        .Name = FlexMnu_Rights_Admin_Approval
                        .HeaderText = "Admin Approval"
                        .Tag = "TabStop"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    .Columns.Add(ChkAdminApproval)
                    .ClearSelection()


                    ' Each branch hides columns so that the visible widths again fill the grid.
                    ' Menu security leaves Sno 0.1, menu Name 0.7, Show 0.1 and Admin Approval
                    ' 0.1. Function-key security leaves Sno 0.1, display 0.2, Remarks 0.5 and the
                    ' two check boxes, also 1.0. Privilege security leaves Sno 0.1, Remarks 0.7
                    ' and the two check boxes.
                    If Prop_Security_type = Role_Security_Type.Role_Based_Menu_Security Then
                        .Columns.Item(FlexMnu_Rights_Prg_Name).visible = False
                        .Columns.Item(FlexMnu_Rights_Prg_Name_Dsiplay).visible = False
                    ElseIf Prop_Security_type = Role_Security_Type.Role_Based_FunctionKey_Security Then
                        .Columns.Item(FlexMnu_Rights_Menu_Name).visible = False
                    ElseIf Prop_Security_type = Role_Security_Type.Role_Based_Privilage_Security Then
                        .Columns.Item(FlexMnu_Rights_Menu_Name).visible = False
                        .Columns.Item(FlexMnu_Rights_Prg_Name_Dsiplay).visible = False
                    ElseIf Prop_Security_type = Role_Security_Type.SetPassword_4_Menu Then
                        .Columns.Item(FlexMnu_Rights_Admin_Approval).visible = False
                        .Columns.Item(FlexMnu_Rights_Allow).visible = False
                        .Columns.Item(FlexMnu_Rights_Prg_Name).visible = False
                        .Columns.Item(FlexMnu_Rights_Prg_Name_Dsiplay).visible = False
                        .Columns.Item(FlexMnu_Rights_Menu_Password).visible = True
                        .Columns.Item(FlexMnu_Rights_Menu_Password).Width = Bp_Menu.Width * 0.1 - 20
                        .Columns.Item(FlexMnu_Rights_Menu_Name).Width = Bp_Menu.Width * 0.8
                        LblRole.Visible = False
                        CmbRole.Visible = False
                    ElseIf Prop_Security_type = Role_Security_Type.SetShortcutKeys_4_Menu Then
                        .Columns.Item(FlexMnu_Rights_Admin_Approval).visible = False
                        .Columns.Item(FlexMnu_Rights_Allow).visible = False
                        .Columns.Item(FlexMnu_Rights_Prg_Name).visible = False
                        .Columns.Item(FlexMnu_Rights_Prg_Name_Dsiplay).visible = False
                        .Columns.Item(FlexMnu_Rights_Menu_Parent_Name).visible = True
                        .Columns.Item(FlexMnu_Rights_Menu_ShortCutKeyDisply).visible = True
                        .Columns.Item(FlexMnu_Rights_Menu_ShortCutKeyDisply).Width = Bp_Menu.Width * 0.45 - 20
                        .Columns.Item(FlexMnu_Rights_Menu_Name).Width = Bp_Menu.Width * 0.3
                        .Columns.Item(FlexMnu_Rights_Menu_Parent_Name).Width = Bp_Menu.Width * 0.15
                        LblRole.Visible = False
                        CmbRole.Visible = False
                    End If

                End If
                ' These subscriptions run for all three layouts. They come after Fill_Configure
                ' and Fill_User, so cell changes made while those calls load rows are not routed
                ' to these handlers. An exception earlier in the method skips them entirely,
                ' leaving the grid without them.
                AddHandler .KeyDown, AddressOf Dgv_KeyDown
                AddHandler .CurrentCellDirtyStateChanged, AddressOf Dgv_CurrentCellDirtyStateChanged
                AddHandler .CellValueChanged, AddressOf Dgv_CellValueChanged
                AddHandler .CellValidating, AddressOf Dgv_CellValidating
                AddHandler .RowEnter, AddressOf Dgv_Rowenter
            End With
        Catch ex As Exception
            ' Any failure while laying out, including an index past the column count, is shown as
            ' a critical message tagged with the form name and this method's name. The grid keeps
            ' whatever settings were applied before the error.
            ShowErrorMsg(Me.Name, "Design_Bp_Menu", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
