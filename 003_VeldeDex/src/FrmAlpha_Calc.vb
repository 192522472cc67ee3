' Runs one of two screens, chosen by Multi_Setting_type before the form loads. The first is an
' alpha or denomination calculator on the designer grid Dgv_Total. The second is an export/import
' screen built entirely in code. In calculator mode, each finished edit runs Validate_Column and
' then CalcDenomTotal, which turns every Denom entry into a number (through the configured
' letter-to-digit word unless Is_Denomination is set), multiplies it by Count and sums the amounts
' into Lbl_total_Txt. In denomination mode, Update packs the non-zero rows into
' Denomination_Result and closes the form. In export/import mode, the radio buttons decide which
' controls show: export writes the ticked tables to XML, import replaces table contents from XML
' inside a transaction, and Config Files zips matching .ini/.txt files with an external 7z tool
' and emails the archive.
Imports System.IO
Imports ZendeNo
Public Class FrmAlpha_Calc
    Enum Enum_Transaction
        Enum_Transaction_aplha = 0
        Enum_Transaction_Export = 1
    End Enum

    ''' <summary>
    ''' Selects which layout Designform builds; the field behind Multi_Setting_type defaults to the
    ''' alpha calculator.
    ''' </summary>
    Enum Setting_Transaction
        Setting_Alpha_Calculator = 1
        Setting_Export_Import = 2
    End Enum


    ''' <summary>
    ''' Letter-to-digit key read from configuration in Designform. In Convert_Aplha_Numeric, a
    ''' letter's 1-based position in this word (1 to 9, with 10 meaning 0) is the digit it stands
    ''' for.
    ''' </summary>
    Private Cfg_Ten_Digit_Word As String = ""
    ''' <summary>
    ''' When True, the grid is prefilled from mast_denomination, the Denom column is treated as
    ''' money, duplicate denominations are rejected and the Update button is created.
    ''' </summary>
    Private Prop_Is_Denomination As Boolean = False

    ''' <summary>
    ''' Filled only by UpdateData and left empty if the form is closed any other way, so callers
    ''' read Denomination_Result after the form has closed.
    ''' </summary>
    Private Prop_Denomination_result As String = String.Empty


    ''' <summary>
    ''' Created and shown only in denomination mode; Validate_Column moves focus here when the last
    ''' row is left blank.
    ''' </summary>
    Private BtnUpdate As New Button

#Region "Export_Import Varibales"

    Private GrpMenus As New GroupBox
    Private Chk_config As New CheckBox
    Private Chk_Roles As New CheckBox
    Private Chk_Role_Right As New CheckBox

    Private ButExport As New Button
    Private ButImport As New Button
    Private GrpType As New GroupBox
    Private RadioExport As New RadioButton
    Private RadioImport As New RadioButton
    Private Radioconfig As New RadioButton
    Private lblExportpath As New Label
    Private TxtExport As New Bp_TextBox
    Private ButClear As New Button
    Private ButExit As New Button

    Private ButBrow As New Button

    Private FileDg As New FolderBrowserDialog
    Private OpenFg As New OpenFileDialog
    ''' <summary>
    ''' Lists fixed file groups for the Config Files option; each row's Tag is the file-name prefix
    ''' that Copy_Zip_Files searches for in the application folder.
    ''' </summary>
    Private Dgv_File As New Bp_Dgv

    ''' <summary>
    ''' Inserted as the third column; its ticked cells are counted by the Send branch of Radio_click
    ''' and select rows in Copy_Zip_Files.
    ''' </summary>
    Private Chk_select As New DataGridViewCheckBoxColumn
    Private LblEmail As New Label
    Private TxtEmail As New Bp_TextBox
    Private ButSend As New Button

    ''' <summary>
    ''' Holds the table read from one import XML file; it is cleared before each file, so
    ''' Insert_Records_From_Xml only sees the file currently being imported.
    ''' </summary>
    Private ds As New DataSet
    Private Prop_Setting_Type As Setting_Transaction = Setting_Transaction.Setting_Alpha_Calculator

#End Region

    ''' <summary>
    ''' Read once by Designform during Load, so it must be set before the form is shown.
    ''' </summary>
    Public Property Is_Denomination() As Boolean
        Get
            Return Prop_Is_Denomination
        End Get
        Set(ByVal value As Boolean)
            Prop_Is_Denomination = value
        End Set
    End Property

    ''' <summary>
    ''' Also read only during Designform; changing it after Load does not rebuild the screen.
    ''' </summary>
    Public Property Multi_Setting_type() As Setting_Transaction
        Get
            Return Prop_Setting_Type
        End Get
        Set(ByVal value As Setting_Transaction)
            Prop_Setting_Type = value
        End Set
    End Property


    ''' <summary>
    ''' Packed rows and columns built by UpdateData; the format is described there.
    ''' </summary>
    Public ReadOnly Property Denomination_Result As String
        Get
            Return Prop_Denomination_result
        End Get
    End Property

    Private Sub FrmAlpha_Calc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape goes through ExitScreen(True), so the user must confirm before the form closes.
        If e.KeyCode = Keys.Escape Then
            ExitScreen(True)
        End If
    End Sub


    ''' <summary>
    ''' SetThemes runs again after Designform has added the runtime controls, in addition to the
    ''' call at the start of Designform.
    ''' </summary>
    Private Sub FrmAlpha_Calc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.Relax1
        Call Designform()
        Call SetThemes(Me, True, False)
    End Sub

    Public Sub Designform()
        Call SetThemes(Me, True, False)
        If Multi_Setting_type = Setting_Transaction.Setting_Alpha_Calculator Then


            ' The key is read every time the layout is built and is used later by every
            ' Convert_Aplha_Numeric call.
            Cfg_Ten_Digit_Word = Get_Config_Value(GlobalConfig_Mast_config.Ten_Digit_Word, 1)


            Lblformhead.Visible = False
            With Dgv_Total
                .ScrollBars = ScrollBars.Vertical
                .StandardTab = True
                .RowHeadersVisible = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersHeight = 36
                .RowTemplate.Height = 26
                .Font = New Font("Verdana", 9)
                ' In denomination mode the grid no longer adds rows by itself; new rows then come
                ' only from Create_New_Row.
                If Prop_Is_Denomination = True Then
                    .AllowUserToAddRows = False
                    .Restrict_New_Rows = True
                    Me.Text = "Denomination"
                End If
                .ColumnCount = 4

                With .Columns(0)
                    .Tag = "DISABLED"
                    .Name = "Sno"
                    .HeaderText = "Sno"
                    ' Column widths are 10, 30, 25 and 35 percent of the grid width, which
                    ' together fill the grid exactly.
                    .Width = Dgv_Total.Width * 0.1
                End With
                With .Columns(1)
                    .Tag = "TABSTOPALPHA"
                    .Name = "Denom"
                    .HeaderText = "Alpha"
                    ' Denomination mode relabels this column and switches its tag from the alpha
                    ' tag to the money tag, because entries are plain amounts there rather than
                    ' coded letters.
                    If Prop_Is_Denomination = True Then
                        .Tag = "TABSTOPMONEY"
                        .HeaderText = "Denomination"
                    End If
                    .Width = Dgv_Total.Width * 0.3

                End With
                With .Columns(2)
                    .Tag = "TABSTOPMONEY"
                    .Name = "Count"
                    .HeaderText = "Count"
                    .Width = Dgv_Total.Width * 0.25

                End With
                With .Columns(3)
                    .Tag = "DISABLED"
                    .Name = "Amount"
                    .HeaderText = "Amount"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Width = Dgv_Total.Width * 0.35

                End With
                ' The first row is numbered 1 here; Fill_Denomination then overwrites the
                ' numbering when it prefills the rows.
                .Sno_Name = "Sno"
                .First_Column = "Denom"
                .Item("Sno", 0).Value = 1
                .CurrentCell = .Item(.First_Column, 0)
                ' Prefilling happens before the edit handlers are attached; the duplicate check is
                ' wired only in denomination mode.
                If Prop_Is_Denomination = True Then Fill_Denomination()
                AddHandler .CellEndEdit, AddressOf Dgv_CellEndEdit
                AddHandler .KeyDown, AddressOf Dgv_KeyDown
                If Prop_Is_Denomination = True Then
                    AddHandler .CellValidating, AddressOf Dgv_CellValidating
                End If
            End With

            ' The Update button sits at the left on the same row as the total label and takes that
            ' label's height.
            If Prop_Is_Denomination = True Then
                With BtnUpdate
                    .Parent = Me
                    .Name = "BtnUpdate"
                    .Top = Lbl_total_Lbl.Top
                    .Left = 10
                    .Width = 100
                    .Height = Lbl_total_Lbl.Height
                    .Text = "&Update"
                    .BackColor = UserColourTextBackColor
                    .ForeColor = UserColourTextForeColor
                    AddHandler .Click, AddressOf Obj_Click
                End With
            End If

        ElseIf Multi_Setting_type = Setting_Transaction.Setting_Export_Import Then


            ' The calculator grid is hidden, and the rest of this branch lays the controls out top
            ' to bottom, each placed relative to the one above it.
            Dgv_Total.Visible = False
            Call Set_FormHead_Label(Lblformhead, Me.Width, "Export / Import ")
            Me.CenterToScreen()


            With GrpType
                .Parent = Me
                .Top = Lblformhead.Top + Lblformhead.Height + 1
                .Left = 10
                ' Group width is 95 percent of the form's client width; the groups and grid below
                ' copy this width.
                .Width = .Parent.ClientSize.Width * 0.95
                .Height = 75
                .Text = "Select Type"
                .FlatStyle = FlatStyle.Standard
                .Font = New Font("verdana", 8, FontStyle.Bold)

            End With

            ' GrpMenus and Dgv_File occupy the same rectangle; Show_Config_Controls makes only one
            ' of them visible at a time.
            With GrpMenus
                .Parent = GrpType.Parent
                .Left = GrpType.Left
                .Top = GrpType.Top + GrpType.Height + 20
                .Width = GrpType.Width
                .Height = 150
                .Text = "Menu Options"
                .Font = GrpType.Font
                .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            End With

            With Dgv_File
                .Parent = GrpType.Parent
                .Left = GrpType.Left
                .Top = GrpType.Top + GrpType.Height + 20
                .Width = GrpType.Width
                .Height = 150
                .ColumnCount = 2
                ' Two text columns plus the inserted checkbox column give three columns: Sno, File
                ' Name and Select.
                .Columns.Insert(2, Chk_select)

                .Columns(0).HeaderText = "S.No"

                .Columns(1).HeaderText = "File Name"

                .Columns(2).HeaderText = "Select"

                .Columns(0).Name = "Sno"
                .Columns(2).Name = "Chkselect"

                .Columns(0).ReadOnly = True
                .Columns(1).ReadOnly = True

                .ColumnHeadersDefaultCellStyle.Font = New Font("verdana", 9, FontStyle.Bold)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .ScrollBars = ScrollBars.None
                .BringToFront()

                .Columns(0).Width = .Width * 0.1

                .Columns(1).Width = .Width * 0.7

                .Columns(2).Width = .Width * 0.19



                ' Eight fixed rows. The Tag of each row is the prefix Copy_Zip_Files matches: for
                ' example, a ticked "Billing" row copies the application-folder files whose names
                ' start with "bill".
                .RowCount = 8
                .Item(0, 0).Value = "1"
                .Item(1, 0).Value = "Barcode"
                .Rows(0).Tag = "Bar"

                .Item(0, 1).Value = "2"
                .Item(1, 1).Value = "Purchase"
                .Rows(1).Tag = "pur"

                .Item(0, 2).Value = "3"
                .Item(1, 2).Value = "Billing"
                .Rows(2).Tag = "bill"

                .Item(0, 3).Value = "4"
                .Item(1, 3).Value = "Cheque"
                .Rows(3).Tag = "chq"

                .Item(0, 4).Value = "5"
                .Item(1, 4).Value = "Sales(Est,Ret)"
                .Rows(4).Tag = "sal"


                .Item(0, 5).Value = "6"
                .Item(1, 5).Value = "Payment"
                .Rows(5).Tag = "Pay"

                .Item(0, 6).Value = "7"
                .Item(1, 6).Value = "General"
                .Rows(6).Tag = "Con"

                .Item(0, 7).Value = "8"
                .Item(1, 7).Value = "Backup"
                .Rows(7).Tag = "back"

                ' Hidden until the Config Files radio button is chosen.
                .Visible = False
                .Sno_Name = "Sno"
                .First_Column = "Chkselect"
                .Item("Sno", 0).Value = 1
                .CurrentCell = .Item(.First_Column, 0)
            End With

            With RadioExport
                .Parent = GrpType
                .Left = 10
                .Width = 80
                .Text = "Export"
                .Name = "RadioExport"
                .Font = New Font("verdana", 8, FontStyle.Regular)
                .Top = 20

                ' Every radio button and push button in this mode shares Radio_click, which
                ' dispatches on the sender's Name, so each Name set here must stay unique and
                ' match its Case.
                AddHandler RadioExport.Click, AddressOf Radio_click
            End With

            With RadioImport
                .Parent = GrpType
                .Left = RadioExport.Right + 5
                .Width = 80
                .Text = "Import"
                .Name = "RadioImport"
                .Font = New Font("verdana", 8, FontStyle.Regular)
                .Top = RadioExport.Top
                AddHandler RadioImport.Click, AddressOf Radio_click
            End With

            With Radioconfig
                .Parent = GrpType
                .Left = RadioImport.Right + 5
                .Width = 120
                .Text = "Config Files"
                .Name = "Radioconfig"
                .Font = New Font("verdana", 8, FontStyle.Regular)

                .Top = RadioExport.Top
                AddHandler Radioconfig.Click, AddressOf Radio_click
            End With

            ' The checkboxes in GrpMenus get a table name in their Tag from Checkbox_Checked. The
            ' export and import loops cast every child of GrpMenus to CheckBox, so only checkboxes
            ' may be placed in this group.
            With Chk_config
                .Parent = GrpMenus
                .Top = 22
                .Left = 10
                .Width = 135
                .Text = "Configurations"
                .Name = "Chk_config"
                .Font = New Font("verdana", 8, FontStyle.Regular)
                AddHandler Chk_config.Click, AddressOf Checkbox_Checked

            End With

            With Chk_Roles
                .Parent = GrpMenus
                .Top = Chk_config.Top + Chk_config.Height + 5
                .Left = Chk_config.Left
                .Width = Chk_config.Width
                .Text = "Role Master"
                .Name = "Chk_Roles"
                .Font = New Font("verdana", 8, FontStyle.Regular)
                AddHandler Chk_Roles.Click, AddressOf Checkbox_Checked
            End With


            With Chk_Role_Right
                .Parent = GrpMenus
                .Top = Chk_Roles.Top + Chk_Roles.Height + 5
                .Left = Chk_config.Left
                .Width = Chk_config.Width
                .Text = "Role Rights"
                .Name = "Chk_Role_Right"
                .Font = New Font("verdana", 8, FontStyle.Regular)
                AddHandler Chk_Role_Right.Click, AddressOf Checkbox_Checked
            End With

            With lblExportpath
                .Parent = GrpType.Parent
                .Top = GrpMenus.Top + GrpMenus.Height + 5
                .Left = GrpMenus.Left
                .AutoSize = False
                .Width = .Parent.ClientSize.Width * 0.95
                .Text = "Path"
                .Font = New Font("verdana", 9, FontStyle.Bold)
            End With

            With TxtExport
                .Parent = GrpType.Parent
                .Top = lblExportpath.Top + lblExportpath.Height + 5
                .Left = lblExportpath.Left
                ' The text box stops 25 pixels short of the label width so that ButBrow, which is
                ' 25 pixels wide, fits to its right.
                .Width = lblExportpath.Width - (.Left + 25)
                .Font = New Font("verdana", 9, FontStyle.Regular)
            End With

            With ButBrow
                .Parent = GrpType.Parent
                .Top = TxtExport.Top
                .Left = TxtExport.Right + 5
                .Width = 25
                .Name = "ButBrow"
                .Height = TxtExport.Height
                .BackColor = Color.White
                ' The browse button is also routed through Radio_click, under its Name ButBrow.
                AddHandler ButBrow.Click, AddressOf Radio_click
            End With

            With ButExport
                .Parent = GrpType.Parent
                .Top = TxtExport.Top + TxtExport.Height + 25
                .Left = lblExportpath.Left
                .Width = 125
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = "&1.Export"
                .Name = "ButExport"
                .FlatStyle = FlatStyle.Standard
                .BackColor = Color.White
                .Height = 25
                .TextAlign = ContentAlignment.MiddleLeft
                AddHandler ButExport.Click, AddressOf Radio_click
            End With


            With ButImport
                .Parent = GrpType.Parent
                .Top = ButExport.Top
                .Left = ButExport.Right + 10
                .Width = ButExport.Width
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = "&2.Import"
                .Name = "ButImport"
                .FlatStyle = FlatStyle.Standard
                .BackColor = Color.White
                .Height = ButExport.Height
                .TextAlign = ContentAlignment.MiddleLeft

                AddHandler ButImport.Click, AddressOf Radio_click
            End With

            With ButExit
                .Parent = GrpType.Parent
                .Top = ButExport.Top
                .Left = ButImport.Right + 10
                .Width = ButExport.Width
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = "&3.Exit"
                .Name = "ButExit"
                .FlatStyle = FlatStyle.Standard
                .BackColor = Color.White
                .Height = ButExport.Height
                .TextAlign = ContentAlignment.MiddleLeft
                AddHandler ButExit.Click, AddressOf Radio_click
            End With

            ' The email row (label, text box and Send button) stays hidden until Config Files is
            ' chosen.
            With LblEmail
                .Parent = GrpType.Parent
                .Top = ButExit.Top + ButExit.Height + 15
                .Left = lblExportpath.Left
                .Text = "Email"
                .Width = 50
                .Font = New Font("verdana", 8, FontStyle.Bold)
                .Visible = False

            End With
            With ButSend
                .Parent = GrpType.Parent
                .Top = LblEmail.Top - 3
                .Text = "&4.Send"
                .Name = "ButSend"
                .TextAlign = ContentAlignment.MiddleLeft
                .Width = 100
                ' Send is right-aligned with the browse button's right edge.
                .Left = ButBrow.Right - .Width
                .Font = ButExit.Font
                .BackColor = Color.White
                .Visible = False
                AddHandler ButSend.Click, AddressOf Radio_click
            End With

            With TxtEmail
                .Parent = GrpType.Parent
                .Top = LblEmail.Top - 4
                .Left = LblEmail.Right
                .Font = New Font("verdana", 8, FontStyle.Regular)
                ' The email box fills the space between the label and the Send button, less a
                ' 5-pixel gap.
                .Width = ButSend.Left - 5 - .Left
                .Visible = False
                ' Prefilled with a default recipient, shown in grey.
                .Text = "support@vendor.example"
                .ForeColor = Color.DarkGray

            End With
            ' The calculator's total label and value are not used in this mode.
            Lbl_total_Lbl.Visible = False
            Lbl_total_Txt.Visible = False

        End If



    End Sub

    ''' <summary>
    ''' Pass True to ask for confirmation first; UpdateData passes False so it can close straight
    ''' after storing its result.
    ''' </summary>
    Public Sub ExitScreen(ByVal ConfirmExit As Boolean)
        If ConfirmExit = True Then
            If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' After each edit, Validate_Column first steers focus or adds a row, then the totals are
    ''' recomputed from every row.
    ''' </summary>
    Private Sub Dgv_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            Dim Dgv As DataGridView = DirectCast(sender, DataGridView)
            Call Validate_Column(sender)
            Call CalcDenomTotal()
            Dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Name, "Dgv_CellEndEdit", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Dgv_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
        Try
            Dim Dgv As DataGridView = DirectCast(sender, DataGridView)
            ' Only edits in the Denom column are checked for duplicates. For example, typing 100
            ' when another row already holds 100 shows a message and rejects the edit.
            If Dgv.Columns("Denom").Visible = True And Dgv.Columns("Denom").Index = e.ColumnIndex Then
                ' The typed text is converted with Val and then back to a string before
                ' Duplicate_Exist compares it with the trimmed text of the other rows.
                If e.FormattedValue <> String.Empty And Duplicate_Exist(sender, e.RowIndex, e.ColumnIndex, Val(e.FormattedValue)) = True Then
                    Bp_Confirm("<SIZE=10>Denomination <B><COLOR=Red>(" & Val(e.FormattedValue) & ")</COLOR></B> already found, Please check</SIZE>", "Duplicate", MessageBoxIcon.Information)
                    ' CancelEdit restores the cell's previous value, and e.Cancel keeps focus on
                    ' the cell.
                    Dgv.CancelEdit()
                    e.Cancel = True
                End If
            End If
            Dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Name, "Dgv_CellValidating", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Dgv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Dim Dgv As DataGridView = DirectCast(sender, DataGridView)
            ' Delete removes the current row, then renumbers Sno from 1 and recomputes totals, so
            ' the amounts never include the removed row.
            If e.KeyCode = Keys.Delete Then
                Dgv.Rows.RemoveAt(Dgv.CurrentRow.Index)
                ' Keeps at least two rows. For example, deleting from a two-row grid leaves one
                ' row, and RowCount = 2 appends a blank one.
                If Dgv.RowCount <= 1 Then Dgv.RowCount = 2
                Call Reset_DataGrid_View_Sno(sender, "Sno", 0)
                Call CalcDenomTotal()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Enter runs the same focus and row-adding rules as finishing an edit, but does
                ' not recompute totals.
                Call Validate_Column(sender)
            End If
            Dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Name, "Dgv_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            UpdateData()
        Catch ex As Exception
            ShowErrorMsg(Name, "Obj_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the denomination list into a shared dataset table, then writes one grid row per
    ''' denomination in descending amount order, followed by one blank numbered row for extra
    ''' entries.
    ''' </summary>
    Private Sub Fill_Denomination()
        Dim Dv_tmp As New DataView
        Try
            Dim Denomination As String
            With Dgv_Total
                Sql = "Select * from mast_denomination"
                ' The old session table is dropped first, so refilling the list does not stack a
                ' second copy of the rows.
                Con.Remove_DataTable("Cash_Denom_Session", False)
                Con.Fill_DataSet(Sql, "Cash_Denom_Session", False)
                Dv_tmp = New DataView(Con_DataSet.Tables("Cash_Denom_Session"), "", "Denom_Amt Desc", DataViewRowState.CurrentRows)
                For I As Integer = 0 To Dv_tmp.Count - 1
                    ' Rows are appended only when the grid has fewer rows than denominations.
                    If I > .RowCount - 1 Then
                        Call Create_New_Row(Dgv_Total)
                    End If
                    ' Whole amounts are shown without decimals and amounts below 1 use the paise
                    ' format. For example, 2000 shows as "2000", while 0.5 is shown with
                    ' Format_AmtWithPaise.
                    Denomination = Format(Val(Dv_tmp(I).Item("Denom_Amt") & ""), "#0")
                    If Val(Dv_tmp(I).Item("Denom_Amt") & "") < 1 Then
                        Denomination = Format(Val(Dv_tmp(I).Item("Denom_Amt") & ""), Format_AmtWithPaise)
                    End If
                    .Item("Sno", I).Value = I + 1
                    .Item("Denom", I).Value = Denomination
                    ' Prefilled denomination cells are tagged DISABLED, unlike the trailing blank
                    ' row.
                    .Item("Denom", I).Tag = "DISABLED"
                    .Item("Count", I).Value = ""
                    .Item("Amount", I).Value = ""

                Next
                ' The extra row gets Sno equal to the new row count, and focus starts on the first
                ' Count cell.
                Call Create_New_Row(Dgv_Total)
                .Item("Sno", .RowCount - 1).Value = .RowCount
                .CurrentCell = .Item("Count", 0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Name, "Fill_Denomination", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds every Amount and the grand total from scratch. A row counts when its Sno is
    ''' positive and its Denom is not blank; its Amount is the converted Denom times Count. For
    ''' example, Denom 500 with Count 3 gives Amount 1500 formatted with paise. The running total is
    ''' kept as formatted text in Lbl_total_Txt and parsed again with Val on each row.
    ''' </summary>
    Private Sub CalcDenomTotal()
        Try
            With Dgv_Total
                Lbl_total_Txt.Text = ""
                For I As Integer = 0 To .RowCount - 1
                    If Val(.Item("Sno", I).Value) > 0 And Trim(.Item("Denom", I).Value) <> "" Then
                        If (Convert_Aplha_Numeric(Cfg_Ten_Digit_Word, .Item("Denom", I).Value) <> "") Then
                            ' A row that converts successfully loses any red marking left from an
                            ' earlier failed conversion.
                            .Rows(I).DefaultCellStyle.BackColor = Color.Empty
                            .Item("Amount", I).Value = _
                            Format(Val(Convert_Aplha_Numeric(Cfg_Ten_Digit_Word, .Item("Denom", I).Value)) * Val(.Item("Count", I).Value), Format_AmtWithPaise)
                            Lbl_total_Txt.Text = Format(Val(Lbl_total_Txt.Text) + Val(.Item("Amount", I).Value), Format_AmtWithPaise)
                        Else
                            If Trim(.Item("Denom", I).Value) <> "" Then
                                ' A Denom that cannot be converted turns the row red and stops the
                                ' loop. Later rows keep their previous Amount and are left out of
                                ' the total.
                                .Rows(I).DefaultCellStyle.BackColor = Color.Red
                                Exit For
                            End If
                        End If
                    End If
                Next

            End With
        Catch ex As Exception
            ShowErrorMsg(Name, "CalcDenomTotal", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Value unchanged in denomination mode. Otherwise it turns each letter into a digit
    ''' given by the letter's position in the key, and leaves digits as they are. An unknown letter
    ''' shows a message and returns "". For example, if the key's 1st letter is X and its 10th
    ''' letter is Z, "XZ5" becomes "105".
    ''' </summary>
    Function Convert_Aplha_Numeric(ByVal Aplha_Chr As String, ByVal Value As String) As Object
        If Prop_Is_Denomination = True Then
            Return Value
        End If
        Dim Org_Txt As String = ""
        Dim Acess_Txt As String
        Dim Rec_Value As String = ""
        Org_Txt = Value
        For I As Integer = 1 To Org_Txt.Length
            Acess_Txt = Mid(Org_Txt, I, 1)
            ' Digits are kept, so mixed entries such as a letter followed by a digit are allowed.
            If Not IsNumeric(Acess_Txt) Then

                ' The position lookup ignores case, because both the key and the character are
                ' uppercased.
                Rec_Value = InStr(Aplha_Chr.ToUpper, Acess_Txt.ToUpper)
                If Rec_Value = 0 Then
                    ' The empty result makes CalcDenomTotal mark the row red and stop summing.
                    MsgBox("Invalid Characters ...", MsgBoxStyle.Critical)
                    Return ""
                Else
                    ' Position 10 in the key stands for the digit 0, so a ten-letter key covers
                    ' all ten digits.
                    If Rec_Value = 10 Then
                        Rec_Value = 0
                    End If
                    ' Replaces every occurrence of this exact character (case-sensitive) in one
                    ' go. For positions 1 to 10 each letter becomes a single digit, so the string
                    ' length, and with it the loop positions, stay the same.
                    Org_Txt = Replace(Org_Txt, Acess_Txt, Rec_Value, , -1, vbBinaryCompare)
                End If
            End If
        Next
        Return Org_Txt
    End Function

    ''' <summary>
    ''' Acts only in denomination mode. On an earlier row, focus goes back to Denom or Count,
    ''' whichever is still zero. On the last row, a blank row that is not being edited sends focus
    ''' to Update; otherwise Denom and then Count must be non-zero, and a new row is added once both
    ''' are.
    ''' </summary>
    Sub Validate_Column(ByVal Sender As Object)
        Try
            If Prop_Is_Denomination = False Then Exit Sub
            With Dgv_Total
                ' Rows above the last one only get focus correction and never add rows.
                If .CurrentCell.RowIndex < .RowCount - 1 Then
                    If .Columns("Denom").Visible = True Then
                        If Val(.Item("Denom", .CurrentCell.RowIndex).Value) = 0 Then
                            .CurrentCell = .Item("Denom", .CurrentCell.RowIndex)
                            Exit Sub
                        End If
                    End If
                    If .Columns("Count").Visible = True Then
                        If Val(.Item("Count", .CurrentCell.RowIndex).Value) = 0 Then
                            .CurrentCell = .Item("Count", .CurrentCell.RowIndex)
                        End If
                    End If
                End If
                If .CurrentCell.RowIndex = .RowCount - 1 Then
                    If .Columns("Denom").Visible = True Then
                        ' While the cell is still in edit mode its stored value may lag the typed
                        ' text, so the blank-row shortcut is taken only outside edit mode.
                        If Not .IsCurrentCellInEditMode Then
                            If Trim(.Item("Denom", .CurrentCell.RowIndex).Value) = String.Empty And Trim(.Item("Count", .CurrentCell.RowIndex).Value) = String.Empty Then
                                BtnUpdate.Focus()
                                Exit Sub
                            End If
                        End If
                        If Val(.Item("Denom", .CurrentCell.RowIndex).Value) = 0 Then
                            .CurrentCell = .Item("Denom", .CurrentCell.RowIndex)
                            .CurrentCell.Selected = True
                            Exit Sub
                        End If
                    End If
                    If .Columns("Count").Visible = True Then
                        If Val(.Item("Count", .CurrentCell.RowIndex).Value) = 0 Then
                            .CurrentCell = .Item("Count", .CurrentCell.RowIndex)
                            .CurrentCell.Selected = True
                        End If
                    End If

                    If .Columns("Denom").Visible = True Then
                        ' Both values must be non-zero before a row is appended; Create_New_Row
                        ' then moves focus to the new row's Denom cell.
                        If Val(.Item("Denom", .CurrentCell.RowIndex).Value) <> 0 And Val(.Item("Count", .CurrentCell.RowIndex).Value) <> 0 Then
                            Create_New_Row(Sender)
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Name, "Validate_Column", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a row and numbers its Sno with the new row count, so numbering stays 1-based. When
    ''' the Denom column is visible, focus moves to the new Denom cell.
    ''' </summary>
    Sub Create_New_Row(ByVal Coup_Dgv As DataGridView)
        With Coup_Dgv
            .Rows.Add()
            .Item(.Columns("Sno").Index, .RowCount - 1).Value = .RowCount
            If .Columns("Denom").Visible = True Then
                .CurrentCell = .Item("Denom", .RowCount - 1)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Compares CheckString, ignoring case, with the trimmed Denom text of every row except
    ''' RowIndex; the first match returns True. ColIndex is not used in the comparison.
    ''' </summary>
    Function Duplicate_Exist(ByVal Coup_Dgv As DataGridView, ByVal RowIndex As Integer, ByVal ColIndex As Integer, ByVal CheckString As String) As Boolean
        Try
            Duplicate_Exist = False
            Dim I As Integer
            With Coup_Dgv
                For I = 0 To .RowCount - 1
                    If I <> RowIndex Then
                        If UCase(CheckString) = UCase(Trim(.Item("Denom", I).Value)) Then
                            Duplicate_Exist = True
                            Exit Function
                        End If
                    End If
                Next
            End With
        Catch ex As Exception
            ' On an error the value is reported as a duplicate, so the validating handler rejects
            ' the edit rather than accepting it.
            Duplicate_Exist = True
            ShowErrorMsg(Name, "Duplicate_Exist", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function


    ''' <summary>
    ''' After confirmation, packs each row with a non-zero Amount into Denomination_Result and
    ''' closes the form. Within a row, the trimmed values of all columns are joined by
    ''' columnSplitter; rows are joined by rowSplitter. For example, with splitters c and r, two
    ''' rows give "1c500c3c1500.00r2c100c2c200.00".
    ''' </summary>
    Private Sub UpdateData()
        Try
            If Bp_Confirm("Do you want to update the opening cash ?", "Opening Cash", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then
                Dgv_Total.Focus()
                Exit Sub
            End If
            ' Reset first, so pressing Update again after cancelling does not append to an earlier
            ' result.
            Prop_Denomination_result = ""
            Dim Combine_result As String
            With Dgv_Total
                For R As Integer = 0 To .RowCount - 1
                    ' Rows whose Amount is zero or blank are skipped, including the trailing blank
                    ' row.
                    If Val(.Item("Amount", R).Value) = 0 Then Continue For
                    Combine_result = String.Empty
                    For C As Integer = 0 To .ColumnCount - 1
                        If Combine_result <> String.Empty Then Combine_result &= New String(ModCommon_Variables.columnSplitter)
                        Combine_result &= Trim(.Item(C, R).Value)
                    Next
                    If Prop_Denomination_result <> String.Empty Then Prop_Denomination_result &= New String(ModCommon_Variables.rowSplitter)
                    Prop_Denomination_result &= Combine_result
                Next

                ' Closes without a second confirmation; the packed result stays readable through
                ' Denomination_Result.
                Call ExitScreen(False)
            End With
        Catch ex As Exception
            ShowErrorMsg(Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#Region "Export_Import Method"
    ''' <summary>
    ''' Switches the export/import screen between the Config Files layout (file grid and email row)
    ''' and the Export or Import layouts (menu checkboxes and the three buttons). In Export and
    ''' Import, both action buttons stay visible but only the matching one is enabled.
    ''' </summary>
    Private Sub Show_Config_Controls(ByVal Control_Name As String)
        Try
            If Control_Name = "Radioconfig" Then
                GrpMenus.Visible = False
                Dgv_File.Visible = True
                ButExport.Visible = False
                ButImport.Visible = False
                ButExit.Visible = False
                LblEmail.Visible = True
                TxtEmail.Visible = True
                ButSend.Visible = True

            ElseIf Control_Name = "RadioExport" Then
                ButImport.Enabled = False
                ButExport.Enabled = True
                ButExit.Visible = True
                GrpMenus.Visible = True
                ButExport.Visible = True
                ButImport.Visible = True
                LblEmail.Visible = False
                TxtEmail.Visible = False
                ButSend.Visible = False
                Dgv_File.Visible = False

            ElseIf Control_Name = "RadioImport" Then
                ButExport.Enabled = False
                ButImport.Enabled = True
                ButExit.Visible = True
                GrpMenus.Visible = True
                ButExport.Visible = True
                ButImport.Visible = True
                LblEmail.Visible = False
                TxtEmail.Visible = False
                ButSend.Visible = False
                Dgv_File.Visible = False
            End If
        Catch ex As Exception
            ShowErrorMsg(Name, "Show_Config_Controls", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Radio_click(ByVal sender As Object, ByVal e As EventArgs)
        Try

            ' The sender is read late-bound by Name, so every control routed here must have a Name
            ' that matches one of the Case values.
            Select Case sender.name
                Case RadioExport.Name
                    Show_Config_Controls(RadioExport.Name)

                Case RadioImport.Name
                    Show_Config_Controls(RadioImport.Name)

                Case Radioconfig.Name
                    Show_Config_Controls(Radioconfig.Name)

                Case ButExport.Name
                    Dim Radio_value As Integer = 0

                    ' Export requires the Export radio button, a non-empty path and at least one
                    ' ticked menu box.
                    If RadioExport.Checked = False Then
                        Bp_Confirm("Please Choose The Type", "Radio_Click", MessageBoxIcon.Information)
                        Exit Sub
                    ElseIf TxtExport.Text = "" Then
                        Bp_Confirm("Please Select the Correct Path", "Radio_Click", MessageBoxIcon.Information)
                        Exit Sub
                    End If

                    ' CheckState values are 0 for Unchecked, 1 for Checked and 2 for
                    ' Indeterminate, so the sum is zero only when no box is ticked.
                    For Each chk As CheckBox In GrpMenus.Controls
                        Radio_value = Radio_value + chk.CheckState
                    Next

                    If Radio_value = 0 Then
                        Bp_Confirm("Please Select Atleast one menu", "Radio_Click", MessageBoxIcon.Information)
                        Exit Sub
                    Else
                        Call But_Export_click()
                    End If

                Case ButImport.Name
                    Dim Radio_value As Integer = 0


                    ' Import applies the same three checks as Export, but against the Import radio
                    ' button.
                    If RadioImport.Checked = False Then
                        Bp_Confirm("Please Choose The Type", "Radio_Click", MessageBoxIcon.Information)
                        Exit Sub
                    ElseIf TxtExport.Text = "" Then
                        Bp_Confirm("Please Select the Correct Path", "Radio_Click", MessageBoxIcon.Information)
                        Exit Sub
                    End If

                    For Each chk As CheckBox In GrpMenus.Controls
                        Radio_value = Radio_value + chk.CheckState

                    Next
                    If Radio_value = 0 Then
                        Bp_Confirm("Please Select Atleast one menu", "Radio_Click", MessageBoxIcon.Information)
                        Exit Sub
                    Else
                        Call But_Import_Click()

                    End If

                Case ButExit.Name
                    Me.Close()
                    Me.Dispose()

                Case ButBrow.Name
                    ' The path is taken from the dialog's SelectedPath after it closes.
                    FileDg.ShowDialog()
                    TxtExport.Text = FileDg.SelectedPath


                Case ButSend.Name
                    Dim Send_value As Integer = 0
                    ' CInt(True) is -1 and an unset cell gives 0. For example, two ticked rows sum
                    ' to -2, which is non-zero, so only the "none ticked" case gives 0.
                    For i As Integer = 0 To Dgv_File.Rows.Count - 1
                        Send_value = Send_value + CInt(Dgv_File.Item(2, i).Value)

                    Next
                    If Send_value = 0 Then
                        Bp_Confirm("Select Atleast One Menu", "Radio_Click", MessageBoxIcon.Information)
                        Exit Sub
                    ElseIf TxtExport.Text = "" Then
                        Bp_Confirm("Please Select the Correct Path", "Radio_Click", MessageBoxIcon.Information)
                        Exit Sub
                    ElseIf TxtEmail.Text = "" Then
                        Bp_Confirm("Email id Cannot be Empty", "Radio_Click", MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    ' The address only needs to contain "@". The files are copied and zipped
                    ' first, so the archive exists before Send_Email looks for it.
                    If TxtEmail.Text.Contains("@") Then
                        Call Copy_Zip_Files()
                        Call Send_Email()
                    Else
                        Bp_Confirm("Incorret Email id ", "Radio_Click", MessageBoxIcon.Information)
                        Exit Sub
                    End If

            End Select

        Catch ex As Exception
            ShowMsg("", "Radio_click", ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the table name in the clicked checkbox's Tag when it is ticked and clears it when
    ''' unticked. Export and import then use that Tag as both the table name and the XML file name.
    ''' </summary>
    Private Sub Checkbox_Checked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Select Case sender.name
                Case Chk_config.Name
                    If Chk_config.CheckState = CheckState.Checked Then
                        Chk_config.Tag = "Mast_Config"
                    Else
                        Chk_config.Tag = ""
                    End If


                Case Chk_Roles.Name
                    If Chk_Roles.CheckState = CheckState.Checked Then
                        Chk_Roles.Tag = "Mast_Role"
                    Else
                        Chk_Roles.Tag = ""
                    End If


                Case Chk_Role_Right.Name()
                    If Chk_Role_Right.CheckState = CheckState.Checked Then
                        Chk_Role_Right.Tag = "Mast_Role_Rights"
                    Else
                        Chk_Role_Right.Tag = ""
                    End If


            End Select

        Catch ex As Exception
            ShowMsg("", "Checkbox_Checked", ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' For each ticked box, reloads the named table into Con's dataset under the same name and
    ''' writes it to XML. The completion prompt closes the form only when Bp_Confirm returns Yes.
    ''' </summary>
    Private Sub But_Export_click()
        Try
            Dim dv_export As New DataView
            For Each Chk_Box As CheckBox In GrpMenus.Controls
                If Chk_Box.CheckState = CheckState.Checked Then

                    ' The table name comes from the checkbox Tag set in Checkbox_Checked.
                    Sql = "Select * From " & Chk_Box.Tag
                    Con.Remove_DataTable(Chk_Box.Tag, False)
                    Con.Fill_DataSet(Sql, Chk_Box.Tag, False)
                    dv_export = New DataView(Con.Con_DataSet.Tables(Chk_Box.Tag), "", "", DataViewRowState.CurrentRows)

                    create_xml(Chk_Box.Tag, TxtExport.Text)

                End If
            Next
            If Bp_Confirm("Data Exported To path " & TxtExport.Text & "\Export ", "But_Export_Click", MessageBoxIcon.Information) = MsgBoxResult.Yes Then
                Me.Close()
                Me.Dispose()
            End If

        Catch ex As Exception
            ShowMsg("", "But_Export_click", ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Reads "&lt;Tag&gt;.Xml" directly from the chosen folder, not from its Export subfolder, so
    ''' importing what Export wrote means pointing the path at that Export folder. A missing file
    ''' stops the loop at once with a warning; tables already imported stay imported. A read or
    ''' insert failure shows a message, skips the success prompt, and lets the remaining tables
    ''' continue.
    ''' </summary>
    Private Sub But_Import_Click()
        Try
            Dim dv_export As New DataView
            Dim Import_Failed As Boolean = False
            For Each Chk_Box As CheckBox In GrpMenus.Controls
                If Chk_Box.CheckState = CheckState.Checked Then

                    Dim Tablename As String

                    Tablename = TxtExport.Text & "\" & Chk_Box.Tag & ".Xml"

                    If File.Exists(Tablename) Then
                        Dim fs As New FileStream(Tablename, FileMode.Open)
                        Try
                            Dim Reader_Settings As New System.Xml.XmlReaderSettings
                            ' DTDs are refused and no external resources are resolved while the
                            ' file is read; CloseInput lets disposing the reader also close the
                            ' file stream.
                            Reader_Settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
                            Reader_Settings.XmlResolver = Nothing
                            Reader_Settings.CloseInput = True
                            Using Xml_Reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(fs, Reader_Settings)
                                ' Clearing first ensures the dataset holds only the table from the
                                ' current file.
                                ds.Clear()
                                ds.ReadXml(Xml_Reader)
                            End Using
                            Call Insert_Records_From_Xml(Chk_Box.Tag)


                        Catch ex As Exception
                            MsgBox(ex.Message)
                            Import_Failed = True
                        End Try
                    Else
                        Bp_Confirm("Please Choose The Correct Path", "But_Import_click", MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If
            Next

            If Import_Failed Then Exit Sub
            Bp_Confirm("Data Imported Sucessfully", "But_Import_click", MessageBoxIcon.Information)
            Me.Close()
            Me.Dispose()

        Catch ex As Exception
            ShowMsg("", "But_Import_Click", ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the Export subfolder if needed and writes the table together with its schema, so a
    ''' later ReadXml rebuilds the same columns. The message is shown and the error rethrown, so
    ''' But_Export_click also reports it and skips its completion prompt.
    ''' </summary>
    Private Sub create_xml(tablename As String, Path As String)
        Try
            If Not Directory.Exists(Path & "\Export") Then
                Directory.CreateDirectory(Path & "\Export")
            End If

            Dim Dtpath As String = Path & "\Export\" & tablename & ".Xml"
            Dim Dt As New DataTable

            Dt = Con.Con_DataSet.Tables(tablename)

            Dt.WriteXml(Dtpath, XmlWriteMode.WriteSchema)


        Catch ex As Exception
            ShowMsg("", "create_xml", ex.Message, MsgBoxStyle.Critical)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Inside one transaction, deletes every row of the table and inserts each XML row as quoted
    ''' string values in column order. The statement lists no column names, so the XML table's
    ''' column order must match the database table's. Any error rolls back, closes the connection
    ''' and is rethrown to But_Import_Click.
    ''' </summary>
    Private Sub Insert_Records_From_Xml(tablename As String)
        Try
            Dim Dt As New DataTable
            Dim dv_xml As New DataView

            Dt = ds.Tables(tablename)
            dv_xml = New DataView(Dt, "", "", DataViewRowState.CurrentRows)

            Con.Open()
            Con.BeginTransaction()
            Con.Execute("Delete From " & tablename)
            Sql = "Insert Into " & tablename & " Values ("
            With dv_xml

                Dim Str As String = Sql

                For I As Integer = 0 To .Count - 1

                    Sql = Str
                    For Col As Integer = 0 To Dt.Columns.Count - 1
                        ' Every value is sent as text and embedded quotes are doubled; for
                        ' example, it's becomes 'it''s'.
                        Sql = Sql & "'" & Replace(dv_xml(I)(Col) & "", "'", "''") & "',"
                    Next

                    ' Drops the trailing comma left by the last column before closing the value
                    ' list.
                    Sql = Sql.Remove(Sql.Length - 1)
                    Sql = Sql + ")"

                    Con.Execute(Sql)
                Next

                Con.CommitTransaction()
                Con.Close()
            End With

        Catch ex As Exception
            ShowMsg("", "Insert_Records_From_Xml", ex.Message, MsgBoxStyle.Critical)
            Con.RollBack()
            Con.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies the ticked file groups into a folder named after InstComp_Name under the chosen path,
    ''' then zips that folder into "&lt;InstComp_Name&gt;.zip" beside it. Only top-level
    ''' application-folder files whose names start with a row's Tag and whose extension is exactly
    ''' ".ini" or ".txt" are copied, overwriting earlier copies. A failure on one file is shown and
    ''' the rest continue.
    ''' </summary>
    Private Sub Copy_Zip_Files()
        Try
            Dim Inst_path As String = TxtExport.Text & "\" & Mod_License.InstComp_Name
            Dim SourcePath As String = AppDomain.CurrentDomain.BaseDirectory

            If Not Directory.Exists(Inst_path) Then
                Directory.CreateDirectory(Inst_path)
            End If

            Dim fname As String
            For I As Integer = 0 To Dgv_File.Rows.Count - 1
                If Dgv_File.Item(2, I).Value = True Then

                    Dim Filestr() As String = IO.Directory.GetFiles(SourcePath, "" & Dgv_File.Rows(I).Tag & "*", SearchOption.TopDirectoryOnly)

                    For Each fname In Filestr
                        ' Removes the base-directory prefix so the copy keeps the same relative
                        ' name inside the destination folder.
                        Dim fname_txt As String = fname.Substring(SourcePath.Length)


                        Try

                            Dim filetype As String = System.IO.Path.GetExtension(fname_txt)
                            If filetype = ".ini" Or filetype = ".txt" Then
                                Dim dest As String = Inst_path & "\" & fname_txt
                                File.Copy(fname, dest, True)
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try

                    Next
                End If
            Next

            Dim startInfo As New ProcessStartInfo()

            startInfo.FileName = """" & MyappPath & "\zip\7z" + """"
            ' The 7z "a" command adds the folder to the archive, with -y answering yes to any
            ' prompt; both paths are quoted so spaces in them survive.
            startInfo.Arguments = " -y a """ & TxtExport.Text & "\" & InstComp_Name & ".zip"" " & """" & Inst_path & """" + ""
            startInfo.WindowStyle = ProcessWindowStyle.Minimized

            Dim Zip_Process As New Process()

            Zip_Process.StartInfo = startInfo

            Zip_Process.Start()
            ' Waiting for the zip process ensures the archive is complete before Send_Email
            ' attaches it.
            Zip_Process.WaitForExit()


        Catch ex As Exception
            ShowMsg("", "Fill_Config_Files", ex.Message, MsgBoxStyle.Critical)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Attaches "&lt;InstComp_Name&gt;.Zip" from the chosen folder when it exists and sends it to
    ''' the address in TxtEmail, with a wait message shown during sending. On success the form
    ''' closes after a confirmation. On a send failure the wait message is closed and the error is
    ''' shown, while the form stays open.
    ''' </summary>
    Private Sub Send_Email()
        Try
            Dim FI As FileInfo
            Dim Path As String = String.Empty
            Dim DrInfo As DirectoryInfo
            Dim DrFil() As FileInfo
            Dim File_list As String = String.Empty


            Path = TxtExport.Text & "\" & InstComp_Name & ".Zip"
            Dim Bp_Email As New ZendeNo.Cls_Email
            Dim From As String = String.Empty
            Dim SMTP As String = String.Empty
            Dim SMTP_Port As Integer = 0
            Dim uname As String = String.Empty
            Dim pwd As String = String.Empty
            Dim TO_Id As String = String.Empty
            TO_Id = TxtEmail.Text

            SMTP = "smtp.zoho.com"
            SMTP_Port = "587"
            uname = "support@vendor.example"
            pwd = "<SMTP_PASSWORD>"
            From = "support@vendor.example"

            Dim Str_List As New ArrayList
            If Directory.Exists(TxtExport.Text) Then
                DrInfo = New DirectoryInfo(TxtExport.Text)
                ' If no matching file is found, the attachment list stays empty.
                DrFil = DrInfo.GetFiles(InstComp_Name & ".Zip")
                For Each FI In DrFil
                    Str_List.Add(FI.FullName)
                Next
            End If
            ' Inside this method, MsgBox refers to this local wait-message box, not the Visual
            ' Basic MsgBox function.
            Dim MsgBox As New ZendeNo.Bp_Message_Box
            Try
                MsgBox.Show_Flash_Msg("Sending email to " & TxtEmail.Text & vbCr & vbCr & "Please wait", "Email", MessageBoxIcon.Information)
                ' The subject is InstComp_Name followed by fixed text, and the last three
                ' arguments are passed as empty strings.
                Call Bp_Email.Send_Email(SMTP, SMTP_Port, uname, pwd, From, TO_Id, InstComp_Name & "  " & "Mibevan Files", "Please find the attachment", Str_List, "", "", "")
                MsgBox.Exit_Screen(True)
                MsgBox.Close()
                MsgBox.Dispose()

                Bp_Confirm("<SIZE=10>Email sent to <B> " & TO_Id & "</B></SIZE>" & vbCr & vbCr & vbCr & vbCr & "<SIZE=8><COLOR=RED>Please enter to continue</COLOR></SIZE>", "Email", MessageBoxIcon.Information)


                Me.Close()
                Me.Dispose()

            Catch ex As Exception
                MsgBox.Exit_Screen(True)
                MsgBox.Close()
                MsgBox.Dispose()

                Bp_Confirm("<SIZE=10><U><B>Error Message :</B></U></SIZE>" & vbLf & vbLf & ex.Message, "Email", MessageBoxIcon.Information)
            End Try
        Catch ex As Exception
            ShowMsg("", "Fill_Config_Files", ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region


End Class
