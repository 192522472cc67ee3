' Builds the whole loyalty master screen at run time, positioning, styling and wiring the controls
' of FrmLoyaltyMast in a single method. DesignForm first sets ScreenCode, the heading and the
' function keys. It then stacks panels from the heading down to the function-key group, fills the
' general and redeem panels with rows of labels and fields, and finally sets up three grids in the
' body panel. Most controls take their position and size from controls placed before them, so the
' order of the With blocks matters. Event handlers defined elsewhere in the class are attached
' here, after each control's initial values are set.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports ZendeNo
Imports Mibevan.ModCommon
Imports Mibevan.ModCommon_Variables


#End Region

Partial Public Class FrmLoyaltyMast
    Inherits System.Windows.Forms.Form



#Region "DesignForm"

    ''' <summary>
    ''' Takes no arguments and returns nothing. Its only effects are on the form's controls and on
    ''' ScreenCode and Sql, which are not declared in this method. Each block reads Top, Left, Width
    ''' or Height from blocks above it, so moving a block above a control it measures would make it
    ''' read that control's unset values.
    ''' </summary>
    Private Sub DesignForm()

        ' An exception stops the layout at the failing statement, so later controls keep whatever
        ' state they had, and the error goes to ShowErrorMsg with the form name and this method's
        ' name.
        Try
            ' Set before Design_Function_Key because that call receives ScreenCode as an argument.
            ScreenCode = 24

            ' The heading is sized from Me.Width, the outer form width, while the panels below are
            ' sized from ClientSize.
            Set_FormHead_Label(Lblformhead, Me.Width, "Loyalty Managenment")

            Set_Title_Label(LblTitle_General, " General")

            '---Fuction Key Design
            Design_Function_Key(Me, GrpFuncKey, ScreenCode, False)

            '---LOV Design


            With Pan_Lov
                .Left = 0
                .Width = Me.ClientSize.Width
                ' Pan_Lov takes 40% of the client height and sits directly on the function keys.
                ' For a client height of 600 it is 240 high, and its Top is GrpFuncKey.Top minus
                ' 240, so its bottom edge meets the key group. GrpFuncKey.Top is read only after
                ' Design_Function_Key has run.
                .Height = Me.ClientSize.Height * 0.4
                .Top = GrpFuncKey.Top - .Height
                .Visible = False
            End With

            With Lov_Loyalty
                .Visible = False
                .Left = 0
                .Top = 0
                ' The list fills its host panel exactly, so showing Pan_Lov shows the whole list.
                .Width = Pan_Lov.ClientSize.Width
                .Height = Pan_Lov.ClientSize.Height
                ' The query returns five columns: code, ID, name, a Remarks text chosen by
                ' LoyPrg_Type, and a Status text. Type 0 shows the from and to dates in SQL Server
                ' style 103 (dd/mm/yyyy). Any other type, including null, shows the recurring
                ' month count. Status 1 reads Active; every other value, including null, reads
                ' In-Active.
                Sql = "Select LoyPrg_Code, LoyPrg_ID, LoyPrg_Name"
                Sql = Sql & ", case when LoyPrg_Type = 0 then 'Period : ' + convert(varchar(10), LoyPrg_From_Date, 103) + ' - ' +  + convert(varchar(10), LoyPrg_To_Date, 103)"
                Sql = Sql & " else 'Recurring Months : ' + convert(varchar(10), LoyPrg_Rec_Period) end as Remarks"
                Sql = Sql & ", Case when LoyPrg_Status = 1 then 'Active' else 'In-Active' end Status"
                Sql = Sql & " From Mast_LoyaltyPrg"
                .Sql_Query = Sql

                ' The leading comma gives an empty caption to the first query column, LoyPrg_Code,
                ' so the five captions line up one for one with the five selected columns.
                Sql = ",ID, Name, Remarks, Status"
                .Column_Caption = Sql

                ' One value per query column, summing to 1.0 (0 + 0.1 + 0.4 + 0.3 + 0.2). The zero
                ' pairs with the uncaptioned code column.
                Sql = "0, 0.1, 0.4, 0.3, 0.2"
                .Column_Width = Sql

                .DataTableName = "Loyalty_Lov"
                .Column_Sort = "LoyPrg_Name"
                .SetTheme()
                .Display()
                ' Display runs while the list is hidden, and the list is hidden again afterwards,
                ' so setup never leaves it on screen.
                .Visible = False

                ' A pick from the list is routed to Lov_Selected elsewhere in the class.
                AddHandler .Selected, AddressOf Lov_Selected

            End With

            With Pan_General
                .Parent = Me
                ' Pan_General takes the left 45% of the client width, starts 20 pixels in and 5
                ' pixels below the heading. Its fixed 150-pixel height fits five 21-pixel rows
                ' starting at 10 and spaced 6 apart; the last row ends at 139.
                .Width = Me.ClientSize.Width * 0.45
                .Name = "Pan_General"
                .Height = 150
                .Top = Lblformhead.Top + Lblformhead.Height + 5
                .Left = 20
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
            End With

            With Pan_Redeem
                .Parent = Me
                ' Pan_Redeem fills the rest of the width to the right. With a client width of
                ' 1000, Pan_General is 450 wide at Left 20, so Pan_Redeem starts at 470, is 530
                ' wide and ends at the right edge.
                .Width = Me.ClientSize.Width - (Pan_General.Left + Pan_General.Width)
                .Name = "Pan_Redeem"
                ' Pan_Redeem copies Pan_General's Top and Height. Because of that, row Tops
                ' measured inside Pan_General can be reused inside Pan_Redeem and the rows line up
                ' across both panels.
                .Height = Pan_General.Height
                .Top = Pan_General.Top
                .Left = Pan_General.Left + Pan_General.Width
                .BackColor = Pan_General.BackColor
                .BorderStyle = Pan_General.BorderStyle
            End With


            With Pan_Body
                .Parent = Me
                .Width = Me.ClientSize.Width
                .Name = "Pan_Body"
                ' Pan_Body fills the band from the bottom of the two top panels down to the
                ' function keys. Pan_Lov, when shown, covers the lower part of this band.
                .Top = Pan_General.Top + Pan_General.Height
                .Height = GrpFuncKey.Top - .Top
                .Left = 0
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
            End With


            With LblTitle_General
                ' The title sits just above Pan_General with a one-pixel overlap. SendToBack puts
                ' it behind its siblings in z-order.
                .Top = Pan_General.Top - .Height + 1
                .Left = Pan_General.Left
                .Width = Pan_General.Width
                .SendToBack()
            End With

            With Lbl_Id
                .Parent = Pan_General
                .Name = "Lbl_Id"
                .Text = "* ID :"
                .AutoSize = False
                .TextAlign = ContentAlignment.MiddleRight
                ' First row of the general panel. Each later label sits 6 pixels below the bottom
                ' of the one before, giving Tops of 10, 37, 64, 91 and 118.
                .Top = 10
                .Left = 10
                .Width = 130
                .Height = 21
                .Font = New Font("Verdana", 8, FontStyle.Regular)
            End With

            With Lbl_Name
                .Parent = Pan_General
                .Name = "Lbl_Name"
                .Text = "* Name :"
                .AutoSize = False
                .TextAlign = ContentAlignment.MiddleRight
                .Top = Lbl_Id.Top + Lbl_Id.Height + 6
                .Left = Lbl_Id.Left
                .Width = Lbl_Id.Width
                .Height = Lbl_Id.Height
                .Font = Lbl_Id.Font
            End With

            With Lbl_Type
                .Parent = Pan_General
                .Name = "Lbl_Type"
                .Text = "Type :"
                .AutoSize = False
                .TextAlign = ContentAlignment.MiddleRight
                .Top = Lbl_Name.Top + Lbl_Name.Height + 6
                .Left = Lbl_Name.Left
                .Width = Lbl_Name.Width
                .Height = Lbl_Name.Height
                .Font = Lbl_Name.Font
            End With

            With Lbl_Recur_Period
                .Parent = Pan_General
                .Name = "Lbl_Recur_Period"
                .Text = "* Recurring Months :"
                .AutoSize = False
                .TextAlign = ContentAlignment.MiddleRight
                ' Shares Top 91 with Lbl_From_Dt, so the Recurring Months row and the Period row
                ' occupy the same place. Only the Period row starts visible, which matches
                ' Cmb_Type's initial index 0.
                .Top = Lbl_Type.Top + Lbl_Type.Height + 6
                .Left = Lbl_Type.Left
                .Width = Lbl_Type.Width
                .Height = Lbl_Type.Height
                .Font = Lbl_Type.Font
                .Visible = False
            End With

            With Lbl_From_Dt
                .Parent = Pan_General
                .Name = "Lbl_From_Dt"
                .Text = "Period :"
                .AutoSize = False
                .TextAlign = ContentAlignment.MiddleRight
                .Top = Lbl_Type.Top + Lbl_Type.Height + 6
                .Left = Lbl_Type.Left
                .Width = Lbl_Type.Width
                .Height = Lbl_Type.Height
                .Font = Lbl_Type.Font
            End With

            With Lbl_Status
                .Parent = Pan_General
                .Name = "Lbl_Status"
                .Text = "Status :"
                .AutoSize = False
                .TextAlign = ContentAlignment.MiddleRight
                ' Status is placed under the Period row, the one visible at start, not under the
                ' recurring row.
                .Top = Lbl_From_Dt.Top + Lbl_From_Dt.Height + 6
                .Left = Lbl_From_Dt.Left
                .Width = Lbl_From_Dt.Width
                .Height = Lbl_From_Dt.Height
                .Font = Lbl_From_Dt.Font
            End With

            With Txt_Code
                .Parent = Pan_General
                .Name = "Txt_Code"
                .Text = String.Empty
                .Format = Bp_TextBox.Bp_Text_Format.Numeric_Format
                ' Kept hidden and given no position or size here.
                .Visible = False
            End With

            With Txt_Id
                .Parent = Pan_General
                .Name = "Txt_Id"
                .Text = ""
                .Format = Bp_TextBox.Bp_Text_Format.UpperCase_Format
                .Allow_UpperCase = True
                .Top = Lbl_Id.Top
                ' The field column starts at 10 + 130 + 5 = 145. Txt_Name, Cmb_Type,
                ' Txt_Recur_Period, Dtp_From_Dt and Chk_Status all take this Left, directly or
                ' through each other.
                .Left = Lbl_Id.Left + Lbl_Id.Width + 5
                .Width = 100
                .Height = Lbl_Id.Height
                .Font = Lbl_Id.Font
            End With

            With Txt_Name
                .Parent = Pan_General
                .Name = "Txt_Name"
                .Text = ""
                .Format = Bp_TextBox.Bp_Text_Format.UpperCase_Format
                .Allow_UpperCase = True
                .Top = Lbl_Name.Top
                .Left = Txt_Id.Left
                ' Stretches to the panel's right side, keeping a margin equal to the label inset.
                ' For a 450-pixel panel the width is 450 - 10 - 145 = 295.
                .Width = Pan_General.ClientSize.Width - Lbl_Name.Left - .Left
                .Height = Lbl_Name.Height
                .Font = Lbl_Name.Font
            End With

            With Cmb_Type
                .Parent = Pan_General
                .Name = "Cmb_Type"
                .Text = ""
                .Top = Lbl_Type.Top
                .Left = Txt_Name.Left
                .Width = 150
                .Height = Lbl_Type.Height
                .Font = Lbl_Type.Font
                ' DropDownList allows only the two listed items, so the type can never be free
                ' text.
                .DropDownStyle = ComboBoxStyle.DropDownList
                .Items.Clear()
                ' The values "0" and "1" match the LoyPrg_Type codes the list query tests: 0 is
                ' Period, anything else is Recurring.
                .Items.Add(New ItemData("Period", CStr(0)))
                .Items.Add(New ItemData("Recurring", CStr(1)))
                ' The initial index is set before the handlers below are attached, so this
                ' assignment does not run ComboBox_SelectionChangeCommitted.
                .SelectedIndex = 0

                AddHandler .SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
                ' SelectedIndexChanged also fires on changes made in code, so setting
                ' SelectedIndex elsewhere after this point runs the same handler as a user's
                ' choice.
                AddHandler .SelectedIndexChanged, AddressOf ComboBox_SelectionChangeCommitted
                AddHandler .KeyDown, AddressOf Object_KeyDown
            End With

            With Txt_Recur_Period
                .Parent = Pan_General
                .Name = "Txt_Recur_Period"
                .Text = ""
                .Format = Bp_TextBox.Bp_Text_Format.Numeric_Format
                .Top = Lbl_Recur_Period.Top
                .Left = Cmb_Type.Left
                .Width = 100
                .Height = Lbl_Recur_Period.Height
                .Font = Lbl_Recur_Period.Font
                ' Starts hidden in the same row as the date pickers, alongside its label.
                .Visible = False
            End With

            With Dtp_From_Dt
                .Parent = Pan_General
                .Name = "Dtp_From_Dt"
                ' Both pickers default to today and display dd/MM/yyyy, the same day-first order
                ' as the dates in the list's Remarks column.
                .Value = Today.Date
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Top = Lbl_From_Dt.Top
                .Left = Cmb_Type.Left
                .Width = 150
                .Height = Lbl_From_Dt.Height
                .Font = Lbl_From_Dt.Font

                AddHandler .KeyDown, AddressOf Object_KeyDown

            End With

            With Dtp_To_Dt
                .Parent = Pan_General
                .Name = "Dtp_To_Dt"
                .Value = Today.Date
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Top = Dtp_From_Dt.Top
                ' The To date sits 5 pixels right of the From date. With From at 145 and 150 wide,
                ' To starts at 300.
                .Left = Dtp_From_Dt.Left + Dtp_From_Dt.Width + 5
                .Width = Dtp_From_Dt.Width
                .Height = Dtp_From_Dt.Height
                .Font = Dtp_From_Dt.Font

                AddHandler .KeyDown, AddressOf Object_KeyDown
            End With

            With Chk_Status
                .Parent = Pan_General
                .Name = "Chk_Status"
                .Checked = True
                .AutoSize = False
                ' With no text and the box centred in a 20 by 20 area, only the tick shows next to
                ' the Status label. It starts checked.
                .CheckAlign = ContentAlignment.MiddleCenter
                .Top = Lbl_Status.Top
                .Left = Dtp_From_Dt.Left
                .Width = 20
                .Height = 20
                .Font = Lbl_Status.Font

                AddHandler .KeyDown, AddressOf Object_KeyDown
                ' Of the controls wired in this method, only Chk_Status gets GotFocus and
                ' LostFocus handlers. None of the text boxes get any handler here.
                AddHandler .GotFocus, AddressOf Object_GotFocus
                AddHandler .LostFocus, AddressOf Object_LostFocus
            End With

            '------------
            '---REDEEM---
            '------------
            With Lbl_Redeem_MinBal
                .Parent = Pan_Redeem
                .Name = "Lbl_Redeem_MinBal"
                .Text = "Maintain Min Points :"
                .AutoSize = False
                .TextAlign = ContentAlignment.MiddleRight
                ' The redeem rows take their Tops from Lbl_Id, Lbl_Name and Cmb_Type (10, 37 and
                ' 64). Because both panels share a Top, each redeem row lines up with a general
                ' row.
                .Top = Lbl_Id.Top
                .Width = 170
                .Left = Lbl_Id.Left
                .Height = 21
                .Font = Lbl_Id.Font
            End With

            With Txt_Redeem_MinBal
                .Parent = Pan_Redeem
                .Name = "Txt_Redeem_MinBal"
                .Text = ""
                .Format = Bp_TextBox.Bp_Text_Format.Numeric_Format
                .Top = Lbl_Redeem_MinBal.Top
                ' The redeem fields start flush at 10 + 170 = 180, with no 5-pixel gap as in the
                ' general panel.
                .Left = Lbl_Redeem_MinBal.Left + Lbl_Redeem_MinBal.Width
                .Width = 100
                .Height = Lbl_Id.Height
                .Font = Lbl_Id.Font
            End With

            With Lbl_Redeem_Eligible
                .Parent = Pan_Redeem
                .Name = "Lbl_Redeem_Eligible"
                .Text = "Redeem Eligible Points :"
                .AutoSize = False
                .TextAlign = ContentAlignment.MiddleRight
                .Top = Lbl_Name.Top
                .Width = Lbl_Redeem_MinBal.Width
                .Left = Lbl_Redeem_MinBal.Left
                .Height = 21
                .Font = Lbl_Id.Font
            End With

            With Txt_Redeem_Eligible
                .Parent = Pan_Redeem
                .Name = "Txt_Redeem_Eligible"
                .Text = ""
                .Format = Bp_TextBox.Bp_Text_Format.Numeric_Format
                .Top = Lbl_Redeem_Eligible.Top
                .Width = Txt_Redeem_MinBal.Width
                .Left = Txt_Redeem_MinBal.Left
                .Height = Lbl_Id.Height
                .Font = Lbl_Id.Font
            End With

            With Lbl_Redeem_Notify
                .Parent = Pan_Redeem
                .Name = "Lbl_Redeem_Notify"
                .Text = "Redeem Notify Points :"
                .AutoSize = False
                .TextAlign = ContentAlignment.MiddleRight
                ' Cmb_Type.Top equals Lbl_Type.Top (64), so this is the third row.
                .Top = Cmb_Type.Top
                .Width = Lbl_Redeem_MinBal.Width
                .Left = Lbl_Redeem_MinBal.Left
                .Height = 21
                .Font = Lbl_Id.Font
            End With

            With Txt_Redeem_Notify
                .Parent = Pan_Redeem
                .Name = "Txt_Redeem_Notify"
                .Text = ""
                .Format = Bp_TextBox.Bp_Text_Format.Numeric_Format
                .Top = Lbl_Redeem_Notify.Top
                .Width = Txt_Redeem_MinBal.Width
                .Left = Txt_Redeem_MinBal.Left
                .Height = Lbl_Id.Height
                .Font = Lbl_Id.Font
            End With

            '-----------
            '---GRID---
            '-----------
            With Dgv_Loyalty
                .Parent = Pan_Body
                .Name = "Dgv_Loyalty"
                .Top = 5
                .Left = 0
                ' The loyalty grid takes the left half of the body, 5 pixels down, at a fixed
                ' 192-pixel height.
                .Width = Pan_Body.ClientSize.Width * 0.5
                .Height = 192
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
                .BorderStyle = BorderStyle.None
                .Font = New Font("verdana", 9, FontStyle.Regular)
                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 30
                ' With scroll bars off, what shows is bounded by the fixed height: 192 minus the
                ' 40-pixel header leaves 152 pixels, five full 30-pixel rows.
                .ScrollBars = ScrollBars.None
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .StandardTab = True

                ' Colours come from the user colour variables, so the grids follow the same colour
                ' settings as the rest of the screen.
                .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor
                .RowHeadersDefaultCellStyle.BackColor = UserColourTextBackColor
                .RowHeadersDefaultCellStyle.ForeColor = UserColourLabelForeColor
                .RowHeadersDefaultCellStyle.SelectionBackColor = UserColourBackColor
                .RowHeadersDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor
                .RowsDefaultCellStyle.BackColor = UserColourTextBackColor
                .RowsDefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                .RowsDefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor
                .BackgroundColor = UserColourTextBackColor
                .GridColor = UserColourGridLineColor

                .ColumnCount = 6
                ' One row is created first so that Rows(0) exists for the height assignment below.
                .RowCount = 1
                .Rows(0).Height = .RowTemplate.MinimumHeight

                With .Columns(0)
                    .Name = FlexLoy_Sno
                    .HeaderText = "Sno"
                    ' The visible column widths are 0.1 + 0.3 + 0.3 + 0.15 + 0.15 = 1.0 of the
                    ' grid width. On a 500-pixel grid that is 50, 150, 150, 75 and 75 pixels. The
                    ' hidden sixth column gets no width.
                    .Width = Dgv_Loyalty.Width * 0.1
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    ' The Tag string is the only per-column marker set here. Serial columns get
                    ' DISABLED, input columns get TABSTOP plus a value kind: MONEY for the amount
                    ' columns, NUMERIC for reward points.
                    .Tag = "DISABLED"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(1)
                    .Name = FlexLoy_StartAmt
                    .HeaderText = "Start Amt"
                    .Width = Dgv_Loyalty.Width * 0.3
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "TABSTOP MONEY"
                    Dgv_Loyalty(.Name) = 0
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(2)
                    .Name = FlexLoy_EndAmt
                    .HeaderText = "End Amt"
                    .Width = Dgv_Loyalty.Width * 0.3
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "TABSTOP MONEY"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(3)
                    .Name = FlexLoy_Every
                    .HeaderText = "Every"
                    .Width = Dgv_Loyalty.Width * 0.15
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "TABSTOP MONEY"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                With .Columns(4)
                    .Name = FlexLoy_RewardPoint
                    .HeaderText = "Reward Point"
                    .Width = Dgv_Loyalty.Width * 0.15
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "TABSTOP NUMERIC"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                With .Columns(5)
                    .Name = FlexLoy_PrvTotPoint
                    .HeaderText = "Total Point"
                    ' Hidden column that keeps a per-row total point value off screen.
                    .Visible = False
                End With

                ' Sno_Name and First_Column refer to columns by the names assigned just above, so
                ' these lines must stay after the column naming.
                .Sno_Name = .Columns(0).Name
                .First_Column = .Columns(1).Name
                .Allow_AlternateColour = False
                .Clear_Rows(-1, FlexLoy_StartAmt)
                ' After Clear_Rows the grid is resized to six rows, and the serial of the first
                ' row is set to 1.
                .RowCount = 6
                .Item(FlexLoy_Sno, 0).Value = 1
                .ClearSelection()

                ' The loyalty, redeem and gift grids all attach these same four handlers, so each
                ' handler receives events from all three grids.
                AddHandler .CellEnter, AddressOf Dgv_CellEnter
                AddHandler .CellEndEdit, AddressOf Dgv_CellEndEdit
                AddHandler .CellValidating, AddressOf Dgv_CellValidating
                AddHandler .KeyDown, AddressOf Dgv_KeyDown

            End With

            With Dgv_Redeem
                .Parent = Pan_Body
                .Name = "Dgv_Redeem"
                .Top = Dgv_Loyalty.Top
                .Width = Dgv_Loyalty.Width
                ' Mirrors Dgv_Loyalty against the right edge of the body. For a 1000-pixel body
                ' and 500-pixel grids it starts at 501.
                .Left = Pan_Body.ClientSize.Width - Dgv_Loyalty.Left - .Width + 1
                .Height = Dgv_Loyalty.Height
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
                .BorderStyle = BorderStyle.None
                .Font = New Font("verdana", 9, FontStyle.Regular)
                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 30
                .ScrollBars = ScrollBars.None
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .StandardTab = True

                .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor
                .RowHeadersDefaultCellStyle.BackColor = UserColourTextBackColor
                .RowHeadersDefaultCellStyle.ForeColor = UserColourLabelForeColor
                .RowHeadersDefaultCellStyle.SelectionBackColor = UserColourBackColor
                .RowHeadersDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor
                .RowsDefaultCellStyle.BackColor = UserColourTextBackColor
                .RowsDefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                .RowsDefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor
                .BackgroundColor = UserColourTextBackColor
                .GridColor = UserColourGridLineColor

                .ColumnCount = 6
                .RowCount = 1
                .Rows(0).Height = .RowTemplate.MinimumHeight

                With .Columns(0)
                    .Name = FlexRedeem_Sno
                    .HeaderText = "Sno"
                    .Width = Dgv_Redeem.Width * 0.1
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "DISABLED"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(1)
                    .Name = FlexRedeem_StartPoint
                    .HeaderText = "Start Point"
                    .Width = Dgv_Redeem.Width * 0.3
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    ' Here the roles are swapped compared with the loyalty grid. Point columns are
                    ' NUMERIC and the redeem amount is MONEY, while the loyalty grid has MONEY
                    ' amounts and NUMERIC reward points.
                    .Tag = "TABSTOP NUMERIC"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(2)
                    .Name = FlexRedeem_EndPoint
                    .HeaderText = "End Point"
                    .Width = Dgv_Redeem.Width * 0.3
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "TABSTOP NUMERIC"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(3)
                    .Name = FlexRedeem_Every
                    .HeaderText = "Every"
                    .Width = Dgv_Redeem.Width * 0.15
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "TABSTOP NUMERIC"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                With .Columns(4)
                    .Name = FlexRedeem_RewardAmt
                    .HeaderText = "Redeem Amt"
                    .Width = Dgv_Redeem.Width * 0.15
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "TABSTOP MONEY"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                With .Columns(5)
                    .Name = FlexRedeem_PrvTotAmt
                    .HeaderText = "Total Amt"
                    ' Hidden column holding a per-row total amount, the counterpart of the loyalty
                    ' grid's hidden total point.
                    .Visible = False
                End With

                .Sno_Name = .Columns(0).Name
                .First_Column = .Columns(1).Name
                .Allow_AlternateColour = False
                .Clear_Rows(-1, FlexRedeem_StartPoint)
                .RowCount = 6
                .Item(FlexRedeem_Sno, 0).Value = 1
                .ClearSelection()


                AddHandler .CellEnter, AddressOf Dgv_CellEnter
                AddHandler .CellEndEdit, AddressOf Dgv_CellEndEdit
                AddHandler .CellValidating, AddressOf Dgv_CellValidating
                AddHandler .KeyDown, AddressOf Dgv_KeyDown

            End With

            With Dgv_Gift
                .Parent = Pan_Body
                .Name = "Dgv_Gift"
                .Top = Dgv_Loyalty.Top + Dgv_Loyalty.Height
                .Left = Dgv_Loyalty.Left
                ' Left is 0, so the gift grid spans the full body width, sits under the loyalty
                ' grid and fills the remaining body height.
                .Width = Pan_Body.ClientSize.Width - (.Left * 2)
                .Height = Pan_Body.ClientSize.Height - .Top
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
                .BorderStyle = BorderStyle.None
                .Font = New Font("verdana", 9, FontStyle.Regular)
                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 30
                .ScrollBars = ScrollBars.None
                ' The only grid set ReadOnly in this method. Its editing handlers are still
                ' attached below.
                .ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .StandardTab = True

                .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor
                .RowHeadersDefaultCellStyle.BackColor = UserColourTextBackColor
                .RowHeadersDefaultCellStyle.ForeColor = UserColourLabelForeColor
                .RowHeadersDefaultCellStyle.SelectionBackColor = UserColourBackColor
                .RowHeadersDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor
                .RowsDefaultCellStyle.BackColor = UserColourTextBackColor
                ' Selection colours use the general back and label colours instead of the grid
                ' selection colours used by the other two grids.
                .RowsDefaultCellStyle.SelectionBackColor = UserColourBackColor
                .RowsDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor
                .BackgroundColor = UserColourTextBackColor
                .GridColor = UserColourGridLineColor

                ' Five columns with no hidden one. Widths are 0.05 + 0.2 + 0.2 + 0.35 + 0.2 = 1.0
                ' of the grid width.
                .ColumnCount = 5
                .RowCount = 1

                With .Columns(0)
                    .Name = FlexGift_Sno
                    .HeaderText = "Sno"
                    .Width = Dgv_Gift.Width * 0.05
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "DISABLED"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(1)
                    .Name = FlexGift_FromRedeemPoint
                    .HeaderText = "From RedeemAmt"
                    .Width = Dgv_Gift.Width * 0.2
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "TABSTOP MONEY"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(2)
                    .Name = FlexGift_ToRedeemPoint
                    .HeaderText = "To RedeemAmt"
                    .Width = Dgv_Gift.Width * 0.2
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "TABSTOP MONEY"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(3)
                    .Name = FlexGift_Gift
                    .HeaderText = "Gift"
                    .Width = Dgv_Gift.Width * 0.35
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    ' The gift description is the only ALPHA column. Eligible is DISABLED, like
                    ' the serial column.
                    .Tag = "TABSTOP ALPHA"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(4)
                    .Name = FlexGift_Eligble
                    .HeaderText = "Eligible"
                    .Width = Dgv_Gift.Width * 0.2
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .Tag = "DISABLED"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                .Sno_Name = .Columns(0).Name
                .First_Column = .Columns(1).Name
                .Allow_AlternateColour = False
                .Clear_Rows(-1, FlexGift_FromRedeemPoint)
                ' Row count is the number of whole 30-pixel rows below the 40-pixel header. A
                ' 300-pixel grid gives Int(260 / 30) = Int(8.67) = 8. If the grid is shorter than
                ' 70 pixels the count is 0 or less, and this line or the next raises an exception
                ' that the Catch reports.
                .RowCount = Int((.Height - .ColumnHeadersHeight) / .RowTemplate.MinimumHeight)
                .Item(FlexGift_Sno, 0).Value = 1
                .ClearSelection()


                AddHandler .CellEnter, AddressOf Dgv_CellEnter
                AddHandler .CellEndEdit, AddressOf Dgv_CellEndEdit
                AddHandler .CellValidating, AddressOf Dgv_CellValidating
                AddHandler .KeyDown, AddressOf Dgv_KeyDown

            End With

        Catch ex As Exception
            ' Reports the exception together with this form's name and the method name
            ' "DesignForm", shown with the Critical message style.
            ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region


End Class
