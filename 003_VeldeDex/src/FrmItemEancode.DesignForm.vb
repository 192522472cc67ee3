' Lays out one dialog that serves many modes. The mode comes from Prop_Item_Vs, and the same
' designer panels, text boxes and grids are reshaped for each mode instead of each mode having its
' own form. Pan_Top, Pan_Fill and Pan_Bot are stacked and the grids are styled once. Then a single
' branch relabels, re-parents and moves controls, rebuilds Dgv_ProdEancode's columns, sizes the
' form and places it against Me.Owner, and wires the event handlers. Controls such as Lbl_Battery,
' Lbl_Style, Txt_Style and LblEancode carry different captions and positions in different
' branches, so a change to one must be checked in every mode that reuses it. The grid column names
' set here are the names the save routines read back.
Imports Mitenix_Relax_Business.Mod_Property
Imports ZendeNo
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.DateAndTime

Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This lays out the dialog for the mode in Prop_Item_Vs. It applies a shared layout first,
    ''' then one branch per mode, then a data load for modes that need a product code. AddHandler
    ''' calls throughout add a new subscription each time this runs.
    ''' </summary>
    Private Sub DesignForm()
        Try
            ' Only the heading text changes here. A mode not listed leaves Lblformhead as it is,
            ' and the audit heading comes from Prop_Audt_NAme.
            If Item_Vs = Item_Vs_SubMast.IvsM_EanCode_Pricing Then
                ' The heading chain tests Item_Vs, while every layout branch and the final data
                ' load test Prop_Item_Vs, so the heading matches the layout only when both hold
                ' the same mode. Each call passes Me.Width as it stands now, before any branch
                ' below resizes the form, so the heading is laid out against the designer width
                ' and not the final one.
                Set_FormHead_Label(Lblformhead, Me.Width, "Product vs Eancode and Pricing")
            ElseIf Item_Vs = Item_Vs_SubMast.IvsM_EanCode Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Product vs Print Name")
            ElseIf Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Product latest pricing")
            ElseIf Item_Vs = Item_Vs_SubMast.IvsM_Variant_History Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Variant History")
            ElseIf Item_Vs = Item_Vs_SubMast.IvsM_ChqDate_Exclude Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Exclude Chq Date")
            ElseIf Item_Vs = Item_Vs_SubMast.IvsM_Shiping_Address Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Shiping Address")
            ElseIf Item_Vs = Item_Vs_SubMast.IvsM_Agent Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Agent")
            ElseIf Item_Vs = Item_Vs_SubMast.IvsM_serial_History Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Serialized History")
            ElseIf Item_Vs = Item_Vs_SubMast.IvSM_Serial_Item_History Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Serialized Item History")
            ElseIf Item_Vs = Item_Vs_SubMast.IvSM_Metal_Weight Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Metal Weight Calculation")
            ElseIf Item_Vs = Item_Vs_SubMast.IvsM_Dist_Damage Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Damage Stock Lists")
            ElseIf Item_Vs = Item_Vs_SubMast.IvSM_Audit_Report Then
                Set_FormHead_Label(Lblformhead, Me.Width, Prop_Audt_NAme)
            ElseIf Item_Vs = Item_Vs_SubMast.IvsM_Uom_Pricing Then
                Set_FormHead_Label(Lblformhead, Me.Width, "UOM Price Fixing")
            End If
            Dim Ch As Integer = Me.ClientSize.Height
            ' Cw is read before any branch resizes the form, so the shared panels start at the
            ' designer client width.
            Dim Cw As Integer = Me.ClientSize.Width
            ' The grid back colour stays as the form colour only in a mode that has no layout
            ' branch below, such as the plain EanCode mode. Every branch shown later replaces it
            ' with UserColourBackColor.
            Me.BackColor = UserColourGridBackColor

            With GrpFuncKey
                ' GrpFuncKey is pushed to the client bottom and hidden. Pan_Bot and Pan_Lov anchor
                ' to its top, so they end at the bottom edge.
                .Top = Me.ClientSize.Height
                .Visible = False
            End With

            With Pan_Top
                .Left = 0
                ' Pan_Top starts directly under the heading label. A taller heading therefore
                ' pushes Pan_Top down, and through it Pan_Fill, Pan_Eancode, Pan_Price and the
                ' grid as well.
                .Top = Lblformhead.Top + Lblformhead.Height
                ' Cw is still the designer client width here. Branches that change the form's size
                ' set Pan_Top.Width again, and several of them then take the form width from it as
                ' Pan_Top.Width plus 5.
                .Width = Cw
            End With

            With Pan_Bot
                .Left = 0
                ' Sixty pixels is only a starting height. Every branch except damage stock and
                ' audit report recomputes Pan_Bot's height from CmdUpdate. Those two keep this
                ' value, and the damage grid later subtracts it from its own height.
                .Height = 60
                ' The height is set before Top because Top is computed from it.
                .Top = GrpFuncKey.Top - .Height
                .Width = Cw
            End With

            With Pan_Fill
                .Left = 0
                .Top = Pan_Top.Top + Pan_Top.Height
                ' Pan_Fill takes the space between Pan_Top and Pan_Bot, so both must be placed
                ' first. With a 600-pixel client, Pan_Top ending at 90 and Pan_Bot at 540,
                ' Pan_Fill is 450 high.
                .Height = Pan_Bot.Top - .Top
                ' Me.ClientSize.Width still equals Cw here because nothing has resized the form
                ' yet, so Pan_Fill starts with the same width as Pan_Top and Pan_Bot.
                .Width = Me.ClientSize.Width
            End With

            With Pan_Eancode
                ' Pan_Eancode moves into Pan_Fill. Pan_Price follows it into the same parent and
                ' stacks directly below it.
                .Parent = Pan_Fill
                .Left = 0
                .Top = 0
                ' Pan_Eancode takes Pan_Fill's client width, which leaves out any border Pan_Fill
                ' draws, so it fits inside the panel without running past its edge.
                .Width = Pan_Fill.ClientSize.Width
            End With

            With Pan_Price
                .Parent = Pan_Eancode.Parent
                .Left = Pan_Eancode.Left
                .Top = Pan_Eancode.Top + Pan_Eancode.Height
                .Width = Pan_Eancode.Width
            End With

            With Pan_Lov
                .Left = 0
                .Width = Me.ClientSize.Width
                ' Pan_Lov takes 40% of the client height and sits on the bottom edge. On a
                ' 600-pixel client it is 240 high, starting at 360.
                .Height = (Me.ClientSize.Height * 0.4)
                .Top = GrpFuncKey.Top - .Height
                ' Pan_Lov and the Lov_Bp list inside it are hidden here, and no branch in this
                ' method makes either of them visible again.
                .Visible = False
            End With

            With Lov_Bp
                .Visible = False
                .Left = 0
                .Top = 0
                ' Lov_Bp fills Pan_Lov's client area, so it takes the 40% height and bottom-edge
                ' placement worked out for the panel above.
                .Width = Pan_Lov.ClientSize.Width
                .Height = Pan_Lov.ClientSize.Height
                .SetTheme()
                .Visible = False
                ' Lov_Selected is attached in the shared part, so it is wired in every mode,
                ' including modes that never show the list. Each run of this method adds it again.
                AddHandler .Selected, AddressOf Lov_Selected

            End With

            ' The styling from here down to the column setup applies to this grid in all modes.
            ' Later branches move and resize it, replace its columns, and change its read-only
            ' state, selection mode and fonts, but they keep the header colours and the no-border
            ' look set here.
            With Dgv_ProdEancode

                ' The empty area below the last row takes the cell back colour, so it does not
                ' show as a separate block.
                .BackgroundColor = .DefaultCellStyle.BackColor
                ' Resizing must stay disabled for the fixed 40-pixel header height to hold. An
                ' AutoSize mode would recalculate ColumnHeadersHeight.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                ' With visual styles on, header cells are drawn by the system theme and the header
                ' back and fore colours below are ignored.
                .EnableHeadersVisualStyles = False

                ''Row And column headers
                .ColumnHeadersVisible = True
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor

                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None

                ''Selection
                .DefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                ' The selection colours come from the user colour settings, so a highlighted cell
                ' follows the configured theme rather than the system highlight colours.
                .DefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor

                .BorderStyle = BorderStyle.None
                ' This 8-point body font is replaced for the whole grid only in shipping-address
                ' mode, which sets 10 points. The metal-weight, damage and audit branches instead
                ' set fonts column by column through DefaultCellStyle.
                .Font = New Font("verdana", 8, FontStyle.Regular)
                ''readonly is true, user should not be able to add new row
                ''so allow user to add row is false.
                .MultiSelect = False
                ' With no automatic new row at the bottom, RowCount counts only real rows. Loops
                ' that run to RowCount − 1, such as those in UpdateData_Agent and
                ' UpdateData_Metal_Weight, therefore never meet an empty placeholder row.
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                ' Thirty pixels is the minimum row height. Because AutoSizeRowsMode is None, no
                ' row is made taller to fit its content, so the rows stay at this height unless
                ' code sets a larger one.
                .RowTemplate.MinimumHeight = 30
                ' With no scroll bars, rows beyond the visible height are reached only by moving
                ' the current cell.
                .ScrollBars = ScrollBars.None
                ' Read-only is the shared default. Of the branches below, only cheque-date
                ' exclusion turns it off, while the agent, metal-weight, damage and audit branches
                ' set it to True again.
                .ReadOnly = True
                ' Single-cell selection is the shared default. The metal-weight and damage
                ' branches switch this grid to full-row selection, and the audit branch sets
                ' single-cell selection again for the master grid.
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                ' With StandardTab True, Tab leaves the grid for the next control instead of
                ' stepping through cells.
                .StandardTab = True
                .Restrict_New_Rows = True
                .Track_Current_Row = True

                ' The grid stacks under Pan_Price and fills the rest of Pan_Fill. With a 450-pixel
                ' Pan_Fill client, a 60-pixel Pan_Eancode and a 90-pixel Pan_Price, the grid
                ' starts at 150 and is 300 high. Its width must be set before the columns, because
                ' their widths are fractions of it.
                .Top = Pan_Price.Top + Pan_Price.Height
                .Left = Pan_Price.Left
                .Height = Pan_Fill.ClientSize.Height - .Top
                .Width = Pan_Fill.ClientSize.Width - .Left
                ' Setting RowCount while no columns exist adds one text column. ColumnCount then
                ' brings the total to FlexHis_Cols, which must be at least 12 because Columns(11)
                ' is used below.
                .RowCount = 1
                .ColumnCount = FlexHis_Cols

                With .Columns(0)
                    .Name = FlexHis_Sno
                    .HeaderText = "Sno"
                    ' The visible shares add to 1.00 of the grid width: 0.05 + 7 × 0.08 + 0.39.
                    ' Balance and the two invoice columns are hidden and take no share.
                    .Width = Dgv_ProdEancode.Width * 0.05
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' NotSortable on every column stops a header click from reordering the rows,
                    ' so the Sno values, which are written in row order, stay in sequence.
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(1)
                    ' Each column takes its Name from a FlexHis_ constant, so fill code can reach
                    ' cells through .Item(name, row). The cells are then found by name, not by an
                    ' index that would shift if a column were inserted.
                    .Name = FlexHis_Tran_Date
                    .HeaderText = "Date"
                    .Width = Dgv_ProdEancode.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(2)
                    .Name = FlexHis_Tran_RefNo
                    .HeaderText = "No"
                    .Width = Dgv_ProdEancode.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(3)
                    .Name = FlexHis_Tran_Type
                    .HeaderText = "Transaction"
                    .Width = Dgv_ProdEancode.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(4)
                    .Name = FlexHis_Qty
                    .HeaderText = "Qty"
                    .Width = Dgv_ProdEancode.Width * 0.08
                    ' Qty and the price columns are right-aligned in both the header and the
                    ' cells, so the figures line up by their last digit.
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                ''Balance column kept hidden
                With .Columns(5)
                    .Name = FlexHis_Bal
                    .HeaderText = "Balance"
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(6)
                    .Name = FlexHis_MRP
                    .HeaderText = "MRP"
                    .Width = Dgv_ProdEancode.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(7)
                    .Name = FlexHis_Selling
                    .HeaderText = "Selling"
                    .Width = Dgv_ProdEancode.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(8)
                    .Name = FlexHis_Cost
                    .HeaderText = "Cost"
                    .Width = Dgv_ProdEancode.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(9)
                    .Name = FlexHis_Party
                    .HeaderText = "Remarks"
                    ' Remarks takes the largest share, 0.39 of the width, because it is the only
                    ' free-text column in the history.
                    .Width = Dgv_ProdEancode.Width * 0.39
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    ' Wrapping has the same limit here: with AutoSizeRowsMode None, long remarks
                    ' wrap inside the 30-pixel row height.
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                End With
                '''' Invoice columns for the price list history
                With .Columns(10)
                    .Name = FlexHis_Inv_Dt
                    .HeaderText = "Inv Dt"
                    ' The invoice date and invoice number columns are created and named but stay
                    ' hidden, so they take no width in the grid.
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With
                With .Columns(11)
                    .Name = FlexHis_Inv_No
                    .HeaderText = "Inv No"
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                ' Sno_Name must match a column Name set above, because the seed value is written
                ' through it. Row 0 exists only because RowCount was set to 1.
                .Sno_Name = FlexHis_Sno
                .First_Column = FlexHis_Tran_Type
                .Item(.Sno_Name, 0).Value = 1
                ' This clears the initial highlight so no cell shows as selected when the form
                ' opens.
                .CurrentCell.Selected = False
            End With

            ' Dgv_AudDtl gets the shared style in every mode, but it is placed, sized and given
            ' columns only in the audit-report branch.
            With Dgv_AudDtl
                .BackgroundColor = .DefaultCellStyle.BackColor
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False

                ''Row And column headers
                .ColumnHeadersVisible = True
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor

                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None

                ''Selection
                .DefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                .DefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor

                .BorderStyle = BorderStyle.None
                .Font = New Font("verdana", 8, FontStyle.Regular)
                ''readonly is true, user should not be able to add new row
                ''so allow user to add row is false.
                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 30
                .ScrollBars = ScrollBars.None
                .ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .StandardTab = True
                .Restrict_New_Rows = True
                .Track_Current_Row = True
                ' Dgv_AudDtl gets one row here while it has no columns. As with the history grid,
                ' that adds a single text column. The audit branch later sets ColumnCount to
                ' FlexAud_ctrl_Cols and resets the rows.
                .RowCount = 1
            End With

            With Pan_Top
                ' Pan_Top, Pan_Fill and Pan_Bot get their shared colours here. Most branches then
                ' repaint Pan_Top and Pan_Fill with UserColourTextBackColor in all three colour
                ' properties. The damage and audit branches keep the colours set here.
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourBackColor
            End With

            With Pan_Fill
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourTextBackColor
            End With

            With Pan_Bot
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourTextBackColor
                .BackColour2 = UserColourBackColor
            End With

            With Pan_Eancode
                ' Pan_Eancode and Pan_Price sit inside Pan_Fill, and a transparent back colour
                ' lets Pan_Fill's colouring show through both of them.
                .BackColor = Color.Transparent
            End With

            With Pan_Price
                .BackColor = Color.Transparent
            End With

            With LblSearch
                ' The ampersand makes 1 the label's access key, so Alt+1 moves focus to the next
                ' control in tab order. Branches that give LblSearch new text lose that key.
                .Text = "&1. Search"
                .Visible = True
            End With

            With TxtItemName
                ' TextBox_Changed is attached in the shared part, so it runs on every change to
                ' TxtItemName in every mode, including text set by code. Each run of this method
                ' attaches it again.
                AddHandler .TextChanged, AddressOf TextBox_Changed
                .Visible = True
            End With

            ' This one branch serves both EanCode_Pricing and Pricing. The Pricing-only tests
            ' inside it decide what differs: the wider panel, the taller wholesale price panel,
            ' the hidden update button, the Rack, Shelf and Ws fields, and the company grid.
            If Prop_Item_Vs = Item_Vs_SubMast.IvsM_EanCode_Pricing Or Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
                ' The wholesale setting is read once here. Within this method it matters only in
                ' Pricing mode, where a value of 1 makes Pan_Price 40 pixels taller for the Ws
                ' row.
                Cfg_WholeSale = Get_Config_Value(0, 1)

                Dgv_ProdEancode.Visible = False
                With Pan_Top
                    ' Or does not short-circuit, so Check_Item_Uom_found(False) is called on every
                    ' evaluation, even when a module flag is already True. This choice must stay
                    ' in step with the same test at Pan_Bot below: 619 against 519 gives a form
                    ' width of 624 or 524.
                    If (Inst_Module_Multi_Company Or Inst_Module_Multi_Location Or Check_Item_Uom_found(False) = True) And Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
                        .Width = 619
                    Else
                        .Width = 519
                    End If
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With
                If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
                    ' Val reads only a leading number, so an empty or non-numeric setting counts
                    ' as 0 and leaves Pan_Price at its designer height. The extra 40 pixels make
                    ' room for the Ws1 to Ws3 row. They must be added before Pan_Fill is sized
                    ' from Pan_Price below.
                    If Val(Cfg_WholeSale) = 1 Then
                        With Pan_Price
                            .Height = .Height + 40
                        End With

                    End If
                End If
                With Pan_Fill
                    ' Pan_Fill ends at Pan_Price's bottom because the history grid is hidden in
                    ' these modes. Pan_Bot's top is then taken from this height, so these blocks
                    ' must stay in this order.
                    .Height = Pan_Price.Top + Pan_Price.Height
                    ' Pan_Fill takes Pan_Top's width of 519 or 619 pixels, and Pan_Bot then copies
                    ' Pan_Fill, so all three panels stay the same width.
                    .Width = Pan_Top.Width
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With

                With Pan_Bot
                    ' Pan_Bot moves up to sit directly under the shortened Pan_Fill. It does not
                    ' stay anchored to the client bottom as it was in the shared layout.
                    .Top = Pan_Fill.Top + Pan_Fill.Height
                    ' This is the same condition as the width choice above. The extra 100 pixels
                    ' make room in Pan_Bot for Dgv_Comp, which is placed there starting 10 pixels
                    ' from the top.
                    If (Inst_Module_Multi_Company Or Inst_Module_Multi_Location Or Check_Item_Uom_found(False) = True) And Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
                        .Height = CmdUpdate.Height + CmdUpdate.Top * 2 + 100
                    Else
                        ' CmdUpdate.Top × 2 gives Pan_Bot the same margin below the button as
                        ' above it. A 30-pixel button at Top 10 makes Pan_Bot 50 high. Most other
                        ' branches repeat this formula.
                        .Height = CmdUpdate.Height + CmdUpdate.Top * 2
                    End If
                    .Width = Pan_Fill.Width
                End With

                With CmdUpdate
                    .BackColor = UserColourTextBackColor
                    .Visible = True
                    ' Button_Click is attached here for both pricing modes. In Pricing mode the
                    ' button is hidden a few steps later, so in practice the handler is reachable
                    ' only in EanCode_Pricing mode.
                    AddHandler .Click, AddressOf Button_Click
                End With

                With LblSearch
                    ' The new text replaces the &1 access key set in the shared part, and the
                    ' label now names the product shown in the box beside it.
                    .Text = "Product"
                End With

                With TxtItemName
                    ' In these modes the product name is display only: read-only and left out of
                    ' the tab order. Pricing mode turns TabStop back on further down so that focus
                    ' can rest on the name box.
                    .ReadOnly = True
                    .TabStop = False
                End With

                Me.BackColor = UserColourBackColor
                ' Me.Height includes the title bar and borders, so 30 pixels are added on top of
                ' Pan_Bot's bottom edge, which is measured in client coordinates.
                Me.Height = Pan_Bot.Top + Pan_Bot.Height + 30
                ' Both pricing modes turn client-coordinate panel sizes into an outer form size
                ' with the +30 height and +5 width that most branches use.
                Me.Width = Pan_Top.Width + 5
                ' Me.Owner must be set before DesignForm runs. If it is Nothing, this line throws
                ' and the Catch below reports it. The / operator gives a Double that is rounded on
                ' assignment: an owner 101 pixels taller than the form gives 50.5, which rounds to
                ' even, 50.
                Me.Top = (Me.Owner.ClientSize.Height - Me.Height) / 2
                Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2

                If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
                    LblEancode.Visible = False
                    Txt_Eancode.Visible = False
                    ' In Pricing mode the update button is hidden and the price fields below are
                    ' made read-only, so the dialog only displays prices. EanCode_Pricing skips
                    ' this whole block and keeps the button visible.
                    CmdUpdate.Visible = False
                    Pan_Price.Visible = True
                    TxtItemName.TabStop = True
                    ' Cost, Selling and MRP are taken out of the tab order and made read-only, so
                    ' in Pricing mode Tab never stops on a price field.
                    Txt_Cost.TabStop = False
                    Txt_Selling.TabStop = False
                    Txt_MRP.TabStop = False
                    Txt_Selling.ReadOnly = True
                    Txt_MRP.ReadOnly = True
                    Txt_Cost.ReadOnly = True
                    TxtItemName.Focus()


                    ' In Pricing mode, Lbl_Battery and Lbl_Charger, with their text boxes, carry
                    ' Rack and Shelf. The serial-history layout reuses the same controls for
                    ' Battery and Charger.
                    With Lbl_Battery
                        .Parent = Lbl_Selling.Parent
                        .Name = "Lbl_Battery"
                        ' Rack sits on the Selling row and Shelf on the MRP row, each 10 pixels to
                        ' the right of the price box on its row, so the two form a second column
                        ' beside the prices.
                        .Left = Txt_Selling.Right + 10
                        .Top = Txt_Selling.Top
                        .Height = Lbl_Selling.Height
                        .Width = Lbl_Selling.Width
                        .Text = "Rack"
                        .TextAlign = Lbl_Selling.TextAlign
                        .Font = Lbl_Selling.Font
                    End With

                    With Lbl_Charger
                        .Parent = Lbl_Battery.Parent
                        .Name = "Lbl_Charger"
                        .Left = Txt_MRP.Right + 10
                        .Top = Txt_MRP.Top
                        .Height = Lbl_Selling.Height
                        .Width = Lbl_Selling.Width
                        .Text = "Shelf"
                        .TextAlign = Lbl_Selling.TextAlign
                        .Font = Lbl_Selling.Font
                    End With

                    With Txt_Battery
                        .Parent = Lbl_Battery.Parent
                        .Name = "Txt_Battery"
                        .Left = Lbl_Battery.Right + 5
                        .Top = Lbl_Battery.Top
                        ' Txt_Battery and Txt_Charger take Txt_Eancode's height and font but
                        ' Txt_Selling's width. Both are read-only and left out of the tab order,
                        ' so Rack and Shelf are display only.
                        .Height = Txt_Eancode.Height
                        .Width = Txt_Selling.Width
                        .Text = ""
                        .ReadOnly = True
                        .TabStop = False
                        .BackColor = UserColourTextBackColor
                        .TextAlign = HorizontalAlignment.Left
                        .Font = Txt_Eancode.Font
                    End With
                    With Txt_Charger
                        .Parent = Lbl_Battery.Parent
                        .Name = "Txt_Charger"
                        .Left = Lbl_Charger.Right + 5
                        .Top = Lbl_Charger.Top
                        .Height = Txt_Eancode.Height
                        .Width = Txt_Selling.Width
                        .Text = ""
                        .ReadOnly = True
                        .TabStop = False
                        .BackColor = UserColourTextBackColor
                        .TextAlign = HorizontalAlignment.Left
                        .Font = Txt_Eancode.Font

                    End With

                    '''' FOR WS1 , WS2 ,ws3
                    With Lbl_Ws1
                        .Parent = Lbl_Battery.Parent
                        .Name = "Lbl_Ws1"
                        .Text = "Ws1"
                        .Left = Lbl_Cost.Left
                        .TextAlign = Lbl_Cost.TextAlign
                        ' The Ws row sits 10 pixels under the Cost label. These fields are placed
                        ' whether or not the wholesale setting is 1. Only Pan_Price's height
                        ' depends on that setting.
                        .Top = Lbl_Cost.Top + Lbl_Cost.Height + 10
                        .Width = Lbl_Cost.Width
                        .Font = Lbl_Cost.Font
                        .Width = Lbl_Cost.Width
                    End With

                    With Txt_Ws1
                        .Parent = Lbl_Ws1.Parent
                        .Left = Txt_Selling.Left
                        .Width = 80
                        .Font = Txt_Selling.Font
                        .ReadOnly = True
                        .Top = Lbl_Ws1.Top
                    End With

                    With Lbl_Ws2
                        .Parent = Lbl_Cost.Parent
                        .Name = "Lbl_Ws2"
                        .Text = "Ws2"
                        ' Ws1 to Ws3 are chained left to right with 5-pixel gaps, and each label
                        ' and box is 80 wide. With Txt_Ws1 at Left 100: Txt_Ws1 runs 100–180,
                        ' Lbl_Ws2 185–265, Txt_Ws2 270–350, Lbl_Ws3 355–435 and Txt_Ws3 440–520.
                        .Left = Txt_Ws1.Right + 5
                        .Width = Txt_Ws1.Width
                        .TextAlign = Lbl_Cost.TextAlign
                        .Top = Lbl_Ws1.Top
                        .Width = Txt_Ws1.Width
                        .Font = Lbl_Cost.Font
                    End With

                    With Txt_Ws2
                        .Parent = Lbl_Ws1.Parent
                        .Left = Lbl_Ws2.Right + 5
                        .Width = Txt_Ws1.Width
                        .Font = Txt_Selling.Font
                        .Top = Lbl_Ws2.Top
                        ' BringToFront keeps Txt_Ws2 drawn above any sibling it overlaps in the
                        ' shared parent.
                        .BringToFront()
                        .ReadOnly = True
                    End With

                    With Lbl_Ws3
                        .Parent = Lbl_Cost.Parent
                        .Name = "Lbl_Ws3"
                        .Text = "Ws3"
                        .Left = Txt_Ws2.Right + 5
                        .Width = Txt_Ws1.Width
                        .TextAlign = Lbl_Cost.TextAlign
                        .Top = Lbl_Ws1.Top
                        .Width = Txt_Ws1.Width
                        .Font = Lbl_Cost.Font
                    End With

                    With Txt_Ws3
                        .Parent = Lbl_Ws1.Parent
                        .Left = Lbl_Ws3.Right + 5
                        .Width = Txt_Ws1.Width
                        .Font = Txt_Selling.Font
                        .Top = Lbl_Ws3.Top
                        .ReadOnly = True
                    End With

                    ' This block sits inside the Pricing-only branch, so the mode test always
                    ' holds here. And binds tighter than Or, so the condition reads as
                    ' (multi-company and no UOM) or (multi-location and no UOM). The company grid
                    ' therefore appears only when no UOM is found.
                    If (Inst_Module_Multi_Company And Check_Item_Uom_found(False) = False) Or (Inst_Module_Multi_Location And Check_Item_Uom_found(False) = False) And Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
                        Dgv_Comp.Visible = True
                    Else
                        Dgv_Comp.Visible = False
                    End If


                End If
                ' In WinForms, reading Visible also checks the parents, so this test is True only
                ' when Dgv_Comp and every container above it, the form included, are showing at
                ' that moment. In EanCode_Pricing mode, nothing above has set Dgv_Comp.Visible.
                If Dgv_Comp.Visible Then

                    With Dgv_Comp
                        .Parent = Pan_Bot
                        .BackgroundColor = .DefaultCellStyle.BackColor
                        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                        .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                        .EnableHeadersVisualStyles = False

                        ''Row And column headers
                        .ColumnHeadersVisible = True
                        .ColumnHeadersHeight = 40
                        .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                        .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                        .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor

                        .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                        .CellBorderStyle = DataGridViewCellBorderStyle.None

                        ''Selection
                        .DefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                        .DefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor

                        .BorderStyle = BorderStyle.None
                        .Font = New Font("verdana", 8, FontStyle.Regular)
                        ''readonly is true, user should not be able to add new row
                        ''so allow user to add row is false.
                        .MultiSelect = False
                        .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                        .AllowUserToAddRows = False
                        .AllowUserToDeleteRows = False
                        .AllowUserToOrderColumns = False
                        .AllowUserToResizeColumns = False
                        .AllowUserToResizeRows = False
                        .RowHeadersVisible = False
                        .RowTemplate.MinimumHeight = 30
                        .ScrollBars = ScrollBars.None
                        .ReadOnly = True
                        .SelectionMode = DataGridViewSelectionMode.CellSelect
                        .StandardTab = True
                        .Restrict_New_Rows = True
                        .Track_Current_Row = True
                        ' Dgv_Comp sits in Pan_Bot 10 pixels from the top and fills the rest of
                        ' its height.
                        .Top = 10
                        .Left = Pan_Price.Left
                        .Height = Pan_Bot.ClientSize.Height - .Top
                        ' Dgv_Comp takes Pan_Fill's full width less its left offset. Pan_Bot was
                        ' given Pan_Fill's width above, so the grid fits within Pan_Bot.
                        .Width = Pan_Fill.Width - .Left
                        .RowCount = 1
                        ' FlexItem_cols must be at least 6, because Columns(5) is set below. Any
                        ' column past index 5 keeps its default settings and no name.
                        .ColumnCount = FlexItem_cols

                        With .Columns(0)
                            .Name = FlexItemComp_Sno
                            .HeaderText = "Sno"
                            ' The shares add to 0.99 of Dgv_Comp's width: 0.1 + 0.25 + 0.24 + 0.15
                            ' + 0.15 + 0.1.
                            .Width = Dgv_Comp.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .SortMode = DataGridViewColumnSortMode.NotSortable

                        End With

                        With .Columns(1)
                            .Name = FlexItemComp_Name
                            .HeaderText = "Company"
                            .Width = Dgv_Comp.Width * 0.25
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        End With

                        With .Columns(2)
                            .Name = FlexItemLoca_Name
                            .HeaderText = "Location"
                            .Width = Dgv_Comp.Width * 0.24
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        End With

                        With .Columns(3)
                            .Name = FlexItem_Batch_Selling
                            .HeaderText = "Selling"
                            .Width = Dgv_Comp.Width * 0.15
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        End With

                        With .Columns(4)
                            .Name = FlexItem_Batch_Mrp
                            .HeaderText = "Mrp"
                            .Width = Dgv_Comp.Width * 0.15
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        End With

                        With .Columns(5)
                            .Name = FlexItem_Stock
                            .HeaderText = "Stock"
                            .Width = Dgv_Comp.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        End With
                        .Sno_Name = FlexItemComp_Sno
                        .First_Column = FlexItemComp_Name
                        .Item(.Sno_Name, 0).Value = 1
                        .CurrentCell.Selected = False
                    End With
                End If
                ' Within this branch only the Pricing test can hold. Dgv_Comp above is shown only
                ' when no UOM is found, and Design_Uom_grid runs only when one is, so the two
                ' layouts never both apply.
                If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Uom_Pricing Or Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
                    ' Check_Item_Uom_found drops and refills the Item_Uom_Mast table on every
                    ' call, so this runs another query for Product_Code. The False argument stops
                    ' it from showing a message when the item has no UOM.
                    If Check_Item_Uom_found(False) = True Then
                        Design_Uom_grid()
                    End If
                End If

            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Variant_History Then

                ' Variant-history layout: Pan_Top becomes 90% of the designer client width, and
                ' the form width follows from it. A 1000-pixel client gives a 900-pixel Pan_Top
                ' and a 905-pixel form.
                With Pan_Top
                    .Width = Me.ClientSize.Width * 0.9
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With

                With Pan_Fill
                    ' Pan_Fill has a fixed 450-pixel height in this mode. The outer form height
                    ' then works out as Pan_Fill's top plus 450, plus Pan_Bot's height, plus 30.
                    .Height = 450
                    .Width = Pan_Top.Width
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With

                With Pan_Bot
                    .Top = Pan_Fill.Top + Pan_Fill.Height
                    .Height = CmdUpdate.Height + CmdUpdate.Top * 2
                    .Width = Pan_Fill.Width
                End With

                With Pan_Price
                    ' Pan_Price grows by 60 pixels to hold the extra rows added below, and the
                    ' grid is then re-stacked under the taller panel.
                    .Height += 60
                End With

                With Dgv_ProdEancode
                    .Top = Pan_Price.Top + Pan_Price.Height
                    ' The grid now starts lower, but Pan_Fill stays fixed at 450, so the 60 pixels
                    ' Pan_Price gained come straight out of the grid's height.
                    .Height = Pan_Fill.ClientSize.Height - .Top
                End With

                With CmdUpdate
                    .BackColor = UserColourTextBackColor
                    .Text = "&Ok"
                    .Visible = True
                    AddHandler .Click, AddressOf Button_Click
                End With

                With LblSearch
                    .Text = "Product"
                End With
                With TxtItemName
                    .ReadOnly = True
                    .TabStop = False
                End With
                Me.BackColor = UserColourBackColor
                Me.Height = Pan_Bot.Top + Pan_Bot.Height + 30
                Me.Width = Pan_Top.Width + 5
                Me.Top = (Me.Owner.ClientSize.Height - Me.Height) / 2
                Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2

                LblEancode.Visible = False
                Txt_Eancode.Visible = False
                CmdUpdate.Visible = False
                Pan_Price.Visible = True
                TxtItemName.TabStop = True
                Txt_Cost.TabStop = False
                Txt_Selling.TabStop = False
                Txt_MRP.TabStop = False
                Txt_Selling.ReadOnly = True
                Txt_MRP.ReadOnly = True
                Txt_Cost.ReadOnly = True

                ' Lbl_Varaint and Txt_Varaint take the exact position of the Eancode label and
                ' box, which are hidden in this mode, so the variant appears where the barcode
                ' would otherwise be.
                With Lbl_Varaint
                    .Parent = LblEancode.Parent
                    .Name = "Lbl_Varaint"
                    .Left = LblEancode.Left
                    .Top = LblEancode.Top
                    .Height = LblEancode.Height
                    .Width = LblEancode.Width
                    .Text = "Varaint"
                    .TextAlign = LblEancode.TextAlign
                    .Font = LblEancode.Font
                End With

                With Txt_Varaint
                    .Parent = LblEancode.Parent
                    .Name = "Txt_Varaint"
                    .Left = Txt_Eancode.Left
                    .Top = Txt_Eancode.Top
                    .Height = Txt_Eancode.Height
                    .Width = Txt_Eancode.Width
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Eancode.Font

                End With

                ' Lbl_Brand and Txt_Brand take the Selling field's original slot. Selling is moved
                ' afterwards, so these copies must come before the move.
                With Lbl_Brand
                    .Parent = Lbl_Selling.Parent
                    .Name = "Lbl_Brand"
                    .Left = Lbl_Selling.Left
                    .Top = Lbl_Selling.Top
                    .Height = Lbl_Selling.Height
                    .Width = Lbl_Selling.Width
                    .Text = "Brand"
                    .TextAlign = Lbl_Selling.TextAlign
                    .Font = Lbl_Selling.Font
                End With

                With Txt_Brand
                    .Parent = Txt_Selling.Parent
                    .Name = "Txt_Brand"
                    .Left = Txt_Selling.Left
                    .Top = Txt_Selling.Top
                    .Height = Txt_Selling.Height
                    .Width = Txt_Selling.Width
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Selling.Font

                End With

                ' Selling moves so that its right edge meets TxtItemName's right edge. With
                ' TxtItemName at Left 100 and Width 400, Txt_Selling lands at Left 400, and
                ' Lbl_Selling sits immediately to its left.
                With Txt_Selling
                    .Width = 100
                    .Left = TxtItemName.Left + TxtItemName.Width - .Width
                End With
                With Lbl_Selling
                    .Left = Txt_Selling.Left - .Width
                End With

                ' Style, Colour, Size and Design follow the same pattern: the new field takes the
                ' old slot, and MRP and Cost then line up under the moved Selling field.
                With Lbl_Style
                    .Parent = Lbl_Mrp.Parent
                    .Name = "Lbl_Style"
                    .Left = Lbl_Mrp.Left
                    .Top = Lbl_Mrp.Top
                    .Height = Lbl_Mrp.Height
                    .Width = Lbl_Mrp.Width
                    .Text = "Style"
                    .TextAlign = Lbl_Mrp.TextAlign
                    .Font = Lbl_Mrp.Font
                End With

                With Txt_Style
                    .Parent = Txt_MRP.Parent
                    .Name = "Txt_Style"
                    .Left = Txt_MRP.Left
                    .Top = Txt_MRP.Top
                    .Height = Txt_MRP.Height
                    .Width = Txt_MRP.Width
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_MRP.Font
                End With

                With Txt_MRP
                    .Width = Txt_Selling.Width
                    .Left = Txt_Selling.Left
                End With

                With Lbl_Mrp
                    .Left = Lbl_Selling.Left
                End With

                With Lbl_Colour
                    .Parent = Lbl_Cost.Parent
                    .Name = "Lbl_Colour"
                    .Left = Lbl_Cost.Left
                    .Top = Lbl_Cost.Top
                    .Height = Lbl_Cost.Height
                    .Width = Lbl_Cost.Width
                    .Text = "Colour"
                    .TextAlign = Lbl_Cost.TextAlign
                    .Font = Lbl_Cost.Font
                End With

                With Txt_Colour
                    .Parent = Txt_Cost.Parent
                    .Name = "Txt_Colour"
                    .Left = Txt_Cost.Left
                    .Top = Txt_Cost.Top
                    .Height = Txt_Cost.Height
                    .Width = Txt_Cost.Width
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Cost.Font

                End With

                With Txt_Cost
                    .Width = Txt_Selling.Width
                    .Left = Txt_Selling.Left
                End With

                With Lbl_Cost
                    .Left = Lbl_Selling.Left
                End With

                With Lbl_Size
                    .Parent = Lbl_Colour.Parent
                    .Name = "Lbl_Size"
                    .Left = Lbl_Colour.Left
                    ' Size and Design stack under Colour with 4-pixel gaps. With 23-pixel labels
                    ' and Colour at Top T, Size starts at T+27 and Design at T+54.
                    .Top = Lbl_Colour.Top + Lbl_Colour.Height + 4
                    .Height = Lbl_Colour.Height
                    .Width = Lbl_Colour.Width
                    .Text = "Size"
                    .TextAlign = Lbl_Colour.TextAlign
                    .Font = Lbl_Colour.Font
                End With

                With Txt_Size
                    .Parent = Txt_Colour.Parent
                    .Name = "Txt_Size"
                    .Left = Txt_Colour.Left
                    .Top = Lbl_Size.Top
                    .Height = Txt_Colour.Height
                    .Width = Txt_Colour.Width
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Colour.Font
                End With

                ' Stock takes the right-hand column on the Size row, under the moved Cost box. It
                ' uses the numeric text format and is read-only.
                With Txt_Stock
                    .Parent = Txt_Selling.Parent
                    .Name = "Txt_Stock"
                    .Top = Lbl_Size.Top
                    .Left = Txt_Selling.Left
                    .Width = Txt_Selling.Width
                    .Height = Txt_Selling.Height
                    .Text = ""
                    .Font = Txt_Selling.Font
                    .Format = Bp_TextBox.Bp_Text_Format.Numeric
                    .ReadOnly = True
                    .BackColor = UserColourTextBackColor
                    .TabStop = False
                End With
                With Lbl_Stock
                    .Parent = Txt_Selling.Parent
                    .Name = "Lbl_Stock"
                    .Top = Lbl_Size.Top
                    .Left = Lbl_Selling.Left
                    .Width = Lbl_Selling.Width
                    .Height = Lbl_Selling.Height
                    .Text = "Stock"
                    .TextAlign = Lbl_Selling.TextAlign
                    .Font = Lbl_Selling.Font
                End With

                With Lbl_Design
                    .Parent = Lbl_Size.Parent
                    .Name = "Lbl_Design"
                    .Left = Lbl_Size.Left
                    .Top = Lbl_Size.Top + Lbl_Size.Height + 4
                    .Height = Lbl_Size.Height
                    .Width = Lbl_Size.Width
                    .Text = "Design"
                    .TextAlign = Lbl_Size.TextAlign
                    .Font = Lbl_Size.Font
                End With

                With Txt_Design
                    .Parent = Txt_Size.Parent
                    .Name = "Txt_Design"
                    .Left = Txt_Size.Left
                    .Top = Lbl_Design.Top
                    .Height = Txt_Size.Height
                    .Width = Txt_Size.Width
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Size.Font
                End With
                TxtItemName.Focus()

            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_serial_History Then
                With Pan_Top
                    ' The serial-history layout follows the variant layout: 90% of the designer
                    ' width, a fixed 450-pixel Pan_Fill, and a grid that loses the 60 pixels
                    ' Pan_Price gains.
                    .Width = Me.ClientSize.Width * 0.9
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With

                With Pan_Fill
                    .Height = 450
                    .Width = Pan_Top.Width
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With

                With Pan_Bot
                    .Top = Pan_Fill.Top + Pan_Fill.Height
                    .Height = (CmdUpdate.Height + (CmdUpdate.Top * 2))
                    .Width = Pan_Fill.Width
                End With

                With Pan_Price
                    .Height += 60
                End With

                With Dgv_ProdEancode
                    .Top = Pan_Price.Top + Pan_Price.Height
                    .Height = Pan_Fill.ClientSize.Height - .Top
                End With

                With CmdUpdate
                    .BackColor = UserColourTextBackColor
                    .Text = "&Ok"
                    .Visible = True
                    AddHandler .Click, AddressOf Button_Click
                End With

                With LblSearch
                    .Text = "Product"
                End With

                With TxtItemName
                    .ReadOnly = True
                    .TabStop = False
                End With

                Me.BackColor = UserColourBackColor
                Me.Height = Pan_Bot.Top + Pan_Bot.Height + 30
                Me.Width = Pan_Top.Width + 5
                Me.Top = (Me.Owner.ClientSize.Height - Me.Height) / 2
                Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2
                LblEancode.Visible = False
                Txt_Eancode.Visible = False
                CmdUpdate.Visible = False
                Pan_Price.Visible = True
                TxtItemName.TabStop = True
                ' Pan_Price ends up hidden in this mode. Lbl_Imei and the fields below are
                ' parented to Pan_Fill directly, so they stay visible.
                Pan_Price.Visible = False

                With Lbl_Varaint
                    .Parent = LblEancode.Parent
                    .Name = "Lbl_Varaint"
                    .Left = LblEancode.Left
                    .Top = LblEancode.Top
                    .Height = LblEancode.Height
                    .Width = LblEancode.Width
                    ' This is the same Lbl_Varaint control that variant mode captions Varaint.
                    ' Here it reads Serialized.
                    .Text = "Serialized"
                    .TextAlign = LblEancode.TextAlign
                    .Font = LblEancode.Font
                End With

                With Txt_Varaint
                    .Parent = LblEancode.Parent
                    .Name = "Txt_Varaint"
                    .Left = Txt_Eancode.Left
                    .Top = Txt_Eancode.Top
                    .Height = Txt_Eancode.Height
                    ' Unlike variant mode, this box spans the product name's width, and the IMEI,
                    ' Battery, Charger and Serial boxes below copy that width.
                    .Width = TxtItemName.Width
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Eancode.Font
                End With

                With Lbl_Imei
                    ' Control coordinates are relative to the parent. Lbl_Imei is placed in
                    ' Pan_Fill using Lbl_Varaint's coordinates, which are measured inside
                    ' LblEancode's parent, so the rows line up only while that parent sits at
                    ' Pan_Fill's top-left corner.
                    .Parent = Pan_Fill
                    .Name = "Lbl_Imei"
                    .Left = Lbl_Varaint.Left
                    ' Each row sits 5 pixels below the one above. With 23-pixel labels,
                    ' Serialized, IMEI, Battery, Charger and Serial No start at 0, 28, 56, 84 and
                    ' 112 pixels from Lbl_Varaint's top.
                    .Top = Lbl_Varaint.Top + Lbl_Varaint.Height + 5
                    .Height = Lbl_Varaint.Height
                    .Width = Lbl_Varaint.Width
                    .Text = "IMEI"
                    .TextAlign = Lbl_Varaint.TextAlign
                    .Font = Lbl_Varaint.Font
                End With

                With Txt_Imei
                    .Parent = Lbl_Imei.Parent
                    .Name = "Txt_Imei"
                    .Left = Txt_Varaint.Left
                    .Top = Lbl_Imei.Top
                    .Height = Txt_Varaint.Height
                    .Width = Txt_Varaint.Width
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Varaint.Font
                End With

                ' Lbl_Battery, Txt_Battery, Lbl_Charger and Txt_Charger are the same controls that
                ' Pricing mode shows as Rack and Shelf. Each branch sets its own text and
                ' position.
                With Lbl_Battery
                    .Parent = Lbl_Imei.Parent
                    .Name = "Lbl_Battery"
                    .Left = Lbl_Imei.Left
                    .Top = Lbl_Imei.Top + Lbl_Imei.Height + 5
                    .Height = Lbl_Imei.Height
                    .Width = Lbl_Imei.Width
                    .Text = "Battery"
                    .TextAlign = Lbl_Imei.TextAlign
                    .Font = Lbl_Imei.Font
                End With
                With Txt_Battery
                    .Parent = Txt_Imei.Parent
                    .Name = "Txt_Imei"
                    .Left = Txt_Imei.Left
                    .Top = Lbl_Battery.Top
                    .Height = Txt_Imei.Height
                    .Width = Txt_Imei.Width
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Imei.Font
                End With

                With Lbl_Charger
                    .Parent = Lbl_Imei.Parent
                    .Name = "Lbl_Charger"
                    .Left = Lbl_Imei.Left
                    .Top = Lbl_Battery.Top + Lbl_Battery.Height + 5
                    .Height = Lbl_Battery.Height
                    .Width = Lbl_Battery.Width
                    .Text = "Charger"
                    .TextAlign = Lbl_Battery.TextAlign
                    .Font = Lbl_Battery.Font
                End With
                With Txt_Charger
                    .Parent = Lbl_Imei.Parent
                    .Name = "Txt_Charger"
                    .Left = Txt_Battery.Left
                    .Top = Lbl_Charger.Top
                    .Height = Txt_Battery.Height
                    .Width = Txt_Battery.Width
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Battery.Font
                End With
                With Lbl_Serial
                    .Parent = Lbl_Imei.Parent
                    .Name = "Lbl_Serial"
                    .Left = Lbl_Imei.Left
                    .Top = Lbl_Charger.Top + Lbl_Charger.Height + 5
                    .Height = Lbl_Charger.Height
                    .Width = Lbl_Charger.Width
                    .Text = "Serial No"
                    .TextAlign = Lbl_Charger.TextAlign
                    .Font = Lbl_Charger.Font
                End With
                With Txt_Serial
                    .Parent = Lbl_Imei.Parent
                    .Name = "Txt_Serial"
                    .Left = Txt_Charger.Left
                    .Top = Lbl_Serial.Top
                    .Height = Txt_Charger.Height
                    .Width = Txt_Charger.Width
                    .Text = ""
                    .ReadOnly = True
                    .TabStop = False
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Charger.Font
                End With
                With Lbl_Status
                    .Parent = Lbl_Imei.Parent
                    .Name = "Lbl_Status"
                    ' The status caption sits 15 pixels under the Serial row, a wider gap than the
                    ' 5 pixels between the field rows above it.
                    .Top = Lbl_Serial.Top + Lbl_Serial.Height + 15
                    .Left = Lbl_Serial.Left
                    .Width = 180
                    .Height = 20
                    .Text = "Current Status Is : "
                    .TextAlign = Lbl_Selling.TextAlign
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                End With

                With lbl_Status_Dynamic
                    .Parent = Lbl_Imei.Parent
                    .Name = "lbl_Status_Dynamic"
                    .Top = Lbl_Status.Top
                    ' The status text starts 5 pixels after the fixed 180-pixel caption. It is
                    ' left blank here.
                    .Left = Lbl_Status.Right + 5
                    .Width = 150
                    .Height = 20
                    .Text = ""
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                End With
                TxtItemName.Focus()
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvSM_Serial_Item_History Then
                Dgv_ProdEancode.Visible = False
                Txt_Eancode.Visible = False
                LblEancode.Visible = False
                Pan_Price.Visible = False
                ' Align_Serial_Item_History_Column returns the optional column names as one
                ' comma-separated string. In the loop below, only IMEI, BATTERY, SERIAL and
                ' CHARGER have any effect.
                Dim Dtl As String = Align_Serial_Item_History_Column()
                Dim Dtl_Array() As String = Dtl.Split(",")
                Dim Temp_Cnt As Integer
                Dim Item_Cnt As Integer
                ' These flags start at 0 because Visual Basic sets Integer locals to zero when
                ' they are declared. The loop below can only raise them to 1.
                Dim Imei_No As Integer
                Dim Batery_No As Integer
                Dim Serial_No As Integer
                Dim Charger_No As Integer
                ' Each flag is set to 1 rather than counted, so a name listed twice still adds
                ' only one column. Matching ignores case but not spaces. Split keeps a blank that
                ' follows a comma as part of the next token, so " SERIAL" does not match. An empty
                ' list yields one empty token and no optional columns.
                For Temp_Cnt = 0 To Dtl_Array.Count - 1
                    If Dtl_Array(Temp_Cnt).ToString.ToUpper = "IMEI" Then
                        Imei_No = 1
                    ElseIf Dtl_Array(Temp_Cnt).ToString.ToUpper = "BATTERY" Then
                        Batery_No = 1
                    ElseIf Dtl_Array(Temp_Cnt).ToString.ToUpper = "SERIAL" Then
                        Serial_No = 1
                    ElseIf Dtl_Array(Temp_Cnt).ToString.ToUpper = "CHARGER" Then
                        Charger_No = 1
                    End If
                Next
                ' Item_Cnt runs from 0 to 4. It drives the column count and the width choices
                ' below, where fewer than three optional columns get wider IMEI, Party and Date
                ' columns.
                Item_Cnt = Imei_No + Batery_No + Serial_No + Charger_No
                ' The added count stays in FlexSer_Cols once this line runs. Before it,
                ' FlexSer_Cols must be at least 10 so that every Columns(Item_No) below exists:
                ' Sno, two hidden columns and seven trailing columns. With IMEI and SERIAL found,
                ' Item_Cnt is 2, the last index used is 11, and 12 columns are needed.
                FlexSer_Cols += Item_Cnt
                ' Pan_Top takes 95% of the designer client width at a fixed 50 pixels high, and
                ' the form width becomes that plus 5.
                With Pan_Top
                    .Width = Me.ClientSize.Width * 0.95
                    .Height = 50
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With
                With Pan_Fill
                    ' Pan_Fill takes 80% of the designer client height. The outer form height then
                    ' works out as Pan_Fill's top plus this height, plus Pan_Bot's height, plus
                    ' 30.
                    .Height = Me.ClientSize.Height * 0.8
                    .Width = Pan_Top.Width
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With
                With Pan_Bot
                    .Top = Pan_Fill.Top + Pan_Fill.Height
                    .Height = (CmdUpdate.Height + (CmdUpdate.Top * 2))
                    .Width = Pan_Fill.Width
                End With
                With LblSearch
                    .Text = "Product"
                End With
                With TxtItemName
                    .ReadOnly = True
                    .TabStop = False
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                End With
                Me.BackColor = UserColourBackColor
                Me.Height = Pan_Bot.Top + Pan_Bot.Height + 30
                Me.Width = Pan_Top.Width + 5
                Me.Top = (Me.Owner.ClientSize.Height - Me.Height) / 2
                Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2
                With Dgv_Comp
                    ' In this mode Dgv_Comp moves into Pan_Fill and acts as the history grid,
                    ' while Dgv_ProdEancode was hidden at the start of the branch.
                    .Parent = Pan_Fill
                    .BackgroundColor = .DefaultCellStyle.BackColor
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    .EnableHeadersVisualStyles = False

                    ''Row And column headers
                    .ColumnHeadersVisible = True
                    .ColumnHeadersHeight = 40
                    .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                    .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                    .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor

                    ' Raised header and cell borders, with a single fixed border around the grid,
                    ' set this grid apart from the borderless grids of the other modes.
                    .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised
                    .CellBorderStyle = DataGridViewCellBorderStyle.Raised


                    .DefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                    .DefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor

                    .BorderStyle = BorderStyle.FixedSingle
                    .Font = New Font("verdana", 8, FontStyle.Regular)
                    ''readonly is true, user should not be able to add new row
                    ''so allow user to add row is false.
                    .MultiSelect = False
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToOrderColumns = False
                    .AllowUserToResizeColumns = False
                    .AllowUserToResizeRows = False
                    .RowHeadersVisible = False
                    .RowTemplate.MinimumHeight = 30
                    ' This is the only grid in the method given a horizontal scroll bar, because
                    ' its column widths can add up to more than its own width.
                    .ScrollBars = ScrollBars.Horizontal
                    .ReadOnly = True
                    .SelectionMode = DataGridViewSelectionMode.CellSelect
                    .StandardTab = True
                    .Restrict_New_Rows = True
                    .Track_Current_Row = True

                    ' The grid starts 18 pixels down inside Pan_Fill and fills the rest of its
                    ' client area, both down and across.
                    .Top = 18
                    .Left = 0
                    .Height = Pan_Fill.ClientSize.Height - .Top
                    .Width = Pan_Fill.ClientSize.Width - .Left
                    .RowCount = 1
                    .ColumnCount = FlexSer_Cols

                    With .Columns(0)
                        .Name = FlexSer_Sno
                        .HeaderText = "Sno"
                        ' Widths in this grid are fractions of Dgv_ProdEancode's width from the
                        ' shared layout, not of Dgv_Comp's own width. With all four optional
                        ' columns present, the visible shares add to 1.01 of it: 0.03 + 0.14 + 0.1
                        ' + 0.1 + 0.11 + 0.1 + 0.05 + 0.06 × 3 + 0.1 + 0.1.
                        .Width = Dgv_ProdEancode.Width * 0.03
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    End With

                    With .Columns(1)
                        .Name = FlexSer_SerNo
                        ' The two columns after Sno are named FlexSer_SerNo and FlexSer_ItemCode.
                        ' They get no header text and no width, and they stay hidden.
                        .Visible = False
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    End With
                    With .Columns(2)
                        .Name = FlexSer_ItemCode
                        .Visible = False
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    End With

                    ' Optional columns start at index 3, after Sno and the two hidden columns.
                    ' They always come in the order IMEI, Battery, Charger, Serial, whatever order
                    ' the names arrived in. After each one, Item_No points at the next free index,
                    ' and the seven fixed trailing columns follow from there.
                    Dim Item_No As Integer = 3
                    If Imei_No = 1 Then
                        With .Columns(Item_No)
                            .Name = FlexSer_IMEI_No
                            .HeaderText = "IMEI"

                            ' With fewer than three optional columns, IMEI, Party and Date take
                            ' 0.17, 0.2 and 0.3 instead of 0.14, 0.1 and 0.1, taking up the room
                            ' the absent columns would use.
                            If Item_Cnt < 3 Then
                                .Width = Dgv_ProdEancode.Width * 0.17
                            Else
                                .Width = Dgv_ProdEancode.Width * 0.14
                            End If

                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        End With
                        ' After each optional column, Item_No moves on by one. With only IMEI and
                        ' Charger present, IMEI is at 3, Charger at 4, and Transaction starts at
                        ' 5.
                        Item_No += 1
                    End If
                    If Batery_No = 1 Then
                        With .Columns(Item_No)
                            .Name = FlexSer_Batery_No
                            .HeaderText = "Battery"
                            .Width = Dgv_ProdEancode.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        End With
                        Item_No += 1
                    End If
                    If Charger_No = 1 Then
                        With .Columns(Item_No)
                            .Name = FlexSer_Charger_No
                            .HeaderText = "Charger"
                            .Width = Dgv_ProdEancode.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        End With
                        Item_No += 1
                    End If
                    If Serial_No = 1 Then
                        With .Columns(Item_No)
                            .Name = FlexSer_Serial_No
                            .HeaderText = "Serial"
                            .Width = Dgv_ProdEancode.Width * 0.11
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        End With
                        Item_No += 1
                    End If

                    ' The seven trailing columns always exist. With no optional columns they take
                    ' indexes 3 to 9, and with all four they take 7 to 13.
                    With .Columns(Item_No)
                        .Name = FlexSer_TranType
                        .HeaderText = "Transaction"
                        .Width = Dgv_ProdEancode.Width * 0.1
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        Item_No += 1
                    End With
                    With .Columns(Item_No)
                        .Name = FlexSer_Age
                        .HeaderText = "Age"
                        .Width = Dgv_ProdEancode.Width * 0.05
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        Item_No += 1
                    End With
                    With .Columns(Item_No)
                        .Name = FlexSer_NetCost
                        .HeaderText = "Netcost"
                        .Width = Dgv_ProdEancode.Width * 0.06
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable

                        Item_No += 1
                    End With
                    With .Columns(Item_No)
                        .Name = FlexSer_Selling
                        .HeaderText = "Selling"
                        .Width = Dgv_ProdEancode.Width * 0.06
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        Item_No += 1
                    End With
                    With .Columns(Item_No)
                        .Name = FlexSer_Mrp
                        .HeaderText = "MRP"
                        .Width = Dgv_ProdEancode.Width * 0.06
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        Item_No += 1
                    End With
                    With .Columns(Item_No)
                        .Name = FlexSer_Party
                        .HeaderText = "Party"
                        If Item_Cnt < 3 Then
                            .Width = Dgv_ProdEancode.Width * 0.2
                        Else
                            .Width = Dgv_ProdEancode.Width * 0.1
                        End If
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        Item_No += 1
                    End With
                    With .Columns(Item_No)
                        .Name = FlexSer_TranDate
                        .HeaderText = "Date"
                        If Item_Cnt < 3 Then
                            .Width = Dgv_ProdEancode.Width * 0.3
                        Else
                            .Width = Dgv_ProdEancode.Width * 0.1
                        End If
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    End With
                    .Sno_Name = FlexSer_Sno
                    ' First_Column points at Transaction, the first trailing column, whatever
                    ' index it ended up at.
                    .First_Column = FlexSer_TranType
                    .Item(.Sno_Name, 0).Value = 1
                    .CurrentCell.Selected = False
                End With
                ' This call receives the same 0/1 flags that the optional columns were built from.
                Fill_Serial_Item_History(Imei_No, Batery_No, Charger_No, Serial_No)
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_ChqDate_Exclude Then
                With Pan_Top
                    ' The dialog width is derived from CmdUpdate's designer position: Pan_Top is
                    ' CmdUpdate's right edge plus 5, and the form is 5 more.
                    .Width = CmdUpdate.Left + CmdUpdate.Width + 5
                    ' Pan_Top is hidden with zero height, so Pan_Fill starts directly under the
                    ' heading.
                    .Height = 0
                    .Visible = False
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With
                With Pan_Bot
                    ' Pan_Bot uses the usual button-margin height and Pan_Top's width. Its top is
                    ' set only after its height is known, since the top is derived from the
                    ' height.
                    .Height = CmdUpdate.Height + (CmdUpdate.Top * 2)
                    .Width = Pan_Top.Width
                    ' Pan_Bot is anchored to the current client bottom, and Pan_Fill takes
                    ' everything between Pan_Top and Pan_Bot.
                    .Top = Me.ClientSize.Height - .Height
                End With
                With Pan_Fill
                    .Top = Pan_Top.Top + Pan_Top.Height
                    .Height = Pan_Bot.Top - .Top
                    .Width = Pan_Top.Width
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With
                With Pan_Eancode
                    ' Pan_Eancode and Pan_Price are hidden in this mode, so the cheque fields
                    ' below are parented straight to Pan_Fill.
                    .Visible = False
                End With
                With Pan_Price
                    .Visible = False
                End With

                With LblSearch
                    ' LblSearch narrows to 100 pixels and the name box moves in to start 2 pixels
                    ' after it. The date and amount rows below are aligned to these two controls.
                    .Width = 100
                    TxtItemName.Left = .Left + .Width + 2
                End With
                With Lbl_ChqDate
                    ' Lbl_ChqDate copies LblSearch's position but sits in Pan_Fill. With Pan_Top
                    ' collapsed and hidden, the date row takes the search row's place at the top
                    ' of the client area.
                    .Parent = Pan_Fill
                    .Name = "Lbl_ChqDate"
                    .AutoSize = False
                    .Top = LblSearch.Top
                    .Left = LblSearch.Left
                    .Width = LblSearch.Width
                    .Font = LblSearch.Font
                    .Text = "Exclude Date"
                    .TextAlign = LblSearch.TextAlign
                End With
                With Dtp_ChqDate
                    .Parent = Pan_Fill
                    .Name = "Dtp_ChqDate"
                    .Top = Lbl_ChqDate.Top
                    .Left = TxtItemName.Left
                    .Width = 120
                    .Font = New Font(Lbl_ChqDate.Font.Name, Lbl_ChqDate.Font.Size, FontStyle.Regular)
                    .Format = DateTimePickerFormat.Custom
                    ' The fixed dd/MM/yyyy pattern shows the date the same way under any regional
                    ' setting.
                    .CustomFormat = "dd/MM/yyyy"
                    ' The picker opens on the date GetSqlDate returns, and its keys are handled by
                    ' the shared Obj_KeyDown.
                    .Value = GetSqlDate()
                    AddHandler .KeyDown, AddressOf Obj_KeyDown
                End With

                With Txt_ChqAmt_Limit
                    .Parent = Pan_Fill
                    .Name = "Txt_ChqAmt_Limit"
                    .Top = Lbl_ChqDate.Top
                    .Width = Dtp_ChqDate.Width
                    ' The amount box ends at TxtItemName's right edge, and its label sits 2 pixels
                    ' to its left.
                    .Left = TxtItemName.Left + TxtItemName.Width - .Width
                    .Font = Dtp_ChqDate.Font
                    .Format = Bp_TextBox.Bp_Text_Format.MoneyFormat_2
                    .Text = ""
                End With
                With Lbl_ChqAmt_Limit
                    .Parent = Pan_Fill
                    .Name = "Lbl_ChqAmt_Limit"
                    .AutoSize = False
                    .Top = Lbl_ChqDate.Top
                    .Width = Lbl_ChqDate.Width
                    .Left = Txt_ChqAmt_Limit.Left - .Width - 2
                    .Font = LblSearch.Font
                    .Text = "Amount Limit"
                    .TextAlign = Lbl_ChqDate.TextAlign
                End With
                With LblChq_month
                    .Parent = Pan_Fill
                    .Name = "LblChq_month"
                    .Left = Lbl_ChqAmt_Limit.Left
                    ' Load Month sits 5 pixels under the Amount Limit label, and its check box
                    ' lines up with the amount box's left edge.
                    .Top = Lbl_ChqAmt_Limit.Top + Lbl_ChqAmt_Limit.Height + 5
                    .AutoSize = False
                    .Width = Lbl_ChqAmt_Limit.Width
                    .Text = "Load Month"
                    .TextAlign = ContentAlignment.BottomRight
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                End With
                With Chk_ChqExc_Month
                    .Parent = Pan_Fill
                    .Name = "Chk_chqExc_Month"
                    .Top = LblChq_month.Top + 3
                    .Left = Txt_ChqAmt_Limit.Left
                    ' The check box is only 20 pixels wide, enough for the box itself with no
                    ' caption text.
                    .Width = 20
                    .TextAlign = ContentAlignment.MiddleCenter
                    AddHandler Chk_ChqExc_Month.GotFocus, AddressOf Chkbox_GotFocus
                    AddHandler Chk_ChqExc_Month.LostFocus, AddressOf chkbox_LostFocus
                    AddHandler Chk_ChqExc_Month.KeyDown, AddressOf Obj_KeyDown
                    AddHandler Chk_ChqExc_Month.CheckStateChanged, AddressOf chkbox_CheckeState
                End With
                With Dgv_ProdEancode
                    ' The grid starts 10 pixels under the Load Month row, below all of the cheque
                    ' fields.
                    .Top = LblChq_month.Top + LblChq_month.Height + 10
                    ' The grid's right edge is taken from CmdUpdate's Left plus its Width.
                    .Width = CmdUpdate.Left + CmdUpdate.Width - .Left
                    ' The grid fills its parent's client area from its top down to the bottom
                    ' edge.
                    .Height = .Parent.ClientRectangle.Height - .Top
                    .TabStop = True
                    ' ColumnCount 4 removes the history columns past index 3. The four that remain
                    ' are renamed and resized below, which overwrites the FlexHis_ names set in
                    ' the shared part.
                    .ColumnCount = 4
                    ' No rows are kept and no Sno is seeded in this mode. Unlike the shared setup,
                    ' the grid is left editable with ReadOnly False.
                    .RowCount = 0
                    .ReadOnly = False
                    With .Columns(0)
                        .HeaderText = "Sno"
                        .Name = "Sno"
                        ' This grid uses fixed pixel widths instead of fractions: 95, 200 and 220
                        ' for the visible columns, with the hidden Chq_Date column last.
                        .Width = 95
                    End With

                    With .Columns(1)
                        .HeaderText = "Chq Date"
                        .Name = "Chq_Date_Display"
                        .Width = 200
                    End With

                    With .Columns(2)
                        .HeaderText = "Amount Limit"
                        .Name = "Chq_Amt"
                        .Width = 220
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With

                    With .Columns(3)
                        .HeaderText = "Chq_Date"
                        ' Chq_Date stays hidden and is the grid's First_Column. Chq_Date_Display
                        ' is the visible date.
                        .Name = "Chq_Date"
                        .Visible = False
                    End With

                    .First_Column = "Chq_Date"
                    .Sno_Name = "Sno"
                    ' Dgv_KeyDown handles keys on this grid, as it does on the agent,
                    ' metal-weight, damage and audit grids.
                    AddHandler .KeyDown, AddressOf Dgv_KeyDown
                End With
                With CmdUpdate
                    .BackColor = UserColourTextBackColor
                    .Visible = True
                    AddHandler .Click, AddressOf Button_Click

                End With
                With LblSearch
                    ' The caption becomes Bank, and it also replaces the &1 access key set in the
                    ' shared part.
                    .Text = "Bank"
                End With
                With TxtItemName
                    .ReadOnly = True
                    .TabStop = False
                End With
                Me.BackColor = UserColourBackColor
                Me.Height = Pan_Bot.Top + Pan_Bot.Height + 30
                Me.Width = Pan_Top.Width + 5
                Me.Top = (Me.Owner.ClientSize.Height - Me.Height) / 2
                Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2
                ' The exclusion list loads here, inside the branch, so it loads even when
                ' Prop_Product_Code is 0 and the method exits further down.
                fill_Chq_Exclude()

            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Shiping_Address Then
                With Pan_Top
                    ' Shipping layout: Pan_Top is 90% of the designer client width and a fixed 40
                    ' pixels high.
                    .Width = Me.ClientSize.Width * 0.9
                    .Height = 40
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With

                With Pan_Fill
                    ' Pan_Fill takes 90% of the designer client height. The outer form height is
                    ' then Pan_Fill's top plus this height, plus Pan_Bot's height, plus 30.
                    .Height = Me.ClientSize.Height * 0.9
                    .Width = Pan_Top.Width
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With

                With Pan_Bot
                    .Top = Pan_Fill.Top + Pan_Fill.Height
                    .Height = CmdUpdate.Height + CmdUpdate.Top * 2
                    .Width = Pan_Fill.Width
                End With

                With Pan_Price
                    ' Pan_Price grows by 60 pixels here and by 10 more further down. That is the
                    ' room for the six address rows it will host.
                    .Height += 60
                End With

                With Dgv_ProdEancode
                    .Top = Pan_Price.Top + Pan_Price.Height
                    .Height = Pan_Fill.ClientSize.Height - .Top
                End With

                With CmdUpdate
                    .BackColor = UserColourTextBackColor
                    ' The caption becomes Update. The Select and Delete buttons are placed on
                    ' either side of it further down.
                    .Text = "&Update"
                    .Visible = True
                    AddHandler .Click, AddressOf Button_Click
                End With

                With LblSearch
                    .Text = "Customer"
                    ' LblSearch becomes 100 wide and the name box starts right at its edge with no
                    ' gap, unlike the 2-pixel gap used in the cheque and agent modes.
                    .Width = 100
                End With
                With TxtItemName
                    .Left = LblSearch.Left + LblSearch.Width
                    .ReadOnly = True
                    .TabStop = False
                End With
                Me.BackColor = UserColourBackColor
                Me.Height = Pan_Bot.Top + Pan_Bot.Height + 30
                Me.Width = Pan_Top.Width + 5
                Me.Top = (Me.Owner.ClientSize.Height - Me.Height) / 2
                Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2
                ' All the price and barcode fields are hidden here, because Pan_Price is turned
                ' into the address panel.
                LblEancode.Visible = False
                Txt_Eancode.Visible = False
                Lbl_Selling.Visible = False
                Txt_Selling.Visible = False
                Lbl_Cost.Visible = False
                Txt_Cost.Visible = False
                Lbl_Mrp.Visible = False
                Txt_MRP.Visible = False
                Lbl_Stock.Visible = False
                Txt_Stock.Visible = False
                Pan_Eancode.Visible = False
                Pan_Price.Visible = True
                ' Pan_Eancode is hidden, so Pan_Price moves up to 10 pixels below Pan_Eancode's
                ' top and becomes the host for every shipping field below.
                Pan_Price.Top = Pan_Eancode.Top + 10
                Pan_Price.Height = Pan_Price.Height + 10
                TxtItemName.TabStop = True
                With Lbl_Ship_Name
                    ' The address labels copy LblSearch's left edge and 100-pixel width, so they
                    ' line up under the Customer caption.
                    .Parent = Pan_Price
                    .Name = "Lbl_Ship_Name"
                    .Left = LblSearch.Left
                    .Top = 0
                    .Height = LblSearch.Height
                    .Width = LblSearch.Width
                    ' The asterisks mark Contact Name and Mobile, two of the fields
                    ' UpdateData_Shipping_Address will not save empty. That routine also requires
                    ' Address 1.
                    .Text = "Contact Name *"
                    .TextAlign = LblSearch.TextAlign
                    .Font = LblSearch.Font
                End With
                With Txt_Ship_Name
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Txt_Ship_Name"
                    .Left = Lbl_Ship_Name.Left + Lbl_Ship_Name.Width
                    .Top = Lbl_Ship_Name.Top
                    .Height = Lbl_Ship_Name.Height
                    .Width = TxtItemName.Width
                    .Text = ""
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Eancode.Font
                    .Allow_UpperCase = True
                End With

                With Lbl_Ship_Adr1
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Lbl_Ship_Adr1"
                    .Left = Lbl_Ship_Name.Left
                    ' Each address row starts 4 pixels under the box above it. With 23-pixel rows
                    ' starting at 0, Name, Address 1, Address 2, Address 3, Place and City start
                    ' at 0, 27, 54, 81, 108 and 135.
                    .Top = Txt_Ship_Name.Top + Txt_Ship_Name.Height + 4
                    .Height = Lbl_Ship_Name.Height
                    .Width = Lbl_Ship_Name.Width
                    .Text = "Address 1"
                    .TextAlign = Lbl_Ship_Name.TextAlign
                    .Font = Lbl_Ship_Name.Font
                End With

                With Txt_Ship_Adr1
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Txt_Ship_Adr1"
                    .Left = Txt_Ship_Name.Left
                    .Top = Lbl_Ship_Adr1.Top
                    .Height = Txt_Ship_Name.Height
                    .Width = Txt_Ship_Name.Width
                    .Text = ""
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Selling.Font
                End With

                With Lbl_Ship_Adr2
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Lbl_Ship_Adr2"
                    .Left = Lbl_Ship_Name.Left
                    .Top = Txt_Ship_Adr1.Top + Txt_Ship_Adr1.Height + 4
                    .Height = Lbl_Ship_Name.Height
                    .Width = Lbl_Ship_Name.Width
                    .Text = "Address 2"
                    .TextAlign = Lbl_Ship_Name.TextAlign
                    .Font = Lbl_Ship_Name.Font
                End With

                With Txt_Ship_Adr2
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Txt_Ship_Adr2"
                    .Left = Txt_Ship_Name.Left
                    .Top = Lbl_Ship_Adr2.Top
                    .Height = Txt_Ship_Name.Height
                    .Width = Txt_Ship_Name.Width
                    .Text = ""
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Ship_Name.Font
                End With

                With Lbl_Ship_Adr3
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Lbl_Ship_Adr3"
                    .Left = Lbl_Ship_Name.Left
                    .Top = Txt_Ship_Adr2.Top + Txt_Ship_Adr2.Height + 4
                    .Height = Lbl_Ship_Name.Height
                    .Width = Lbl_Ship_Name.Width
                    .Text = "Address 3"
                    .TextAlign = Lbl_Ship_Name.TextAlign
                    .Font = Lbl_Ship_Name.Font
                End With

                With Txt_Ship_Adr3
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Txt_Ship_Adr3"
                    .Left = Txt_Ship_Name.Left
                    .Top = Lbl_Ship_Adr3.Top
                    .Height = Txt_Ship_Name.Height
                    .Width = Txt_Ship_Name.Width
                    .Text = ""
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Ship_Name.Font
                End With

                With Lbl_Ship_Place
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Lbl_Ship_Place"
                    .Left = Lbl_Ship_Name.Left
                    .Top = Lbl_Ship_Adr3.Top + Lbl_Ship_Adr3.Height + 4
                    .Height = Lbl_Ship_Adr3.Height
                    .Width = Lbl_Ship_Adr3.Width
                    .Text = "Place"
                    .TextAlign = Lbl_Ship_Adr3.TextAlign
                    .Font = Lbl_Ship_Adr3.Font
                End With

                With Txt_Ship_Place
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Txt_Ship_Place"
                    .Left = Txt_Ship_Name.Left
                    .Top = Lbl_Ship_Place.Top
                    .Height = Txt_Ship_Name.Height
                    .Width = Txt_Ship_Name.Width
                    .Text = ""
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Ship_Name.Font
                End With

                With Lbl_Ship_City
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Lbl_Ship_City"
                    .Left = Lbl_Ship_Name.Left
                    .Top = Lbl_Ship_Place.Top + Lbl_Ship_Place.Height + 4
                    .Height = Lbl_Ship_Name.Height
                    .Width = Lbl_Ship_Name.Width
                    .Text = "City"
                    .TextAlign = Lbl_Ship_Name.TextAlign
                    .Font = Lbl_Ship_Name.Font
                End With

                With Txt_Ship_City
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Txt_Ship_City"
                    .Left = Txt_Ship_Adr3.Left
                    .Top = Lbl_Ship_City.Top
                    .Height = Txt_Ship_Name.Height
                    .Width = Txt_Ship_Name.Width * 0.5
                    .Text = ""
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Ship_Name.Font
                End With

                With Lbl_Ship_Pin
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Lbl_Ship_Pin"
                    .Top = Lbl_Ship_City.Top
                    .Left = Txt_Ship_City.Left + Txt_Ship_City.Width
                    .Height = Lbl_Ship_Name.Height
                    .Width = 70
                    .Text = "Pin"
                    .TextAlign = Lbl_Ship_Name.TextAlign
                    .Font = Lbl_Ship_Name.Font
                End With

                With Txt_Ship_Pin
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Txt_Ship_Pin"
                    .Top = Lbl_Ship_City.Top
                    .Left = Lbl_Ship_Pin.Left + Lbl_Ship_Pin.Width
                    ' The Pin box fills the space up to Txt_Ship_Name's right edge. With the name
                    ' box at Left 100 and Width 300: City is at 100, 150 wide; the Pin label is at
                    ' 250, 70 wide; Txt_Ship_Pin is at 320, 80 wide.
                    .Width = Txt_Ship_Name.Left + Txt_Ship_Name.Width - .Left
                    .Height = Txt_Ship_Name.Height
                    .Text = ""
                    .Font = Txt_Ship_Name.Font
                    .BackColor = UserColourTextBackColor
                End With

                With Lbl_Ship_Mobile
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Lbl_Ship_Mobile"
                    .Top = Txt_Ship_Name.Top
                    ' Mobile and Land Mark form a second column 15 pixels to the right of the name
                    ' box. They take the first two rows and are each as wide as the name box.
                    .Left = Txt_Ship_Name.Left + Txt_Ship_Name.Width + 15
                    .Height = Lbl_Ship_Name.Height
                    .Width = Lbl_Ship_Name.Width
                    .Text = "Mobile *"
                    .TextAlign = Lbl_Ship_Name.TextAlign
                    .Font = Lbl_Ship_Name.Font
                End With

                With Txt_Ship_Mobile
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Txt_Ship_Mobile"
                    .Left = Lbl_Ship_Mobile.Left + Lbl_Ship_Mobile.Width
                    .Top = Lbl_Ship_Mobile.Top
                    .Height = Txt_Ship_Name.Height
                    .Width = Txt_Ship_Name.Width
                    .Text = ""
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Ship_Name.Font
                    ' Mobile uses the numeric text format. UpdateData_Shipping_Address still
                    ' writes it to the table as quoted text.
                    .Format = Bp_TextBox.Bp_Text_Format.Numeric
                End With

                With Lbl_Ship_LandMark
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Lbl_Ship_LandMark"
                    .Left = Lbl_Ship_Mobile.Left
                    .Top = Lbl_Ship_Mobile.Top + Lbl_Ship_Mobile.Height + 4
                    .Height = Lbl_Ship_Name.Height
                    .Width = Lbl_Ship_Name.Width
                    .Text = "Land Mark"
                    .TextAlign = Lbl_Ship_Name.TextAlign
                    .Font = Lbl_Ship_Name.Font
                End With

                With Txt_Ship_LandMark
                    .Parent = Lbl_Ship_Name.Parent
                    .Name = "Txt_Ship_LandMark"
                    .Left = Txt_Ship_Mobile.Left
                    .Top = Lbl_Ship_LandMark.Top
                    .Height = Txt_Ship_Name.Height
                    .Width = Txt_Ship_Name.Width
                    .Text = ""
                    .BackColor = UserColourTextBackColor
                    .TextAlign = HorizontalAlignment.Left
                    .Font = Txt_Ship_Name.Font
                End With

                With CmdSelect
                    ' The left edge is (parent width − 2 × button width − 30) / 3. With a
                    ' 900-pixel Pan_Bot and 100-pixel buttons, Select is at 223, Update at 333 and
                    ' Delete at 443, each 10 pixels apart.
                    .Left = (.Parent.ClientSize.Width - (.Width * 2) - 30) / 3
                    .Top = CmdUpdate.Top
                    .Visible = True
                    AddHandler .Click, AddressOf Button_Click
                End With

                With CmdUpdate
                    ' Update sits 10 pixels to the right of Select, and Delete 10 pixels to the
                    ' right of Update, all on CmdUpdate's row.
                    .Left = CmdSelect.Left + CmdSelect.Width + 10
                    .Visible = True
                End With

                With CmdDelete
                    .Left = CmdUpdate.Left + CmdUpdate.Width + 10
                    .Top = CmdUpdate.Top
                    .Visible = True
                    AddHandler .Click, AddressOf Button_Click
                End With

                With Dgv_ProdEancode
                    .RowTemplate.MinimumHeight = 30
                    .ReadOnly = True
                    .TabStop = False
                    ' AutoSizeRowsMode was set to None in the shared setup, so wrapped text does
                    ' not make rows taller. Rows stay at the 30-pixel template height.
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    .RowCount = 1
                    ' FlexShip_Cols must be at least 7, because Columns(6) is used below.
                    .ColumnCount = FlexShip_Cols
                    ' Only this mode raises the whole grid's font to 10 points, for the address
                    ' list.
                    .Font = New Font("verdana", 10, FontStyle.Regular)
                    With .Columns(0)
                        .Name = FlexShip_Sno
                        .HeaderText = "Sno"
                        ' The visible shares add to 1.00: 0.05 + 0.2 + 0.1 + 0.65. Raw address,
                        ' code and status are hidden.
                        .Width = Dgv_ProdEancode.Width * 0.05
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    End With

                    With .Columns(1)
                        .Name = FlexShip_Contact
                        .HeaderText = "Contact Name"
                        .Width = Dgv_ProdEancode.Width * 0.2
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    End With

                    With .Columns(2)
                        .Name = FlexShip_Mobile
                        .HeaderText = "Mobile"
                        .Width = Dgv_ProdEancode.Width * 0.1
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    End With

                    With .Columns(3)
                        .Name = FlexShip_Address
                        .HeaderText = "Address"
                        .Width = Dgv_ProdEancode.Width * 0.65
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    End With
                    With .Columns(4)
                        .Name = FlexShip_Address_raw
                        .HeaderText = "Address Raw"
                        ' The raw address, code and status columns stay hidden.
                        ' DeleteData_Shipping_Address works from Lbl_Ship_Code and
                        ' Lbl_Ship_Status, not from these cells.
                        .Visible = False
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    End With
                    With .Columns(5)
                        .Name = FlexShip_Code
                        .HeaderText = "Code"
                        .Visible = False
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    End With
                    With .Columns(6)
                        .Name = FlexShip_Status
                        .HeaderText = "Status"
                        .Visible = False
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    End With
                    .Sno_Name = FlexShip_Sno
                    .First_Column = FlexShip_Contact
                    .Item(.Sno_Name, 0).Value = 1
                    .CurrentCell.Selected = False
                    ' The same Dgv_RowEnter handler is also attached in the metal-weight and audit
                    ' branches, so it handles row changes in all three modes.
                    AddHandler .RowEnter, AddressOf Dgv_RowEnter
                End With
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Agent Then
                Me.BackColor = UserColourBackColor
                ' The form is sized first here because Pan_Top, Pan_Bot and Pan_Fill below all
                ' take their sizes from Me.ClientSize. The width is CmdUpdate's right edge plus
                ' 10, and the height is half of the owner's client height.
                Me.Height = Me.Owner.ClientSize.Height * 0.5
                Me.Width = CmdUpdate.Left + CmdUpdate.Width + 10
                Me.Top = (Me.Owner.ClientSize.Height - Me.Height) / 2
                Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2

                With Pan_Top
                    .Width = Me.ClientSize.Width
                    .Height = 0
                    .Visible = False
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With
                With Pan_Bot
                    .Height = CmdUpdate.Height + CmdUpdate.Top * 2
                    .Width = Pan_Top.Width
                    .Top = Me.ClientSize.Height - .Height
                End With
                With Pan_Fill
                    .Top = Pan_Top.Top + Pan_Top.Height
                    .Height = Pan_Bot.Top - .Top
                    .Width = Pan_Top.Width
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With
                With Pan_Eancode
                    .Visible = False
                End With
                With Pan_Price
                    .Visible = False
                End With
                With LblSearch
                    .Width = 100
                    ' The search label and name box use the 100-pixel label and 2-pixel gap of
                    ' cheque mode, and Lbl_Agent_Name then copies that position inside Pan_Fill.
                    TxtItemName.Left = .Left + .Width + 2
                End With
                With Lbl_Agent_Name
                    .Parent = Pan_Fill
                    .Name = "Lbl_Agent_Name"
                    .AutoSize = False
                    .Top = LblSearch.Top
                    .Left = LblSearch.Left
                    .Width = LblSearch.Width
                    .Font = LblSearch.Font
                    .Text = "Agent :"
                    .TextAlign = LblSearch.TextAlign
                End With
                With Txt_Agent_Name
                    .Parent = Pan_Fill
                    .Name = "Txt_Agent_Name"
                    .Top = Lbl_Agent_Name.Top
                    .Left = TxtItemName.Left
                    ' The agent box stretches to 10 pixels short of the client's right edge.
                    .Width = Me.ClientSize.Width - .Left - 10
                    ' The font is built from Lbl_ChqDate's font name and size in regular style.
                    ' Lbl_ChqDate itself is not changed in this branch.
                    .Font = New Font(Lbl_ChqDate.Font.Name, Lbl_ChqDate.Font.Size, FontStyle.Regular)
                    .Format = Bp_TextBox.Bp_Text_Format.String_Format
                    ' Enter does not move focus to the next control. It is left to the Obj_KeyDown
                    ' handler attached below, which fits the status message about moving to the
                    ' update button.
                    .EnterKey_Move_NextControl = False
                    .Text = ""
                    Show_Message_Status("Enter Agent Name (or) Press enter move to update button", "Red", "Segoe UI", 8, FontStyle.Regular)
                    AddHandler .KeyDown, AddressOf Obj_KeyDown
                End With


                With Dgv_ProdEancode
                    ' Lbl_ChqDate is not positioned in this branch, so the grid's top comes from
                    ' that label's designer position, not from Lbl_Agent_Name.
                    .Top = Lbl_ChqDate.Top + Lbl_ChqDate.Height + 10
                    .Width = Me.ClientSize.Width
                    .Height = .Parent.ClientRectangle.Height - .Top
                    .TabStop = False
                    ' ColumnCount 5 drops the history columns past index 4. The five that remain
                    ' are renamed for agents, and RowCount 0 empties the list.
                    .ColumnCount = 5
                    .RowCount = 0
                    .ReadOnly = True

                    With .Columns(0)
                        .HeaderText = "Sno"
                        .Name = "Sno"
                        .Width = 70
                    End With

                    With .Columns(1)
                        .HeaderText = "Agent"
                        .Name = "Agent_Name"
                        ' Agent and the two percentage columns share the width left after the
                        ' 70-pixel Sno column, at 0.5, 0.25 and 0.25 of it. On a 670-pixel grid
                        ' that is 300, 150 and 150.
                        .Width = (Dgv_ProdEancode.Width - 70) * 0.5
                    End With

                    With .Columns(2)
                        .HeaderText = "Cash_Perc%"
                        .Name = "Agent_Cash_Perc"
                        .Width = (Dgv_ProdEancode.Width - 70) * 0.25
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(3)
                        .HeaderText = "Other_Perc%"
                        .Name = "Agent_Other_Perc"
                        .Width = (Dgv_ProdEancode.Width - 70) * 0.25
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(4)
                        .HeaderText = "Code"
                        .Name = "Agent_Code"
                        ' The agent code column is hidden, but UpdateData_Agent still joins every
                        ' column of every row, this one included, into Prop_Shiping_Code.
                        .Visible = False
                    End With

                    .First_Column = "Agent_Name"
                    .Sno_Name = "Sno"
                    AddHandler .KeyDown, AddressOf Dgv_KeyDown
                End With
                With CmdUpdate
                    .BackColor = UserColourTextBackColor
                    .Visible = True
                    AddHandler .Click, AddressOf Button_Click
                End With
                With Lbl_Agent_Remarks
                    .Parent = Pan_Bot
                    .Name = "Lbl_Agent_Remarks"
                    .AutoSize = False
                    .Top = 0
                    .Left = 5
                    ' The remarks label fills Pan_Bot's full height, so its text is centred
                    ' vertically at the left.
                    .Height = .Parent.ClientSize.Height
                    ' The remarks label runs from 5 pixels in to 5 pixels before CmdUpdate and
                    ' fills Pan_Bot's height.
                    .Width = CmdUpdate.Left - .Left - 5
                    .Font = LblSearch.Font
                    .Text = "Select agent list and press INSERT to create Group"
                    .TextAlign = ContentAlignment.MiddleLeft
                    .BackColor = Color.Transparent
                End With
                With LblSearch
                    .Text = "Agent"
                End With
                With TxtItemName
                    .ReadOnly = True
                    .TabStop = False
                End With
                ' Prop_Shiping_Code is passed in as it stood when the dialog opened.
                ' UpdateData_Agent later rebuilds the same field from this grid, with the count,
                ' total, average, minimum and maximum in front of the rows.
                Fill_Agent(New DataView, 0, Prop_Shiping_Code)
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvSM_Metal_Weight Then
                Me.BackColor = UserColourBackColor
                ' As in the agent branch, the form is sized before the panels that read
                ' Me.ClientSize. Here the height is three quarters of the owner's client height.
                Me.Height = Me.Owner.ClientSize.Height * 0.75
                Me.Width = CmdUpdate.Left + CmdUpdate.Width + 10
                Me.Top = (Me.Owner.ClientSize.Height - Me.Height) / 2
                Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2

                With Pan_Top
                    .Width = ClientSize.Width
                    ' Pan_Top is 50 pixels high here, but Pan_Fill keeps the top it got in the
                    ' shared layout, which was worked out from Pan_Top's designer height.
                    .Height = 50
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With
                With Pan_Bot
                    .Width = Pan_Top.Width
                    .Height = CmdUpdate.Height + CmdUpdate.Top * 2
                    .Top = Me.ClientSize.Height - .Height
                End With
                With Pan_Fill
                    .Width = Pan_Top.Width
                    ' Pan_Fill runs from that top down to Pan_Bot, which now sits on the client
                    ' bottom edge.
                    .Height = Pan_Bot.Top - Pan_Fill.Top
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With
                With CmdUpdate
                    .BackColor = UserColourTextBackColor
                    .Visible = True
                    AddHandler .Click, AddressOf Button_Click
                End With
                Txt_Cost.TabStop = False
                ' Cost is display only in this mode: read-only and left out of the tab order.
                Txt_Cost.ReadOnly = True

                With LblSearch
                    .Text = "Product"
                End With
                With TxtItemName
                    .ReadOnly = True
                    .TabStop = False
                End With
                With LblEancode
                    ' LblEancode and Txt_Eancode become the bill weight row. Txt_Eancode is
                    ' read-only and shown in 10-point bold.
                    .Text = "Bill(Kg)"
                End With
                With Txt_Eancode
                    .ReadOnly = True
                    .TabStop = False
                    .Font = New Font(Txt_Eancode.Font.Name, 10, FontStyle.Bold)
                End With

                ''balance weight lable
                With Pan_Price
                    ' Pan_Price grows by 60 pixels to fit the weight entry row and the price rows
                    ' that are moved below.
                    .Height += 60
                    .Visible = True
                End With
                With Lbl_Style
                    .Parent = LblEancode.Parent
                    .Name = "Lbl_Style"
                    .Top = LblEancode.Top
                    ' Balance sits on the bill row, 10 pixels to the right of the bill box.
                    ' AutoSize lets the caption's own width decide where Txt_Style starts.
                    .Left = Txt_Eancode.Left + Txt_Eancode.Width + 10
                    .AutoSize = True
                    .Text = "Balance (Kg)"
                    .BackColor = LblEancode.BackColor
                    .TextAlign = LblEancode.TextAlign
                    .Font = LblEancode.Font
                    .Visible = True
                End With
                With Txt_Style
                    .Parent = Txt_Eancode.Parent
                    .Name = "Txt_Style"
                    .Top = Txt_Eancode.Top
                    .Left = Lbl_Style.Left + Lbl_Style.Width
                    .Size = Txt_Eancode.Size
                    ' Balance stretches from the end of its label to TxtItemName's right edge.
                    ' UpdateData_Metal_Weight will not save until the value in this box is zero.
                    .Width = TxtItemName.Left + TxtItemName.Width - .Left
                    .BackColor = Txt_Eancode.BackColor
                    .TextAlign = Txt_Eancode.TextAlign
                    .Font = Txt_Eancode.Font
                    .ReadOnly = True
                    .TabStop = False
                    .Visible = True

                End With
                With Lbl_Size
                    .Parent = Lbl_Selling.Parent
                    .Name = "Lbl_Size"
                    .Top = Lbl_Selling.Top
                    ' The label starts one Txt_Cost width plus 10 pixels to the right of
                    ' Txt_Selling's left edge. This opens a second column beside the Cost field.
                    .Left = Txt_Selling.Left + Txt_Cost.Width + 10
                    .AutoSize = True
                    .Text = "Weight in (gms)"
                    .BackColor = Lbl_Selling.BackColor
                    .TextAlign = Lbl_Selling.TextAlign
                    .Font = Lbl_Selling.Font
                    .Visible = True
                End With
                With Txt_Size
                    .Parent = Txt_Selling.Parent
                    .Name = "Txt_Size"
                    .Top = Txt_Selling.Top
                    ' Lbl_Size is AutoSize, so its measured text width decides where Txt_Size
                    ' starts. Txt_Size then stretches to TxtItemName's right edge. The Selling and
                    ' MRP boxes below copy this Left and Width, so they must come after it.
                    .Left = Lbl_Size.Left + Lbl_Size.Width
                    .Size = Txt_Selling.Size
                    .Width = TxtItemName.Left + TxtItemName.Width - .Left
                    .Format = Bp_TextBox.Bp_Text_Format.Numeric
                    ' Up and Down do not move focus out of the weight box, but Enter does, so the
                    ' TabIndex order set below is followed when Enter is pressed.
                    .UpKey_Move_NextControl = False
                    .DownKey_Move_NextControl = False
                    .EnterKey_Move_NextControl = True
                    .BackColor = Txt_Selling.BackColor
                    .TextAlign = Txt_Selling.TextAlign
                    .Font = Txt_Selling.Font
                    .Visible = True
                    ' The weight box gets KeyDown, focus-enter and focus-leave handlers. Txt_MRP
                    ' gets only the KeyDown handler below.
                    AddHandler .KeyDown, AddressOf Obj_KeyDown
                    AddHandler .GotFocus, AddressOf Obj_GotFocus
                    AddHandler .LostFocus, AddressOf Obj_LostFocus

                End With
                With Lbl_Selling
                    ' Each block reads a top before the next block overwrites it. Selling moves to
                    ' the MRP row, MRP to the Cost row, and Cost to the original Selling row.
                    ' Reordering these blocks would read an already-moved top and put two rows at
                    ' the same height.
                    .Top = Lbl_Mrp.Top
                    .Left = Lbl_Size.Left
                    .Width = Lbl_Size.Width
                End With
                With Txt_Selling
                    .Top = Txt_MRP.Top
                    .Left = Txt_Size.Left
                    .Width = Txt_Size.Width

                End With
                With Lbl_Mrp
                    .Top = Lbl_Cost.Top
                    .Left = Lbl_Size.Left
                    .Width = Lbl_Size.Width
                End With
                With Txt_MRP
                    .Top = Txt_Cost.Top
                    .Left = Txt_Size.Left
                    .Width = Txt_Size.Width
                    ' Enter on Txt_MRP is left to Obj_KeyDown instead of moving on. Together with
                    ' the TabIndex order set below, entry runs Weight, Selling, MRP.
                    .EnterKey_Move_NextControl = False
                    AddHandler .KeyDown, AddressOf Obj_KeyDown
                End With
                With Lbl_Cost
                    .Top = Lbl_Size.Top
                    ' Cost moves to the Weight row on the left and is relabelled Cost(Kg). Its box
                    ' follows it to the same row.
                    .Text = "Cost(Kg)"
                End With
                With Txt_Cost
                    .Top = Lbl_Cost.Top
                End With


                With Lbl_Agent_Remarks
                    .Parent = Pan_Bot
                    .Top = 5
                    .Height = Pan_Bot.ClientSize.Height - 10
                    .Width = Pan_Bot.ClientSize.Width - CmdUpdate.Width - 10
                    .TextAlign = ContentAlignment.BottomLeft
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .BackColor = Color.Transparent
                    .Text = "Key [Up/Down] to select row, [Delete] to delete the row"
                    ' The key help text is set but hidden. It sits in Pan_Bot to the left of
                    ' CmdUpdate, aligned to the bottom.
                    .Visible = False
                End With

                With Dgv_ProdEancode
                    ' The grid keeps the top it got in the shared layout and stretches down to
                    ' Pan_Fill's bottom at full width.
                    .Height = Pan_Fill.ClientSize.Height - .Top
                    .Width = Pan_Fill.ClientSize.Width
                    ' Full-row selection replaces the shared single-cell mode, so Up and Down
                    ' select whole weight rows.
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .TabStop = True
                    .ReadOnly = True
                    ' FlexWg_Cols must be at least 6, because Columns(5) is used below.
                    .ColumnCount = FlexWg_Cols
                    ' Setting RowCount to 0 first removes every row. Reducing straight to 1 would
                    ' keep row 0 with its old values; this way a single blank row remains.
                    .RowCount = 0
                    .RowCount = 1
                    .ReadOnly = True
                    With .Columns(0)
                        .HeaderText = "Sno"
                        .Name = FlexWg_Sno
                        ' The five visible columns each take 0.2, adding to the full grid width.
                        ' The batch code column is hidden.
                        .Width = Dgv_ProdEancode.Width * 0.2
                        .DefaultCellStyle.Font = New Font("verdana", 9, FontStyle.Bold)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    With .Columns(1)
                        .HeaderText = ""
                        .Name = FlexWg_BatchDtl_Code
                        ' The hidden batch column is field 0 of each <<METROW>> entry that
                        ' UpdateData_Metal_Weight writes.
                        .Visible = False
                    End With

                    With .Columns(2)
                        .HeaderText = "Weight(Gms)"
                        ' UpdateData_Metal_Weight reads this column to skip rows with zero weight,
                        ' and writes it as field 1 of each entry.
                        .Name = FlexWg_Weight
                        .Width = Dgv_ProdEancode.Width * 0.2
                        .DefaultCellStyle.Font = New Font("verdana", 11, FontStyle.Bold)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    With .Columns(3)
                        .HeaderText = "Cost"
                        .Name = FlexWg_Cost
                        .Width = Dgv_ProdEancode.Width * 0.2
                        .DefaultCellStyle.Font = New Font("verdana", 9, FontStyle.Bold)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(4)
                        .HeaderText = "Selling"
                        ' UpdateData_Metal_Weight writes Selling and MRP as fields 2 and 3. The
                        ' Cost column is shown but is not part of that list.
                        .Name = FlexWg_Selling
                        .Width = Dgv_ProdEancode.Width * 0.2
                        .DefaultCellStyle.Font = New Font("verdana", 9, FontStyle.Bold)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(5)
                        .HeaderText = "MRP"
                        .Name = FlexWg_Mrp
                        .Width = Dgv_ProdEancode.Width * 0.2
                        .Visible = True
                        .DefaultCellStyle.Font = New Font("verdana", 9, FontStyle.Bold)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    ' First_Column is Weight, the first visible data column after Sno.
                    .First_Column = FlexWg_Weight
                    .Sno_Name = FlexWg_Sno
                    AddHandler .RowEnter, AddressOf Dgv_RowEnter
                    AddHandler .KeyDown, AddressOf Dgv_KeyDown
                End With
                ' The tab order for entry in this mode is Txt_Size, then Txt_Selling, then
                ' Txt_MRP.
                Txt_Size.TabIndex = 0
                Txt_Selling.TabIndex = 1
                Txt_MRP.TabIndex = 2

                ' Existing weights are loaded from Prop_Shiping_Code, the same field that
                ' UpdateData_Metal_Weight overwrites with the <<METROW>> list when the dialog
                ' saves.
                Fill_Weight_Exist_Details(Prop_Shiping_Code)
                ' Set_Bal_Weight_Color runs after the fill, once the loaded rows are in the grid.
                Set_Bal_Weight_Color()
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Dist_Damage Then
                Me.BackColor = UserColourBackColor
                ' These sizes come from the form's own client area, not the owner's. With a
                ' 700-pixel client height, Top becomes 100, and the height shrinks by that 100
                ' plus GrpFuncKey's height. Left divides by 3, which places the form left of
                ' centre.
                Me.Top = ClientSize.Height / 7
                Me.Height = Me.Height - (Me.Top + GrpFuncKey.Height)
                Me.Width = ClientSize.Width * 0.8
                Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 3
                ' The maximise box is turned off in this mode only.
                Me.MaximizeBox = False

                With Pan_Top
                    ' Pan_Top takes the outer form width, borders included, not the client width.
                    .Width = Me.Width
                End With
                With Pan_Fill
                    ' Pan_Fill starts at Pan_Top's top instead of below it, so it covers Pan_Top's
                    ' area.
                    .Top = Pan_Top.Top
                    .Width = Pan_Top.Width
                    ' Pan_Fill's height is the outer form height less the form's Top set above.
                    ' With Top 100 and a 600-pixel form, Pan_Fill is 500 high.
                    .Height = Me.Height - Me.Top
                End With
                With Pan_Bot
                    ' Pan_Bot moves to Pan_Fill's bottom but keeps the 60-pixel height from the
                    ' shared layout.
                    .Top = Pan_Fill.Top + Pan_Fill.Height
                End With
                Txt_Eancode.Visible = False
                LblEancode.Visible = False
                With Dgv_ProdEancode
                    .Top = Pan_Fill.Top

                    ' The grid stops one Pan_Bot height, 60 pixels, short of Pan_Fill's client
                    ' bottom.
                    .Height = Pan_Fill.ClientSize.Height - Pan_Bot.Height
                    .Width = Pan_Fill.ClientSize.Width
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .TabStop = True
                    .ReadOnly = True
                    ' FlexDmg_Cols must be at least 8, because Columns(7) is used below.
                    .ColumnCount = FlexDmg_Cols
                    ' This uses the same 0-then-1 reset as the weight grid, so the damage list
                    ' starts from one blank row.
                    .RowCount = 0
                    .RowCount = 1
                    .ReadOnly = True
                    With .Columns(0)
                        .HeaderText = "Sno"
                        .Name = FlexDmg_Slno
                        ' The visible shares add to 1.00: 0.1 × 6 + 0.15 + 0.25.
                        .Width = Dgv_ProdEancode.Width * 0.1
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(1)
                        .HeaderText = "Damage No"
                        .Name = FlexDmg_No
                        .Width = Dgv_ProdEancode.Width * 0.1
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(2)
                        .HeaderText = "Date"
                        .Name = FlexDmg_Date
                        .Width = Dgv_ProdEancode.Width * 0.1
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(3)
                        .HeaderText = "Item Id"
                        .Name = FlexDmg_ItemId
                        .Width = Dgv_ProdEancode.Width * 0.15
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(4)
                        .HeaderText = "Item Name"
                        .Name = FlexDmg_ItemName
                        .Width = Dgv_ProdEancode.Width * 0.25
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(5)
                        .HeaderText = "MRP"
                        .Name = FlexDmg_ItemMrp
                        .Width = Dgv_ProdEancode.Width * 0.1
                        .Visible = True
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' MRP, Qty and Item Amt are all displayed through the Format_AmtWithPaise
                        ' format string.
                        .DefaultCellStyle.Format = Format_AmtWithPaise
                    End With
                    With .Columns(6)
                        .HeaderText = "Qty"
                        .Name = FlexDmg_ItemQty
                        .Width = Dgv_ProdEancode.Width * 0.1
                        .Visible = True
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Format = Format_AmtWithPaise
                    End With
                    With .Columns(7)
                        .HeaderText = "Item Amt"
                        .Name = FlexDmg_ItemNet
                        .Width = Dgv_ProdEancode.Width * 0.1
                        .Visible = True
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Format = Format_AmtWithPaise
                    End With

                    ' First_Column is Item Id, not Damage No.
                    .First_Column = FlexDmg_ItemId
                    .Sno_Name = FlexDmg_Slno
                    AddHandler .KeyDown, AddressOf Dgv_KeyDown
                End With

                With LblEancode
                    ' LblEancode is hidden as a field label above. Here it is moved to Pan_Bot,
                    ' made visible again and reused as the Esc hint.
                    .Parent = Pan_Bot
                    .Top = 40
                    .Text = "Press  'Esc'  Key to continue..."
                    .Visible = True
                    .Left = 0
                    .Width = ClientSize.Width * 0.4
                    .Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
                    .TextAlign = ContentAlignment.MiddleLeft
                    .ForeColor = Color.Red
                End With
                ' The damage list loads here, before the product-code check, so it loads even when
                ' Prop_Product_Code is 0.
                Fill_Damage_Stock_Details()
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvSM_Audit_Report Then
                Me.BackColor = UserColourBackColor
                ' Audit mode uses the damage formula with 6 in place of 7, so a 600-pixel client
                ' gives Top 100.
                Me.Top = ClientSize.Height / 6
                Me.Height = Me.Height - (Me.Top + GrpFuncKey.Height)
                ' Setting the outer width to the client width narrows the form by the width of its
                ' borders.
                Me.Width = ClientSize.Width
                ' Unlike damage mode, which divides by 3, this centres the form horizontally
                ' against the owner's client width.
                Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2

                With Pan_Top
                    .Width = Me.Width
                End With

                With Pan_Fill
                    .Top = Pan_Top.Top
                    .Width = Pan_Top.Width
                    .Height = Me.Height - Me.Top
                End With

                With Pan_Bot
                    .Top = Pan_Fill.Top + Pan_Fill.Height
                End With
                Txt_Eancode.Visible = False
                LblEancode.Visible = False
                With Dgv_ProdEancode
                    .Top = Pan_Fill.Top
                    ' The master grid stops one GrpFuncKey height short of Pan_Fill's client
                    ' bottom, and Dgv_AudDtl copies this height.
                    .Height = Pan_Fill.ClientSize.Height - GrpFuncKey.Height
                    ' The master grid takes 40% of Pan_Fill's width. Dgv_AudDtl starts 2 pixels to
                    ' its right and takes the remaining width.
                    .Width = Pan_Fill.ClientSize.Width * 0.4
                    .SelectionMode = DataGridViewSelectionMode.CellSelect
                    .TabStop = True
                    .ReadOnly = True
                    ' FlexAud_Cols must be at least 6, because Columns(5) is used below.
                    .ColumnCount = FlexAud_Cols
                    ' The same reset clears the audit master grid before it is filled.
                    .RowCount = 0
                    .RowCount = 1
                    .ReadOnly = True
                    .StandardTab = True
                    With .Columns(0)
                        .HeaderText = "Sno"
                        .Name = FlexAud_Slno
                        ' The shares add to 1.00 of the master grid's width: 0.15 + 0.2 + 0.2 +
                        ' 0.225 + 0.225.
                        .Width = Dgv_ProdEancode.Width * 0.15
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(1)
                        .HeaderText = "Audit Date"
                        .Name = FlexAud_Date
                        .Width = Dgv_ProdEancode.Width * 0.2
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(2)
                        .HeaderText = "Time"
                        .Name = FlexAud_Time
                        .Width = Dgv_ProdEancode.Width * 0.2
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(3)
                        .HeaderText = "User"
                        .Name = FlexAud_User
                        .Width = Dgv_ProdEancode.Width * 0.225
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(4)
                        .HeaderText = "Counter"
                        .Name = FlexAud_Counter
                        .Width = Dgv_ProdEancode.Width * 0.225
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(5)
                        .Name = FlexAud_Aud_No
                        .Visible = False
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    .First_Column = FlexAud_Date
                    .Sno_Name = FlexAud_Slno
                    AddHandler .KeyDown, AddressOf Dgv_KeyDown
                    ' Dgv_RowEnter is attached to the master grid. The detail grid gets only the
                    ' KeyDown handler.
                    AddHandler .RowEnter, AddressOf Dgv_RowEnter
                End With
                With Dgv_AudDtl
                    ' The detail grid uses a 30-pixel header in place of the shared 40.
                    .ColumnHeadersHeight = 30
                    .Parent = Pan_Fill
                    ' Both grids use Pan_Fill.Top as their own top inside Pan_Fill, so the detail
                    ' grid sits 9 pixels lower than the master while having the same height.
                    .Top = Pan_Fill.Top + 9
                    .Left = Dgv_ProdEancode.Right + 2
                    .Height = Dgv_ProdEancode.Height
                    .Width = Pan_Fill.ClientSize.Width - Dgv_ProdEancode.Width
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
                    .TabStop = True
                    .ReadOnly = True
                    ' FlexAud_ctrl_Cols must be at least 5, because Columns(4) is used below.
                    .ColumnCount = FlexAud_ctrl_Cols
                    ' The same reset clears the detail grid.
                    .RowCount = 0
                    .RowCount = 1
                    ' Dgv_AudDtl is brought to the front so it draws over anything it overlaps in
                    ' Pan_Fill.
                    .BringToFront()
                    With .Columns(0)
                        .HeaderText = "Sno"
                        .Name = FlexAud_Ctrl_Sno
                        ' The shares add to 1.00 of the detail grid's width: 0.1 + 0.25 + 0.325 +
                        ' 0.325.
                        .Width = Dgv_AudDtl.Width * 0.1
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(1)
                        .HeaderText = "Control Name"
                        .Name = FlexAud_Ctrl_Name
                        .Width = Dgv_AudDtl.Width * 0.25
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(2)
                        .HeaderText = "Before value"
                        .Name = FlexAud_Ctrl_old
                        .Width = Dgv_AudDtl.Width * 0.325
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(3)
                        .HeaderText = "After Value"
                        .Name = FlexAud_Ctrl_New
                        .Width = Dgv_AudDtl.Width * 0.325
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(4)
                        ' Both grids carry a hidden audit-number column: FlexAud_Aud_No on the
                        ' master grid and FlexAud_Ctrl_Audno here.
                        .Name = FlexAud_Ctrl_Audno
                        .Visible = False
                        .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                    End With
                    .First_Column = FlexAud_Ctrl_Name
                    .Sno_Name = FlexAud_Ctrl_Sno
                    AddHandler .KeyDown, AddressOf Dgv_KeyDown
                End With
                With LblEancode
                    .Parent = Pan_Bot
                    ' The Esc hint sits at Pan_Bot's top in this mode, where damage mode puts it
                    ' 40 pixels down.
                    .Top = 0
                    .Text = "Press  'Esc'  Key to continue..."
                    .Visible = True
                    .Left = 0
                    .Width = ClientSize.Width * 0.4
                    .Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
                    .TextAlign = ContentAlignment.MiddleLeft
                    .ForeColor = Color.Red
                End With
                ' Audit details load here, before the product-code check, with Prop_Product_Code
                ' and Prop_Audit_Type passed as they are, even when the code is 0.
                Fill_Audit_Attributes_Details(Prop_Product_Code, Prop_Audit_Type)
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Uom_Pricing Then
                With Dgv_ProdEancode
                    ' The history grid is hidden. This mode shows only the product and price
                    ' panels and the UOM grid that Design_Uom_grid builds.
                    .Visible = False
                End With

                With Pan_Top
                    ' Pan_Top is fixed at 600 pixels, so the form becomes 605 wide.
                    .Width = 600
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With

                With Pan_Fill
                    ' Pan_Fill ends 50 pixels below Pan_Price. Pan_Bot is given 70 pixels more
                    ' than the button needs.
                    .Height = Pan_Price.Top + Pan_Price.Height + 50
                    .Width = Pan_Top.Width
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With

                With Pan_Bot
                    .Top = Pan_Fill.Top + Pan_Fill.Height
                    .Height = CmdUpdate.Height + CmdUpdate.Top * 2 + 70
                    .Width = Pan_Fill.Width
                    .BackColor = UserColourTextBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourTextBackColor
                End With

                With CmdUpdate
                    .BackColor = UserColourTextBackColor
                    .Visible = True
                End With

                With LblSearch
                    .Text = "Product"
                End With

                With TxtItemName
                    .ReadOnly = True
                    .TabStop = False
                End With

                Me.BackColor = UserColourBackColor
                ' Unlike the other branches, no 30 pixels are added here, so Pan_Bot's extra 70
                ' pixels of height also have to cover the frame.
                Me.Height = Pan_Bot.Top + Pan_Bot.Height
                Me.Width = Pan_Top.Width + 5
                Me.Top = (Me.Owner.ClientSize.Height - Me.Height) / 2
                Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2
                ' Design_Uom_grid runs unconditionally here. Pricing mode calls it only when
                ' Check_Item_Uom_found finds a UOM.
                Design_Uom_grid()
                With CmdUpdate
                    ' CmdUpdate moves into Pan_Bot, 10 pixels from the top and 150 pixels wide.
                    .Parent = Pan_Bot
                    .Top = 10
                    .Width = 150
                    ' Dgv_Comp.Width is read after Design_Uom_grid has run, so the button's right
                    ' edge lines up with the grid's width as that call leaves it. Moving this
                    ' block above the call would use the earlier width.
                    .Left = Dgv_Comp.Width - .Width
                    .BackColor = UserColourTextBackColor
                    .Visible = True
                    AddHandler .Click, AddressOf Button_Click
                End With
            End If
            ' With no product code, the loads below are skipped. Modes that load inside their own
            ' branch already have their data. Variant history, shipping address, serial history
            ' and the modes that end in Fill_Product open empty.
            If Prop_Product_Code = 0 Then Exit Sub
            ' Each arm calls one loader for the current mode, and the product code is known to be
            ' non-zero from here on.
            If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Variant_History Then
                Fill_Variant_History()
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Shiping_Address Then
                ' Prop_Product_Code is non-zero here, and it is the same value
                ' UpdateData_Shipping_Address writes as CustShip_CustCode.
                Fill_Customer()
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Agent Then
                ' In agent mode this is a second Fill_Agent call, made with an empty third
                ' argument. It runs after the one at the end of the agent branch, which passed
                ' Prop_Shiping_Code.
                Fill_Agent(New DataView, 0, "")
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_ChqDate_Exclude Then
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_serial_History Then
                Fill_Serial_History()
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvSM_Audit_Report Then
            Else
                ' This arm covers every mode without its own branch here: EanCode,
                ' EanCode_Pricing, Pricing, Serial_Item_History, Metal_Weight, Dist_Damage and
                ' Uom_Pricing. The ChqDate_Exclude and Audit_Report arms above are left empty so
                ' that those modes, which load in their own branches, do not reach Fill_Product.
                Fill_Product()
            End If
        Catch ex As Exception
            ' Any exception in layout or loading stops the method here and is reported. Controls
            ' keep whatever layout had been applied up to that point.
            ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
