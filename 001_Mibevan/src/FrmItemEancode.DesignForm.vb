' Builds the whole screen layout when the form loads. Prop_Item_Vs picks one of many views, and
' every view reuses one fixed set of panels, labels, text boxes and grids. DesignForm first sets
' the heading, stacks GrpFuncKey, Pan_Top, Pan_Bot, Pan_Fill, Pan_Eancode, Pan_Price and the
' hidden list panel, and gives the history and audit grids shared default styling. One branch per
' view then resizes those panels, reparents and recaptions spare controls, builds that view's grid
' columns, wires click, key and focus handlers, and sizes and centres the form over Owner. The
' caller must set the Prop_ fields behind the public properties, and Owner, before Load; at the
' end, a nonzero Prop_Product_Code picks a fill method by view.
Imports ZendeNo.Bp_TextBox

Partial Class FrmItemEancode
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Lays out the shared panels for the full client area, then reshapes them for the selected view.
  ''' Handlers are added with AddHandler and never removed, so each run adds another subscription.
  ''' </summary>
  Private Sub DesignForm()
    ' R_cli and C_cli hold the client height and width read once, before any branch resizes the
    ' form; C_cli gives Pan_Top and Pan_Bot their width in the shared layout.
    Dim R_cli As Integer
    Dim C_cli As Integer
    ' The four flags mark which optional serial item history columns were asked for. Integer
    ' locals start at 0, and only the serial item history branch sets any of them to 1.
    Dim C_Bat As Integer, C_Mfd As Integer, C_Cha As Integer, C_Ser As Integer
    ' R_Mfd is the count of optional serial columns asked for, from 0 to 4. It both grows
    ' FlexSer_Cols and decides whether the IMEI, Party and Date columns get their wider widths.
    Dim R_Mfd As Integer
    Dim Rect As Rectangle

    Try
      ' The heading is chosen from Item_Vs, while the layout below branches on Prop_Item_Vs. A
      ' view not listed keeps the label's existing text.
      If Item_Vs = Item_Vs_SubMast.IvsM_EanCode_Pricing Then
        ' The heading is set using the form's width as it stands now, before any branch below
        ' changes Me.Width.
        Set_FormHead_Label(Lblformhead, Me.Width, "Product vs Eancode and Pricing")
      ElseIf Item_Vs = Item_Vs_SubMast.IvsM_EanCode Then
        ' IvsM_EanCode has a heading here but no layout branch below. It keeps the shared layout
        ' and, when a product code is set, goes to Fill_Product at the end.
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
        ' The audit heading comes from Prop_Audt_NAme rather than fixed text.
        Set_FormHead_Label(Lblformhead, Me.Width, Prop_Audt_NAme)
      ElseIf Item_Vs = Item_Vs_SubMast.IvsM_Uom_Pricing Then
        Set_FormHead_Label(Lblformhead, Me.Width, "UOM Price Fixing")
      End If
      ' These sizes come from the form as designed or as the caller left it, since no branch has
      ' resized the form yet.
      R_cli = Me.ClientSize.Height
      C_cli = Me.ClientSize.Width

      ' Every view branch below sets Me.BackColor to UserColourBackColor, so this grid colour
      ' stays only for views with no branch, such as IvsM_EanCode.
      Me.BackColor = UserColourGridBackColor

      With GrpFuncKey
        ' GrpFuncKey is parked at the bottom edge of the client area and hidden. Pan_Bot and
        ' Pan_Lov take their Top from it, so it has to be placed first.
        .Top = Me.ClientSize.Height
        .Visible = False
      End With

      ' Pan_Top starts right under the heading label and spans the full client width. Its height
      ' stays as designed unless a view sets it.
      With Pan_Top
        .Left = 0
        .Top = Lblformhead.Top + Lblformhead.Height
        .Width = C_cli
      End With

      With Pan_Bot
        .Left = 0
        .Height = 60
        ' Pan_Bot is 60 px tall and ends where GrpFuncKey starts, which is flush with the client
        ' bottom.
        .Top = GrpFuncKey.Top - .Height
        .Width = C_cli
      End With

      With Pan_Fill
        .Left = 0
        ' Pan_Fill fills the gap between Pan_Top and Pan_Bot, so both must already be placed.
        .Top = Pan_Top.Top + Pan_Top.Height
        ' Example: Pan_Top ending at 80 and Pan_Bot starting at 640 gives Pan_Fill a Top of 80 and
        ' a Height of 560.
        .Height = Pan_Bot.Top - .Top
        .Width = Me.ClientSize.Width
      End With

      With Pan_Eancode
        ' Once reparented into Pan_Fill, Pan_Eancode's Left and Top are relative to Pan_Fill.
        .Parent = Pan_Fill
        .Left = 0
        .Top = 0
        .Width = Pan_Fill.ClientSize.Width
      End With

      ' Pan_Price shares Pan_Eancode's parent, Left and Width and sits flush under it, so its Top
      ' equals Pan_Eancode's designed height while Pan_Eancode stays at Top 0.
      With Pan_Price
        .Parent = Pan_Eancode.Parent
        .Left = Pan_Eancode.Left
        .Top = Pan_Eancode.Top + Pan_Eancode.Height
        .Width = Pan_Eancode.Width
      End With

      With Pan_Lov
        .Left = 0
        .Width = Me.ClientSize.Width
        ' Example: a client height of 700 gives a list panel 280 high, with its top at 420.
        .Height = Me.ClientSize.Height * 0.4
        ' The list panel ends on the same line as Pan_Bot, the client bottom, and starts hidden
        ' until the list is needed.
        .Top = GrpFuncKey.Top - .Height
        .Visible = False
      End With
      ' Lov_Bp is sized to Pan_Lov's client area. Visible is set False both before and after
      ' SetTheme, so the list is hidden when this block ends whatever SetTheme does.
      With Lov_Bp
        .Visible = False
        .Left = 0
        .Top = 0
        .Width = Pan_Lov.ClientSize.Width
        .Height = Pan_Lov.ClientSize.Height
        .SetTheme()
        .Visible = False
        ' Lov_Selected is subscribed here for every view, so a selection from the list reaches it
        ' whichever branch runs below.
        AddHandler .Selected, AddressOf Lov_Selected
      End With

      'Ean code Grid
      With Dgv_ProdEancode
        ' The background takes the cell back colour, so the empty area below the last row matches
        ' the cells.
        .BackgroundColor = .DefaultCellStyle.BackColor
        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        ' Visual styles are turned off so that the header font and colours set next are used; with
        ' them on, the system theme draws the headers.
        .EnableHeadersVisualStyles = False
        .ColumnHeadersVisible = True
        .ColumnHeadersHeight = 40
        .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
        .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
        .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor
        .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        .CellBorderStyle = DataGridViewCellBorderStyle.None
        .DefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
        .DefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor
        .BorderStyle = Windows.Forms.BorderStyle.None
        .Font = New Font("verdana", 8, FontStyle.Regular)
        ' Users cannot add, delete, reorder or resize rows or columns, so the column indexes and
        ' fractional widths set below stay as laid out while the form is open.
        .MultiSelect = False
        .AllowUserToAddRows = False
        .AllowUserToDeleteRows = False
        .AllowUserToOrderColumns = False
        .AllowUserToResizeColumns = False
        .AllowUserToResizeRows = False
        .RowHeadersVisible = False
        .RowTemplate.MinimumHeight = 30
        ' With scroll bars off, rows past the visible height can be reached only by moving the
        ' current cell.
        .ScrollBars = ScrollBars.None
        .ReadOnly = True
        .SelectionMode = DataGridViewSelectionMode.CellSelect
        ' With StandardTab on, Tab leaves the grid for the next control instead of stepping
        ' through its cells.
        .StandardTab = True
        .Restrict_New_Rows = True
        .Track_Current_Row = True
        ' The grid starts under Pan_Price and takes what is left of Pan_Fill. Views that grow
        ' Pan_Price later must set Top and Height again, as the variant, serial and shipping views
        ' do.
        .Top = Pan_Price.Top + Pan_Price.Height
        .Left = Pan_Price.Left
        .Height = Pan_Fill.ClientSize.Height - .Top
        .Width = Pan_Fill.ClientSize.Width - .Left
        ' One row is created up front, so the serial cell written at the end of this block has a
        ' row to go into.
        .RowCount = 1

        ' Columns 0 to 11 are configured by index, so FlexHis_Cols must be at least 12.
        .ColumnCount = FlexHis_Cols
        With .Columns(0)
          .Name = FlexHis_Sno
          .HeaderText = "Sno"
          ' The visible widths add to exactly the grid width: Sno 0.05, seven columns at 0.08 and
          ' Remarks 0.39. Example: a 1000 px grid gives 50, seven columns of 80, and 390. Balance,
          ' Inv Dt and Inv No are hidden and take no share.
          .Width = Dgv_ProdEancode.Width * 0.05
          .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
          .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
          .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        With .Columns(1)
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
          .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
          .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
          .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        With .Columns(5)
          .Name = FlexHis_Bal
          .HeaderText = "Balance"
          ' Balance is hidden and gets no width, so it takes no space in the width split.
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
          .Width = Dgv_ProdEancode.Width * 0.39
          .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
          .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
          .SortMode = DataGridViewColumnSortMode.NotSortable
          ' Remarks wraps its text, but rows do not grow because AutoSizeRowsMode is None, so a
          ' long remark is cut off at the row height.
          .DefaultCellStyle.WrapMode = DataGridViewTriState.True
        End With
        With .Columns(10)
          .Name = FlexHis_Inv_Dt
          .HeaderText = "Inv Dt"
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
        ' The single starting row gets serial 1. Clearing Selected leaves no cell highlighted when
        ' the form opens.
        .Sno_Name = FlexHis_Sno
        .First_Column = FlexHis_Tran_Type
        .Item(.Sno_Name, 0).Value = 1
        .CurrentCell.Selected = False
      End With
      'audit det grid
      With Dgv_AudDtl
        .BackgroundColor = .DefaultCellStyle.BackColor
        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        .EnableHeadersVisualStyles = False
        .ColumnHeadersVisible = True
        .ColumnHeadersHeight = 40
        .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
        .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
        .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor
        .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        .CellBorderStyle = DataGridViewCellBorderStyle.None
        .DefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
        .DefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor
        .BorderStyle = Windows.Forms.BorderStyle.None
        .Font = New Font("verdana", 8, FontStyle.Regular)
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
        ' This single row is replaced in the audit branch, which sets RowCount to 0 and then 1
        ' after the columns exist.
        .RowCount = 1
      End With

      ' These panel colours are shared defaults. Most branches below repaint Pan_Top and Pan_Fill
      ' with UserColourTextBackColor; the damage and audit views keep them.
      With Pan_Top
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

      ' Transparent backgrounds let Pan_Fill's colours show through the eancode and price panels.
      With Pan_Eancode
        .BackColor = Color.Transparent
      End With
      With Pan_Price
        .BackColor = Color.Transparent
      End With
      With LblSearch
        ' The ampersand makes Alt+1 the label's access key. Most branches replace the text with
        ' Product, Bank, Customer or Agent.
        .Text = "&1. Search"
        .Visible = True
      End With
      With TxtItemName
        ' TextBox_Changed is attached to the item name box in every view, including the views that
        ' make that box read-only.
        AddHandler .TextChanged, AddressOf TextBox_Changed
        .Visible = True
      End With

      ' Both pricing views share this branch. IvsM_Pricing turns the price boxes into read-only
      ' display and adds the Rack, Shelf and Ws rows, while IvsM_EanCode_Pricing keeps CmdUpdate
      ' visible for entry.
      If Prop_Item_Vs = Item_Vs_SubMast.IvsM_EanCode_Pricing Or Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then

        ' Val turns a non-numeric config value into 0, so only a value of exactly 1 adds the extra
        ' pricing height below.
        Cfg_WholeSale = Val(Get_Config_Value(0, 1))
        With Dgv_ProdEancode
          .Visible = False
        End With
        With Pan_Top
          ' Or does not short-circuit, so Check_Item_Uom_found runs even when a multi module flag
          ' is already True. This condition must match the one that sizes Pan_Bot, so the wider
          ' top and the taller bottom go together.
          If (Inst_Module_Multi_Company = True Or Inst_Module_Multi_Location = True Or Check_Item_Uom_found(False) = True) And Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
            ' The form width follows Pan_Top plus 5, so the wider top gives a form 624 wide
            ' against 524 otherwise.
            .Width = 619
          Else
            .Width = 519
          End If
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With

        If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
          If Val(Cfg_WholeSale) = 1 Then
            With Pan_Price
              ' This is added before Pan_Fill is measured from Pan_Price's bottom, so Pan_Fill and
              ' the form grow by the same 40 px.
              .Height = .Height + 40
            End With
          End If
        End If

        With Pan_Fill
          ' The history grid is hidden in these views, so Pan_Fill ends exactly at the bottom of
          ' Pan_Price.
          .Height = Pan_Price.Top + Pan_Price.Height
          ' Pan_Fill takes Pan_Top's width, so the narrower pricing layout lines up along the
          ' right edge.
          .Width = Pan_Top.Width
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With
        With Pan_Bot
          ' Pan_Bot is stacked directly under the shortened Pan_Fill, replacing the shared
          ' placement at the client bottom.
          .Top = Pan_Fill.Top + Pan_Fill.Height
          If (Inst_Module_Multi_Company = True Or Inst_Module_Multi_Location = True Or Check_Item_Uom_found(False) = True) And Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
            ' The extra 100 px gives Dgv_Comp or the UOM grid room inside Pan_Bot. Example: a
            ' button 30 high with Top 10 gives 30 + 20 + 100 = 150.
            .Height = CmdUpdate.Height + (CmdUpdate.Top * 2) + 100
          Else
            ' Without the extra room, the height gives CmdUpdate equal margins above and below.
            ' Example: a button 30 high at Top 10 gives 50.
            .Height = CmdUpdate.Height + (CmdUpdate.Top * 2)
          End If
          .Width = Pan_Fill.Width
        End With

        With CmdUpdate
          .BackColor = UserColourTextBackColor
          .Visible = True
          AddHandler .Click, AddressOf Button_Click
        End With
        With LblSearch
          .Text = "Product"
        End With
        ' The item name box shows the product passed in, so it is read-only and skipped by Tab;
        ' the IvsM_Pricing block below puts it back in the tab order.
        With TxtItemName
          .ReadOnly = True
          .TabStop = False
        End With

        Me.BackColor = UserColourBackColor

        ' The form height is Pan_Bot's bottom plus 30. Me.Height includes the title bar and
        ' borders, so the client area ends up shorter than this total.
        Me.Height = Pan_Bot.Top + Pan_Bot.Height + 30
        Me.Width = Pan_Top.Width + 5
        ' Centres the form on the owner's client size. Owner must be set before this runs;
        ' otherwise the exception goes to the Catch below and the layout stops here. Example: an
        ' owner of 1366 x 768 and a form of 524 x 400 gives Top 184 and Left 421.
        Me.Top = CInt((Me.Owner.ClientSize.Height - Me.Height) / 2)
        Me.Left = CInt((Me.Owner.ClientSize.Width - Me.Width) / 2)

        If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
          ' In IvsM_Pricing the eancode row is hidden and the three price boxes become read-only
          ' and leave the tab order, so the view only shows prices.
          LblEancode.Visible = False
          Txt_Eancode.Visible = False
          ' CmdUpdate was made visible above for both pricing views; the read-only pricing view
          ' hides it again. Its Click handler stays attached.
          CmdUpdate.Visible = False
          Pan_Price.Visible = True
          TxtItemName.TabStop = True
          Txt_Cost.TabStop = False
          Txt_Selling.TabStop = False
          Txt_MRP.TabStop = False
          Txt_Selling.ReadOnly = True
          Txt_MRP.ReadOnly = True
          Txt_Cost.ReadOnly = True
          TxtItemName.Focus()

          ' The serial history view shows these controls as Battery and Charger; in the pricing
          ' view they are captioned Rack and Shelf.
          With Lbl_Battery
            .Parent = Lbl_Selling.Parent
            .Name = "Lbl_Battery"
            ' Rack sits 10 px to the right of the Selling box on its row, and Shelf to the right
            ' of the MRP box on its row; both copy the Selling label's size, alignment and font.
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

          ' The Rack and Shelf boxes are display-only: read-only, skipped by Tab, and cleared each
          ' time the view is built.
          With Txt_Battery
            .Parent = Lbl_Battery.Parent
            .Name = "Txt_Battery"
            .Left = Lbl_Battery.Right + 5
            .Top = Lbl_Battery.Top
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
          ' The Ws1 to Ws3 row is built whether or not the wholesale setting is 1. Only the extra
          ' 40 px of Pan_Price height depends on that setting.
          With Lbl_Ws1
            .Parent = Lbl_Battery.Parent
            .Name = "Lbl_Ws1"
            .Text = "Ws1"
            .Left = Lbl_Cost.Left
            .TextAlign = Lbl_Cost.TextAlign
            ' The Ws1 to Ws3 row sits one line below the cost line.
            .Top = Lbl_Cost.Top + Lbl_Cost.Height + 10
            .Width = Lbl_Cost.Width
            .Font = Lbl_Cost.Font
            .Width = Lbl_Cost.Width
          End With
          ' Ws1's box lines up with the Selling box column and is a fixed 80 px. Example: Txt_Ws1
          ' at Left 120 ends at 200, Ws2 runs 205 to 370 and Ws3 runs 375 to 540, each label and
          ' box 80 wide with 5 px gaps.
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
            ' Txt_Ws2 is brought to the front so it draws above any sibling it overlaps in this
            ' row.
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

          ' And binds tighter than Or, so this reads as (multi company And no UOM) Or (multi
          ' location And no UOM And pricing view). The last test always holds inside this branch.
          ' In effect Dgv_Comp is shown for multi company or multi location only when the product
          ' has no UOM; with UOM, the UOM grid takes that space instead.
          If Inst_Module_Multi_Company = True And Check_Item_Uom_found(False) = False Or Inst_Module_Multi_Location = True And Check_Item_Uom_found(False) = False And Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
            Dgv_Comp.Visible = True
          Else
            Dgv_Comp.Visible = False
          End If

        End If
        ' Dgv_Comp lives inside Pan_Bot, under the price panel, which is why Pan_Bot was made
        ' taller for these conditions.
        If Dgv_Comp.Visible = True Then
          With Dgv_Comp
            ' Dgv_Comp is parented to Pan_Bot, so its Top of 10 and its height are measured inside
            ' Pan_Bot.
            .Parent = Pan_Bot
            .BackgroundColor = .DefaultCellStyle.BackColor
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .EnableHeadersVisualStyles = False
            .ColumnHeadersVisible = True
            .ColumnHeadersHeight = 40
            .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
            .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
            .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .DefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
            .DefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor
            .BorderStyle = Windows.Forms.BorderStyle.None
            .Font = New Font("verdana", 8, FontStyle.Regular)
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
            ' The selection mode ends as CellSelect, because this later assignment replaces the
            ' FullRowSelect set above.
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .StandardTab = True
            .Restrict_New_Rows = True
            .Track_Current_Row = True

            .Top = 10
            .Left = Pan_Price.Left
            ' Example: a Pan_Bot client height of 150 gives a grid 140 tall. Its width is
            ' Pan_Fill's width less the grid's own Left.
            .Height = Pan_Bot.ClientSize.Height - .Top
            .Width = Pan_Fill.Width - .Left
            .RowCount = 1

            ' Columns 0 to 5 are set by index, so FlexItem_cols must be at least 6. Example: a 600
            ' px grid gives 60, 150, 144, 90, 90 and 60, which is 99% of the width.
            .ColumnCount = FlexItem_cols
            With .Columns(0)
              .Name = FlexItemComp_Sno
              .HeaderText = "Sno"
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

        ' The UOM grid is built for the UOM pricing view and for the pricing view, but only when
        ' the product has UOMs.
        If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Uom_Pricing Or Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
          ' Check_Item_Uom_found is called again here with False, as in the width and visibility
          ' tests above, and decides whether the UOM grid is built.
          If Check_Item_Uom_found(False) = True Then
            Design_Uom_grid()
          End If
        End If

      ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Variant_History Then
        With Pan_Top
          ' Example: a client width of 1000 gives Pan_Top 900, and the form later becomes 905
          ' wide.
          .Width = Me.ClientSize.Width * 0.9
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With

        With Pan_Fill
          ' Pan_Fill is a fixed 450 px here, so the history grid gets whatever is left below the
          ' grown Pan_Price, and Pan_Bot sits right under Pan_Fill.
          .Height = 450
          .Width = Pan_Top.Width
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With
        With Pan_Bot
          .Top = Pan_Fill.Top + Pan_Fill.Height
          .Height = CmdUpdate.Height + (CmdUpdate.Top * 2)
          .Width = Pan_Fill.Width
        End With

        With Pan_Price
          ' The extra 60 px makes room for the Size and Design rows added under Colour.
          .Height = .Height + 60
        End With

        With Dgv_ProdEancode
          ' Re-stacks the grid because Pan_Price just grew.
          .Top = Pan_Price.Top + Pan_Price.Height
          .Height = Pan_Fill.ClientSize.Height - .Top
        End With

        With CmdUpdate
          .BackColor = UserColourTextBackColor
          ' The ampersand makes Alt+O the button's access key.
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
        Me.Top = CInt((Me.Owner.ClientSize.Height - Me.Height) / 2)
        Me.Left = CInt((Me.Owner.ClientSize.Width - Me.Width) / 2)

        ' The eancode row makes way for the Varaint row, which takes LblEancode's and
        ' Txt_Eancode's exact slots.
        LblEancode.Visible = False
        Txt_Eancode.Visible = False
        ' CmdUpdate was captioned and shown above but is hidden here, while its Click handler
        ' stays attached.
        CmdUpdate.Visible = False
        Pan_Price.Visible = True
        TxtItemName.TabStop = True
        Txt_Cost.TabStop = False
        Txt_Selling.TabStop = False
        Txt_MRP.TabStop = False
        Txt_Selling.ReadOnly = True
        Txt_MRP.ReadOnly = True
        Txt_Cost.ReadOnly = True

        'Variant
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
        'brand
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
        ' Txt_Brand copies Txt_Selling's slot before Txt_Selling is moved, so this order must
        ' stay. Style with MRP and Colour with Cost follow the same pattern.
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
        With Txt_Selling
          .Width = 100
          ' Right-aligns Selling with the item name box. Example: a name box at Left 120 and width
          ' 400 puts a 100 px Selling box at 420, ending at 520.
          .Left = TxtItemName.Left + TxtItemName.Width - .Width
        End With
        With Lbl_Selling
          ' Example: a Selling box at Left 420 and an 80 px label put the label at 340, ending
          ' where the box starts.
          .Left = Txt_Selling.Left - .Width
        End With
        'style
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
          ' MRP moves into the narrowed Selling column with the same width, so the right-hand
          ' boxes line up.
          .Width = Txt_Selling.Width
          .Left = Txt_Selling.Left
        End With
        With Lbl_Mrp
          ' The MRP and Cost labels follow their boxes into the Selling label's column.
          .Left = Lbl_Selling.Left
        End With
        'colour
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
          ' Cost joins the same right-hand column after Colour has copied its old slot.
          .Width = Txt_Selling.Width
          .Left = Txt_Selling.Left
        End With
        With Lbl_Cost
          .Left = Lbl_Selling.Left
        End With
        'size
        With Lbl_Size
          .Parent = Lbl_Colour.Parent
          .Name = "Lbl_Size"
          .Left = Lbl_Colour.Left
          ' Size takes a new row 4 px under Colour, using Colour's column, width and font.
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


        'Stock
        With Txt_Stock
          ' Stock shares the Size row on the right, in the Selling column. It is the only display
          ' box here with Numeric format.
          .Parent = Txt_Selling.Parent
          .Name = "Txt_Stock"
          .Top = Lbl_Size.Top
          .Left = Txt_Selling.Left
          .Width = Txt_Selling.Width
          .Height = Txt_Selling.Height
          .Text = ""
          .Font = Txt_Selling.Font
          .Format = Bp_Text_Format.Numeric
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
        'design
        With Lbl_Design
          .Parent = Lbl_Size.Parent
          .Name = "Lbl_Design"
          .Left = Lbl_Size.Left
          ' Design is the third row on the left. Example: Colour at Top 60 with a height of 22
          ' puts Size at 86 and Design at 112.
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

        ' The serial history view starts from the same frame as the variant view: a top 90% of the
        ' client width, a 450 px Pan_Fill, Pan_Bot under it, and Pan_Price grown by 60.
        With Pan_Top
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
          .Height = CmdUpdate.Height + (CmdUpdate.Top * 2)
          .Width = Pan_Fill.Width
        End With

        With Pan_Price
          .Height = .Height + 60
        End With

        With Dgv_ProdEancode
          ' The grid is placed under the grown Pan_Price, although Pan_Price is hidden further
          ' down.
          .Top = Pan_Price.Top + Pan_Price.Height
          .Height = Pan_Fill.ClientSize.Height - .Top
        End With

        With CmdUpdate
          .BackColor = UserColourTextBackColor
          ' The button is captioned Ok and made visible, then hidden again with the eancode
          ' controls below.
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
        Me.Top = CInt((Me.Owner.ClientSize.Height - Me.Height) / 2)
        Me.Left = CInt((Me.Owner.ClientSize.Width - Me.Width) / 2)

        LblEancode.Visible = False
        Txt_Eancode.Visible = False
        CmdUpdate.Visible = False
        Pan_Price.Visible = True
        TxtItemName.TabStop = True
        ' Pan_Price was made visible just above; this view ends with it hidden.
        Pan_Price.Visible = False

        'Variant
        With Lbl_Varaint
          .Parent = LblEancode.Parent
          .Name = "Lbl_Varaint"
          .Left = LblEancode.Left
          .Top = LblEancode.Top
          .Height = LblEancode.Height
          .Width = LblEancode.Width
          ' The Varaint label and box are reused as the Serialized row in the eancode slot.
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
          ' The Serialized box takes the item name box's width, and each serial field below copies
          ' that width in turn.
          .Width = TxtItemName.Width
          .Text = ""
          .ReadOnly = True
          .TabStop = False
          .BackColor = UserColourTextBackColor
          .TextAlign = HorizontalAlignment.Left
          .Font = Txt_Eancode.Font
        End With

        'Imei
        With Lbl_Imei
          ' The serial fields go straight into Pan_Fill and stack under the Serialized row with a
          ' 5 px gap.
          .Parent = Pan_Fill
          .Name = "Lbl_Imei"
          .Left = Lbl_Varaint.Left
          ' Example: with the Serialized label at Top 10 and 22 px rows, IMEI sits at 37, Battery
          ' at 64, Charger at 91 and Serial No at 118.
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

        'Battery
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
          .Name = "Txt_Battery"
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

        'Charger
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

        'serial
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

        'status
        With Lbl_Status
          .Parent = Lbl_Imei.Parent
          .Name = "Lbl_Status"
          ' A larger 15 px gap sets the status line apart from the field rows.
          .Top = Lbl_Serial.Top + Lbl_Serial.Height + 15
          .Left = Lbl_Serial.Left
          .Width = 180
          .Height = 20
          .Text = "Current Status Is : "
          .TextAlign = Lbl_Selling.TextAlign
          .Font = New Font("verdana", 9, FontStyle.Bold)
        End With

        ' The status value starts empty, 5 px after the 180 px caption. Example: a caption at Left
        ' 10 ends at 190, so the value starts at 195.
        With lbl_Status_Dynamic
          .Parent = Lbl_Imei.Parent
          .Name = "lbl_Status_Dynamic"
          .Top = Lbl_Status.Top
          .Left = Lbl_Status.Right + 5
          .Width = 150
          .Height = 20
          .Text = ""
          .TextAlign = ContentAlignment.MiddleLeft
          .Font = New Font("verdana", 9, FontStyle.Bold)
        End With
        TxtItemName.Focus()
      ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvSM_Serial_Item_History Then
        ' This view uses neither the history grid, the eancode row nor Pan_Price, and builds its
        ' own column set in Dgv_Comp.
        Dgv_ProdEancode.Visible = False
        Txt_Eancode.Visible = False
        LblEancode.Visible = False
        Pan_Price.Visible = False
        Dim str_List As String
        ' Align_Serial_Item_History_Column supplies the comma-separated names of the optional
        ' columns to show.
        str_List = Align_Serial_Item_History_Column()
        Dim Ary As String()

        Dim list As Integer
        ' The list from Align_Serial_Item_History_Column is split on commas and each token
        ' compared upper-cased. Tokens are not trimmed, so "IMEI, SERIAL" matches only IMEI.
        ' Unknown tokens are ignored, and a repeated token sets its flag again but counts once.
        Ary = str_List.Split(",")
        ' Splitting an empty string gives one empty token, which matches no name, so an empty list
        ' gives no optional columns.
        list = Ary.Count
        For i As Integer = 0 To list - 1
          If Ary(i).ToString.ToUpper = "IMEI" Then
            C_Mfd = 1
          ElseIf Ary(i).ToString.ToUpper = "BATTERY" Then
            C_Bat = 1
          ElseIf Ary(i).ToString.ToUpper = "SERIAL" Then
            C_Ser = 1
          ElseIf Ary(i).ToString.ToUpper = "CHARGER" Then
            C_Cha = 1
          End If
        Next
        ' Example: IMEI, BATTERY and CHARGER listed gives R_Mfd = 3, so IMEI, Party and Date take
        ' their narrower widths below.
        R_Mfd = C_Mfd + C_Bat + C_Ser + C_Cha
        ' FlexSer_Cols is grown in place rather than assigned, so its starting value must be the
        ' count of fixed columns. Indexes run from 0 to 9 + R_Mfd, so that base must be at least
        ' 10. Example: IMEI and Serial listed gives R_Mfd = 2 and 12 columns, indexes 0 to 11.
        FlexSer_Cols += R_Mfd

        With Pan_Top
          ' This view drops the price panel and the history grid and lists serial rows in Dgv_Comp
          ' inside Pan_Fill.
          .Width = Me.ClientSize.Width * 0.95
          ' Pan_Top is cut to 50 px here, leaving just the product row above the grid.
          .Height = 50
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With

        With Pan_Fill
          ' Example: a client height of 700 gives Pan_Fill 560 px.
          .Height = Me.ClientSize.Height * 0.8
          .Width = Pan_Top.Width
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With
        With Pan_Bot
          .Top = Pan_Fill.Top + Pan_Fill.Height
          .Height = CmdUpdate.Height + (CmdUpdate.Top * 2)
          .Width = Pan_Fill.Width
        End With

        With LblSearch
          .Text = "Product"
        End With
        With TxtItemName
          .ReadOnly = True
          .TabStop = False
          ' The product name is shown in bold 9 pt so it stands out above the serial list.
          .Font = New Font("verdana", 9, FontStyle.Bold)
        End With

        Me.BackColor = UserColourBackColor

        Me.Height = Pan_Bot.Top + Pan_Bot.Height + 30
        Me.Width = Pan_Top.Width + 5
        Me.Top = CInt((Me.Owner.ClientSize.Height - Me.Height) / 2)
        Me.Left = CInt((Me.Owner.ClientSize.Width - Me.Width) / 2)

        With Dgv_Comp
          ' Here Dgv_Comp moves into Pan_Fill and uses raised cell and header borders with a
          ' single outer border, unlike the flat grids elsewhere.
          .Parent = Pan_Fill
          .BackgroundColor = .DefaultCellStyle.BackColor
          .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
          .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
          .EnableHeadersVisualStyles = False
          .ColumnHeadersVisible = True
          .ColumnHeadersHeight = 40
          .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
          .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
          .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor
          .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised
          .CellBorderStyle = DataGridViewCellBorderStyle.Raised
          .DefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
          .DefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor
          .BorderStyle = Windows.Forms.BorderStyle.FixedSingle
          .Font = New Font("verdana", 8, FontStyle.Regular)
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
          ' The grid starts 18 px down Pan_Fill and fills the rest of its client area.
          .Top = 18
          .Left = 0
          .Height = Pan_Fill.ClientSize.Height - .Top
          .Width = Pan_Fill.ClientSize.Width - .Left
          .RowCount = 1

          .ColumnCount = FlexSer_Cols

          With .Columns(0)
            .Name = FlexSer_Sno
            .HeaderText = "Sno"
            ' All widths in this grid are fractions of Dgv_Comp's own width.
            .Width = Dgv_Comp.Width * 0.03
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .SortMode = DataGridViewColumnSortMode.NotSortable
          End With

          ' Columns 1 and 2 are hidden key columns kept with each row; they get no heading or
          ' width.
          With .Columns(1)
            .Name = FlexSer_SerNo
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

          ' colInd is the index of the next column to set up, starting after the three fixed
          ' leading columns.
          Dim colInd As Integer : colInd = 3

          ' Optional columns always come in the order IMEI, Battery, Charger, Serial, whatever
          ' order the list gave. colInd moves on only when a column is created, so the fixed
          ' columns after them shift left when some are absent.
          If C_Mfd = 1 Then
            With .Columns(colInd)
              .Name = FlexSer_IMEI_No
              .HeaderText = "IMEI"
              ' Fewer than three optional columns leaves room for wider IMEI, Party and Date
              ' columns. With all four, the fractions are 0.03, 0.14, 0.1, 0.1, 0.11, 0.1, 0.05,
              ' 0.06 three times, 0.1 and 0.1, adding to 1.01.
              If R_Mfd < 3 Then
                .Width = Dgv_Comp.Width * 0.17
              Else
                .Width = Dgv_Comp.Width * 0.14
              End If
              .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
              .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
              .SortMode = DataGridViewColumnSortMode.NotSortable
            End With : colInd += 1
          End If

          If C_Bat = 1 Then
            With .Columns(colInd) 'Battery
              .Name = FlexSer_Batery_No
              .HeaderText = "Battery"
              .Width = Dgv_Comp.Width * 0.1
              .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
              .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
              .SortMode = DataGridViewColumnSortMode.NotSortable
            End With : colInd += 1
          End If

          If C_Cha = 1 Then
            With .Columns(colInd) 'Charger
              .Name = FlexSer_Charger_No
              .HeaderText = "Charger"
              .Width = Dgv_Comp.Width * 0.1
              .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
              .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
              .SortMode = DataGridViewColumnSortMode.NotSortable
            End With : colInd += 1
          End If

          If C_Ser = 1 Then
            With .Columns(colInd) 'Serial
              .Name = FlexSer_Serial_No
              .HeaderText = "Serial"
              .Width = Dgv_Comp.Width * 0.11
              .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
              .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
              .SortMode = DataGridViewColumnSortMode.NotSortable
            End With : colInd += 1
          End If

          ' The six trailing columns follow in fixed order, each taking the next index. Example:
          ' with only IMEI listed, Transaction lands at 4 and Date at 10.
          With .Columns(colInd)
            .Name = FlexSer_TranType
            .HeaderText = "Transaction"
            .Width = Dgv_Comp.Width * 0.1
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .SortMode = DataGridViewColumnSortMode.NotSortable
          End With : colInd += 1

          With .Columns(colInd)
            .Name = FlexSer_Age
            .HeaderText = "Age"
            .Width = Dgv_Comp.Width * 0.05
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .SortMode = DataGridViewColumnSortMode.NotSortable
          End With : colInd += 1

          With .Columns(colInd)
            .Name = FlexSer_NetCost
            .HeaderText = "Netcost"
            .Width = Dgv_Comp.Width * 0.06
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .SortMode = DataGridViewColumnSortMode.NotSortable
          End With : colInd += 1

          With .Columns(colInd)
            .Name = FlexSer_Selling
            .HeaderText = "Selling"
            .Width = Dgv_Comp.Width * 0.06
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .SortMode = DataGridViewColumnSortMode.NotSortable
          End With : colInd += 1

          With .Columns(colInd)
            .Name = FlexSer_Mrp
            .HeaderText = "MRP"
            .Width = Dgv_Comp.Width * 0.06
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .SortMode = DataGridViewColumnSortMode.NotSortable
          End With : colInd += 1

          With .Columns(colInd)
            .Name = FlexSer_Party
            .HeaderText = "Party"
            If R_Mfd < 3 Then
              .Width = Dgv_Comp.Width * 0.2
            Else
              .Width = Dgv_Comp.Width * 0.1
            End If
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .SortMode = DataGridViewColumnSortMode.NotSortable
          End With : colInd += 1

          With .Columns(colInd)
            .Name = FlexSer_TranDate
            .HeaderText = "Date"
            If R_Mfd < 3 Then
              ' Example: on a 1000 px grid with two optional columns, IMEI is 170, Party 200 and
              ' Date 300 px wide.
              .Width = Dgv_Comp.Width * 0.3
            Else
              .Width = Dgv_Comp.Width * 0.1
            End If
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
          End With

          .Sno_Name = FlexSer_Sno
          ' The serial cell of the single starting row is numbered through Sno_Name below, as in
          ' the other grids.
          .First_Column = FlexSer_TranType
          .Item(.Sno_Name, 0).Value = 1
          .CurrentCell.Selected = False
        End With

        ' Runs after the columns exist and passes the same four flags, so the fill knows which
        ' optional columns were created.
        Fill_Serial_Item_History(C_Mfd, C_Bat, C_Cha, C_Ser)

      ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_ChqDate_Exclude Then
        With Pan_Top
          ' Every panel width in this view comes from CmdUpdate's right edge plus 5, so moving
          ' that button resizes the form.
          .Width = CmdUpdate.Left + CmdUpdate.Width + 5
          ' Pan_Top is collapsed to zero height so that Pan_Fill starts where Pan_Top starts.
          .Height = 0
          ' Pan_Top is also hidden, so only Pan_Fill and Pan_Bot show in this view.
          .Visible = False
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With

        With Pan_Bot
          ' Pan_Bot is placed before Pan_Fill because Pan_Fill's height is measured up to
          ' Pan_Bot.Top.
          .Height = CmdUpdate.Height + (CmdUpdate.Top * 2)
          .Width = Pan_Top.Width
          ' Example: a client height of 400 with a button 30 high at Top 10 gives Pan_Bot a height
          ' of 50 and a Top of 350, and Pan_Fill then runs from Pan_Top's Top down to 350.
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
          ' The eancode and price panels are hidden; the date, amount and month controls are
          ' placed directly in Pan_Fill.
          .Visible = False
        End With

        With Pan_Price
          .Visible = False
        End With

        With LblSearch
          ' LblSearch is resized first because Lbl_ChqDate copies its position, width and font.
          .Width = 100
          ' Example: LblSearch at Left 10 now ends at 110, so the name box starts at 112.
          TxtItemName.Left = .Left + .Width + 2
        End With
        'Chq Date
        With Lbl_ChqDate
          .Parent = Pan_Fill
          .Name = "Lbl_ChqDate"
          ' AutoSize is turned off so the Width copied from LblSearch takes effect instead of the
          ' text's natural width.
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
          ' The picker shows day, month and year in that order, and starts at the value GetSqlDate
          ' returns.
          .CustomFormat = "dd/MM/yyyy"
          .Value = GetSqlDate()
          ' Key presses in the picker go to Obj_KeyDown, which the month checkbox below also uses.
          AddHandler .KeyDown, AddressOf Obj_KeyDown
        End With

        With Txt_ChqAmt_Limit
          .Parent = Pan_Fill
          .Name = "Txt_ChqAmt_Limit"
          .Top = Lbl_ChqDate.Top
          .Width = Dtp_ChqDate.Width
          ' Right-aligns the amount box with the item name box. Example: a name box ending at 520
          ' and a box width of 120 gives Left 400.
          .Left = TxtItemName.Left + TxtItemName.Width - .Width
          .Font = Dtp_ChqDate.Font
          .Format = Bp_Text_Format.NumOnly
          .Text = ""
        End With

        With Lbl_ChqAmt_Limit
          .Parent = Pan_Fill
          .Name = "Lbl_ChqAmt_Limit"
          .AutoSize = False
          .Top = Lbl_ChqDate.Top
          .Width = Lbl_ChqDate.Width
          ' The amount label ends 2 px before its box. Example: a box at Left 400 and a 100 px
          ' label give the label Left 298.
          .Left = Txt_ChqAmt_Limit.Left - .Width - 2
          .Font = LblSearch.Font
          .Text = "Amount Limit"
          .TextAlign = Lbl_ChqDate.TextAlign
        End With

        With LblChq_month
          .Parent = Pan_Fill
          .Name = "LblChq_month"
          .Left = Lbl_ChqAmt_Limit.Left
          ' Load Month takes the row 5 px under the amount label, in the same column and width.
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
          ' The checkbox sits 3 px below the label's top and is only 20 px wide, so just the box
          ' shows beside the label.
          .Top = LblChq_month.Top + 3
          .Left = Txt_ChqAmt_Limit.Left
          .Width = 20
          .TextAlign = ContentAlignment.MiddleCenter
          AddHandler Chk_ChqExc_Month.GotFocus, AddressOf Chkbox_GotFocus
          AddHandler Chk_ChqExc_Month.LostFocus, AddressOf chkbox_LostFocus
          AddHandler Chk_ChqExc_Month.KeyDown, AddressOf Obj_KeyDown
          ' Changes to the check state go to chkbox_CheckeState, and focus changes to the two
          ' focus handlers.
          AddHandler Chk_ChqExc_Month.CheckStateChanged, AddressOf chkbox_CheckeState

        End With

        ' Unlike the other views this grid is editable and starts with no rows. Its four columns
        ' are created by fixed names here.
        With Dgv_ProdEancode
          .Top = LblChq_month.Top + LblChq_month.Height + 10
          ' The grid's right edge reaches CmdUpdate's right edge, 5 px short of the panel width,
          ' which is that edge plus 5.
          .Width = CmdUpdate.Left + CmdUpdate.Width - .Left
          ' The height is measured from the grid's own parent, so the grid runs to that parent's
          ' bottom.
          .Height = .Parent.ClientRectangle.Height - .Top
          .TabStop = True
          .ColumnCount = 4
          .RowCount = 0
          .ReadOnly = False
          With .Columns(0)
            .HeaderText = "Sno"
            .Name = "Sno"
            ' Widths here are fixed pixels, not fractions of the grid width.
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
            .Name = "Chq_Date"
            .Visible = False
          End With

          .First_Column = "Chq_Date"
          .Sno_Name = "Sno"
          ' Key presses in this editable grid go to Dgv_KeyDown.
          AddHandler .KeyDown, AddressOf Dgv_KeyDown

        End With
        With CmdUpdate
          .BackColor = UserColourTextBackColor
          .Visible = True
          AddHandler .Click, AddressOf Button_Click
        End With
        With LblSearch
          .Text = "Bank"
        End With
        With TxtItemName
          .ReadOnly = True
          .TabStop = False
        End With

        Me.BackColor = UserColourBackColor

        Me.Height = Pan_Bot.Top + Pan_Bot.Height + 30
        Me.Width = Pan_Top.Width + 5
        Me.Top = CInt((Me.Owner.ClientSize.Height - Me.Height) / 2)
        Me.Left = CInt((Me.Owner.ClientSize.Width - Me.Width) / 2)
        ' Runs after the form is sized and the grid columns exist.
        fill_Chq_Exclude()

      ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Shiping_Address Then
        With Pan_Top
          .Width = Me.ClientSize.Width * 0.9
          ' Pan_Top is 40 px tall and 90% of the client width; the form width later follows it
          ' plus 5.
          .Height = 40
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With

        With Pan_Fill
          ' Example: a client height of 700 gives a 630 px fill panel.
          .Height = Me.ClientSize.Height * 0.9
          .Width = Pan_Top.Width
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With
        With Pan_Bot
          .Top = Pan_Fill.Top + Pan_Fill.Height
          ' Pan_Bot sits under the tall Pan_Fill and takes the button height plus equal margins.
          .Height = CmdUpdate.Height + (CmdUpdate.Top * 2)
          .Width = Pan_Fill.Width
        End With

        With Pan_Price
          .Height = .Height + 60
        End With

        With Dgv_ProdEancode
          ' The grid's Top is taken here, before Pan_Price is moved up and grown by 10 further
          ' below, and it is not set again in this view.
          .Top = Pan_Price.Top + Pan_Price.Height
          .Height = Pan_Fill.ClientSize.Height - .Top
        End With

        With CmdUpdate
          .BackColor = UserColourTextBackColor
          ' The ampersand makes Alt+U the button's access key.
          .Text = "&Update"
          .Visible = True
          AddHandler .Click, AddressOf Button_Click
        End With
        With LblSearch
          .Text = "Customer"
          ' LblSearch is narrowed to 100 px, and the name box starts right at its edge with no
          ' gap, unlike the 2 px gap in the chq date and agent views.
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

        Me.Top = CInt((Me.Owner.ClientSize.Height - Me.Height) / 2)
        Me.Left = CInt((Me.Owner.ClientSize.Width - Me.Width) / 2)

        LblEancode.Visible = False
        Txt_Eancode.Visible = False

        ' The Selling, Cost, MRP and Stock rows are hidden so Pan_Price holds only the shipping
        ' fields.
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
        ' The eancode panel is hidden, so the price panel moves up to take its place. The shipping
        ' fields are parented to it with Top 0 as the first row.
        Pan_Price.Top = Pan_Eancode.Top + 10
        Pan_Price.Height = Pan_Price.Height + 10
        TxtItemName.TabStop = True

        'pan price
        With Lbl_Ship_Name
          .Parent = Pan_Price
          .Name = "Lbl_Ship_Name"
          ' The contact label copies LblSearch's left, width, alignment and font, so the shipping
          ' labels line up under Customer.
          .Left = LblSearch.Left
          .Top = 0
          .Height = LblSearch.Height
          .Width = LblSearch.Width
          ' The asterisk on Contact Name and Mobile is only label text.
          .Text = "Contact Name *"
          .TextAlign = LblSearch.TextAlign
          .Font = LblSearch.Font
        End With

        With Txt_Ship_Name
          .Parent = Lbl_Ship_Name.Parent
          .Name = "Txt_Ship_Name"
          ' The name box starts right after its label and is as wide as the item name box; the
          ' other address boxes copy its Left and Width.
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

        'Address
        With Lbl_Ship_Adr1
          .Parent = Lbl_Ship_Name.Parent
          .Name = "Lbl_Ship_Adr1"
          .Left = Lbl_Ship_Name.Left
          ' Example: Contact Name at Top 0 with 22 px rows puts Address 1 at 26, Address 2 at 52,
          ' Address 3 at 78, Place at 104 and City at 130.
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
        'Address 2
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

        'Address 3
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

        'place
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

        'city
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
          ' City takes half the name width; Pin's label and box fill the rest up to the name box's
          ' right edge. Example: a name box at Left 100 and width 300 gives City 150 wide ending
          ' at 250, Pin label 70 wide ending at 320, and a Pin box 80 wide.
          .Width = Txt_Ship_Name.Width * 0.5
          .Text = ""
          .BackColor = UserColourTextBackColor
          .TextAlign = HorizontalAlignment.Left
          .Font = Txt_Ship_Name.Font
        End With

        'pin
        With Lbl_Ship_Pin
          .Parent = Lbl_Ship_Name.Parent
          .Name = "Lbl_Ship_Pin"
          .Top = Lbl_Ship_City.Top
          ' The Pin label starts right where the City box ends, with no gap.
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
          .Width = Txt_Ship_Name.Left + Txt_Ship_Name.Width - .Left
          .Height = Txt_Ship_Name.Height
          .Text = ""
          .Font = Txt_Ship_Name.Font
          .BackColor = UserColourTextBackColor
        End With

        'mobile
        With Lbl_Ship_Mobile
          .Parent = Lbl_Ship_Name.Parent
          .Name = "Lbl_Ship_Mobile"
          .Top = Txt_Ship_Name.Top
          ' Mobile and Land Mark form a second column 15 px right of the name box.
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
          ' The mobile box is as wide as the name box, so the second column matches the first, and
          ' it uses Numeric format.
          .Left = Lbl_Ship_Mobile.Left + Lbl_Ship_Mobile.Width
          .Top = Lbl_Ship_Mobile.Top
          .Height = Txt_Ship_Name.Height
          .Width = Txt_Ship_Name.Width
          .Text = ""
          .BackColor = UserColourTextBackColor
          .TextAlign = HorizontalAlignment.Left
          .Font = Txt_Ship_Name.Font
          .Format = Bp_Text_Format.Numeric
        End With

        'land mark
        With Lbl_Ship_LandMark
          .Parent = Lbl_Ship_Name.Parent
          .Name = "Lbl_Ship_LandMark"
          .Left = Lbl_Ship_Mobile.Left
          ' Land Mark takes the row under Mobile in that second column.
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
          ' Example: a parent 900 wide with 120 px buttons gives Select at 210, Update at 340 and
          ' Delete at 470.
          .Left = CInt((.Parent.ClientSize.Width - (.Width * 2) - 30) / 3)
          ' Select shares CmdUpdate's Top, so the three buttons line up on one row.
          .Top = CmdUpdate.Top
          .Visible = True
          ' CmdSelect and CmdDelete go to the same Button_Click as CmdUpdate, whose handler was
          ' attached earlier in this branch.
          AddHandler .Click, AddressOf Button_Click
        End With
        With CmdUpdate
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
          ' The shipping grid keeps the shared styling but switches to a 10 pt font with wrapped
          ' text and leaves the tab order.
          .RowTemplate.MinimumHeight = 30
          .ReadOnly = True
          .TabStop = False
          .DefaultCellStyle.WrapMode = DataGridViewTriState.True
          .RowCount = 1
          ' Columns 0 to 6 are set by index, so FlexShip_Cols must be at least 7. The visible
          ' widths 0.05, 0.2, 0.1 and 0.65 add to the full grid width.
          .ColumnCount = FlexShip_Cols
          .Font = New Font("verdana", 10, FontStyle.Regular)
          With .Columns(0)
            .Name = FlexShip_Sno
            .HeaderText = "Sno"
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
          ' Moving onto a row raises Dgv_RowEnter, the same handler the metal weight and audit
          ' views attach.
          AddHandler .RowEnter, AddressOf Dgv_RowEnter
        End With

      ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Agent Then

        Me.BackColor = UserColourBackColor

        ' The form is sized before the panels because they are measured from ClientSize. Its width
        ' comes from CmdUpdate's right edge plus 10.
        Me.Height = Owner.ClientSize.Height * 0.5
        Me.Width = CmdUpdate.Left + CmdUpdate.Width + 10

        Me.Top = CInt((Me.Owner.ClientSize.Height - Me.Height) / 2)
        Me.Left = CInt((Me.Owner.ClientSize.Width - Me.Width) / 2)


        With Pan_Top
          ' Pan_Top spans the new client width but is collapsed and hidden, as in the chq date
          ' view.
          .Width = Me.ClientSize.Width
          .Height = 0
          .Visible = False
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With

        With Pan_Bot
          .Height = CmdUpdate.Height + (CmdUpdate.Top * 2)
          .Width = Pan_Top.Width
          ' Pan_Bot is placed at the client bottom first, because Pan_Fill's height is measured up
          ' to its Top.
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
          ' Example: with LblSearch at Left 10, the name box moves to 112.
          TxtItemName.Left = .Left + .Width + 2
        End With
        'Agent Name
        With Lbl_Agent_Name
          ' The agent label takes LblSearch's position, width, font and alignment inside Pan_Fill.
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
        'Agent Name
        With Txt_Agent_Name
          .Parent = Pan_Fill
          .Name = "Txt_Agent_Name"
          .Top = Lbl_Agent_Name.Top
          .Left = TxtItemName.Left
          ' Example: a client width of 600 and a Left of 112 give a 478 px box, leaving 10 px on
          ' the right.
          .Width = ClientSize.Width - .Left - 10
          ' The font is copied from Lbl_ChqDate, which this view does not configure, so it carries
          ' that label's existing font.
          .Font = New Font(Lbl_ChqDate.Font.Name, Lbl_ChqDate.Font.Size, FontStyle.Regular)
          .Format = Bp_Text_Format.AlphaOnly
          ' The box itself does not move on Enter; the status message tells the user Enter moves
          ' to the update button. Obj_KeyDown is attached below.
          .EnterKey_Move_NextControl = False
          .Text = ""
          Show_Message_Status("Enter Agent Name (or) Press enter move to update button", "Red", "Segoe UI", 8, FontStyle.Regular)
          AddHandler .KeyDown, AddressOf Obj_KeyDown
        End With


        With Dgv_ProdEancode
          ' Like the agent box's font, the grid's Top is read from Lbl_ChqDate, placing the grid
          ' 10 px under that label.
          .Top = Lbl_ChqDate.Top + Lbl_ChqDate.Height + 10
          .Width = Me.ClientSize.Width
          .Height = .Parent.ClientRectangle.Height - .Top
          .TabStop = False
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
            ' Columns 1 to 3 split the width left after the 70 px Sno column into 50%, 25% and
            ' 25%. Example: a 670 px grid gives 300, 150 and 150.
            .Width = (Me.Dgv_ProdEancode.Width - 70) * 0.5
          End With
          With .Columns(2)
            .HeaderText = "Cash_Perc%"
            .Name = "Agent_Cash_Perc"
            .Width = (Me.Dgv_ProdEancode.Width - 70) * 0.25
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
          End With
          With .Columns(3)
            .HeaderText = "Other_Perc%"
            .Name = "Agent_Other_Perc"
            .Width = (Me.Dgv_ProdEancode.Width - 70) * 0.25
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
          End With
          With .Columns(4)
            .HeaderText = "Code"
            .Name = "Agent_Code"
            ' The hidden Code column holds the agent code alongside each row.
            .Visible = False
          End With

          .First_Column = "Agent_Name"
          .Sno_Name = "Sno"
          ' Key presses in the agent grid go to Dgv_KeyDown; the grid itself is read-only and
          ' outside the tab order.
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
          ' Example: with CmdUpdate at Left 400, the remarks label runs from Left 5 and is 390
          ' wide, the full height of Pan_Bot.
          .Height = .Parent.ClientSize.Height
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
        ' The first fill uses Prop_Shiping_Code as its code argument.
        Fill_Agent(New DataView, 0, Prop_Shiping_Code)
      ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvSM_Metal_Weight Then
        Me.BackColor = UserColourBackColor

        ' Example: an owner client height of 768 gives a form 576 tall.
        Me.Height = Owner.ClientSize.Height * 0.75
        Me.Width = CmdUpdate.Left + CmdUpdate.Width + 10

        Me.Top = CInt((Me.Owner.ClientSize.Height - Me.Height) / 2)
        Me.Left = CInt((Me.Owner.ClientSize.Width - Me.Width) / 2)

        With Pan_Top
          .Width = Me.ClientSize.Width
          ' Pan_Top is cut to 50 px, enough for the product row.
          .Height = 50
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor

        End With

        With Pan_Bot
          .Width = Pan_Top.Width
          .Height = CmdUpdate.Height + (CmdUpdate.Top * 2)
          ' Pan_Bot goes to the client bottom before Pan_Fill is sized up to it.
          .Top = Me.ClientSize.Height - .Height
        End With

        With Pan_Fill
          .Width = Pan_Top.Width
          ' Pan_Fill's Top is not changed here and stays where the common layout put it.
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
        ' Cost is display-only here; weight, selling and MRP are the inputs.
        Txt_Cost.TabStop = False
        Txt_Cost.ReadOnly = True
        With LblSearch
          .Text = "Product"
        End With
        With TxtItemName
          .ReadOnly = True
          .TabStop = False
        End With
        With LblEancode
          ' The eancode row is recaptioned Bill(Kg). The Tot_Weight property writes its value into
          ' both Txt_Eancode and Txt_Style.
          .Text = "Bill(Kg)"
        End With
        With Txt_Eancode
          .ReadOnly = True
          .TabStop = False
          ' The eancode row is reused as the read-only Bill(Kg) figure, and Txt_Style next to it
          ' shows Balance (Kg).
          .Font = New Font(Txt_Eancode.Font.Name, 10, FontStyle.Bold)
        End With
        'pan price
        With Pan_Price
          ' Pan_Price grows by 60 px to hold the weight row and the moved price rows.
          .Height = .Height + 60
          .Visible = True
        End With
        With Lbl_Style
          .Parent = LblEancode.Parent
          .Name = "Lbl_Style"
          .Top = LblEancode.Top
          .Left = Txt_Eancode.Left + Txt_Eancode.Width + 10
          ' AutoSize fits the label to its text, so Txt_Style can start right at its right edge.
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
          ' Size copies the height; Width is then widened to reach the item name box's right edge.
          .Size = Txt_Eancode.Size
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
          ' The weight label's Left is the Selling box's Left plus Txt_Cost's width plus 10.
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
          .Left = Lbl_Size.Left + Lbl_Size.Width
          .Size = Txt_Selling.Size
          ' Txt_Size's width reaches the right edge of the item name box, and the moved Selling
          ' and MRP boxes copy that width.
          .Width = TxtItemName.Left + TxtItemName.Width - .Left
          ' Txt_Size takes the weight input and keeps Enter-to-next. Up and Down are turned off,
          ' leaving those keys to Obj_KeyDown.
          .Format = Bp_Text_Format.Numeric
          .UpKey_Move_NextControl = False
          .DownKey_Move_NextControl = False
          .EnterKey_Move_NextControl = True

          .BackColor = Txt_Selling.BackColor
          .TextAlign = Txt_Selling.TextAlign
          .Font = Txt_Selling.Font
          .Visible = True
          ' The weight box sends key presses to Obj_KeyDown and focus changes to Obj_GotFocus and
          ' Obj_LostFocus.
          AddHandler .KeyDown, AddressOf Obj_KeyDown
          AddHandler .GotFocus, AddressOf Obj_GotFocus
          AddHandler .LostFocus, AddressOf Obj_LostFocus
        End With

        ' This is a chain of moves: Size takes Selling's old row, Selling takes MRP's row, MRP
        ' takes Cost's row, and Cost takes the row Size now holds. Each step reads a position the
        ' next one overwrites, so the order must stay.
        With Lbl_Selling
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
          ' MRP is the last input in the tab order, so Enter there is not auto-advanced.
          .EnterKey_Move_NextControl = False
          AddHandler .KeyDown, AddressOf Obj_KeyDown
        End With
        With Lbl_Cost
          .Top = Lbl_Size.Top
          ' The cost row is recaptioned Cost(Kg) and moved to the row the weight label took.
          .Text = "Cost(Kg)"
        End With
        With Txt_Cost
          .Top = Lbl_Cost.Top
        End With

        ' Lbl_Agent_Remarks is reused here as a key hint inside Pan_Bot.
        With Lbl_Agent_Remarks
          .Parent = Pan_Bot
          .Top = 5
          .Height = Pan_Bot.ClientSize.Height - 10
          ' Its width leaves room for CmdUpdate plus a 10 px margin on the right of Pan_Bot.
          .Width = Pan_Bot.ClientSize.Width - CmdUpdate.Width - 10
          .TextAlign = ContentAlignment.BottomLeft
          .Font = New Font("Verdana", 8, FontStyle.Bold)
          .BackColor = Color.Transparent
          .Text = "Key [Up/Down] to select row, [Delete] to delete the row"
          ' The hint label is prepared in Pan_Bot but starts hidden.
          .Visible = False
        End With
        With Dgv_ProdEancode
          .Height = Pan_Fill.ClientSize.Height - .Top
          .Width = Pan_Fill.ClientSize.Width
          ' Whole rows are selected in this view, and the grid stays in the tab order.
          .SelectionMode = DataGridViewSelectionMode.FullRowSelect
          .TabStop = True
          .ReadOnly = True
          .ColumnCount = FlexWg_Cols
          ' Setting 0 then 1 clears any existing rows and leaves one blank row.
          .RowCount = 0
          .RowCount = 1
          .ReadOnly = True
          With .Columns(0)
            .HeaderText = "Sno"
            .Name = FlexWg_Sno
            ' Five visible columns at 0.2 fill the grid; column 1 is hidden. FlexWg_Cols must be
            ' at least 6.
            .Width = Dgv_ProdEancode.Width * 0.2
            .DefaultCellStyle.Font = New Font("verdana", 9, FontStyle.Bold)
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

          End With
          With .Columns(1)
            .HeaderText = ""
            .Name = FlexWg_BatchDtl_Code
            ' The hidden column 1 holds the batch detail code with each weight row.
            .Visible = False
          End With
          With .Columns(2)
            .HeaderText = "Weight(Gms)"
            .Name = FlexWg_Weight
            .Width = Dgv_ProdEancode.Width * 0.2
            ' The weight column uses a larger 11 pt bold font than the other columns.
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
          ' First_Column names the weight column, and Sno_Name names the serial column.
          .First_Column = FlexWg_Weight
          .Sno_Name = FlexWg_Sno
          ' Row entry and key presses in the weight grid go to Dgv_RowEnter and Dgv_KeyDown.
          AddHandler .RowEnter, AddressOf Dgv_RowEnter
          AddHandler .KeyDown, AddressOf Dgv_KeyDown
        End With
        ' Tab order runs Size, then Selling, then MRP.
        Txt_Size.TabIndex = 0
        Txt_Selling.TabIndex = 1
        Txt_MRP.TabIndex = 2

        ' Fill_Weight_Exist_Details is passed Prop_Shiping_Code, the same string the agent view
        ' passes to its first fill.
        Fill_Weight_Exist_Details(Prop_Shiping_Code)
        ' Colours the balance after the fill has set it.
        Set_Bal_Weight_Color()

      ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Dist_Damage Then
        Me.BackColor = UserColourBackColor

        ' Example: a client height of 700 gives a Top of 100; a form 740 tall with a 40 px key bar
        ' then becomes 600 tall.
        Me.Top = Me.ClientSize.Height / 7
        Me.Height = Me.Height - (Me.Top + GrpFuncKey.Height)
        Me.Width = Me.ClientSize.Width * 0.8
        ' A third of the spare owner width goes on the left. Example: an owner 1366 wide and a
        ' form 800 wide give a Left of 189.
        Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 3
        ' The maximise box is removed for this view.
        Me.MaximizeBox = False

        With Pan_Top
          .Width = Me.Width
        End With

        With Pan_Fill
          ' Pan_Fill starts at Pan_Top's Top. Example: a form 600 tall with a Top of 100 gives
          ' Pan_Fill a height of 500.
          .Top = Pan_Top.Top
          .Width = Pan_Top.Width
          .Height = Me.Height - Me.Top
        End With

        With Pan_Bot
          ' Pan_Bot sits under Pan_Fill and keeps its shared height of 60.
          .Top = Pan_Fill.Top + Pan_Fill.Height
        End With
        Txt_Eancode.Visible = False
        LblEancode.Visible = False
        With Dgv_ProdEancode
          .Top = Pan_Fill.Top
          ' The grid leaves Pan_Bot's height free at the bottom of Pan_Fill. Example: a 500 px
          ' client height and a 60 px Pan_Bot give a 440 px grid.
          .Height = Pan_Fill.ClientSize.Height - Pan_Bot.Height
          .Width = Pan_Fill.ClientSize.Width
          .SelectionMode = DataGridViewSelectionMode.FullRowSelect
          .TabStop = True
          .ReadOnly = True
          .ColumnCount = FlexDmg_Cols
          .RowCount = 0
          .RowCount = 1
          .ReadOnly = True
          With .Columns(0)
            .HeaderText = "Sno"
            .Name = FlexDmg_Slno
            ' The visible widths 0.1, 0.1, 0.1, 0.15, 0.25 and three of 0.1 add to the full grid
            ' width. FlexDmg_Cols must be at least 8.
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
            ' The MRP, Qty and Item Amt columns all use the Format_AmtWithPaise format string.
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
            ' Qty uses the same two-decimal amount format as the money columns.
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

          ' First_Column is the item id column, and Sno_Name is the serial column.
          .First_Column = FlexDmg_ItemId
          .Sno_Name = FlexDmg_Slno
          AddHandler .KeyDown, AddressOf Dgv_KeyDown
        End With
        With LblEancode
          ' LblEancode is reused in Pan_Bot as the Esc hint, because the eancode row is hidden in
          ' this view.
          .Parent = Pan_Bot
          .Top = 40
          .Text = "Press  'Esc'  Key to continue..."
          .Visible = True
          .Left = 0
          ' The hint takes 40% of the client width, in red bold italic.
          .Width = (Me.ClientSize.Width * 0.4)
          .Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
          .TextAlign = ContentAlignment.MiddleLeft
          .ForeColor = Color.Red
        End With
        ' The damage list is filled here whether or not a product code is set.
        Fill_Damage_Stock_Details()

      ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Uom_Pricing Then
        With Dgv_ProdEancode
          .Visible = False
        End With
        With Pan_Top
          ' Pan_Top is a fixed 600 px, so the form becomes 605 wide.
          .Width = 600
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With

        With Pan_Fill
          ' Pan_Fill ends 50 px below the bottom of Pan_Price.
          .Height = Pan_Price.Top + Pan_Price.Height + 50
          .Width = Pan_Top.Width
          .BackColor = UserColourTextBackColor
          .BackColour1 = UserColourTextBackColor
          .BackColour2 = UserColourTextBackColor
        End With
        With Pan_Bot
          .Top = Pan_Fill.Top + Pan_Fill.Height
          ' The extra 70 px gives the UOM grid room inside Pan_Bot.
          .Height = CmdUpdate.Height + (CmdUpdate.Top * 2) + 70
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

        ' Unlike the other views, no 30 px is added to the height here.
        Me.Height = Pan_Bot.Top + Pan_Bot.Height
        Me.Width = Pan_Top.Width + 5
        Me.Top = CInt((Me.Owner.ClientSize.Height - Me.Height) / 2)
        Me.Left = CInt((Me.Owner.ClientSize.Width - Me.Width) / 2)
        Design_Uom_grid()
        ' CmdUpdate is placed after Design_Uom_grid because its Left is read from Dgv_Comp.Width.
        ' Its Click handler is attached only here for this view.
        With CmdUpdate
          .Parent = Pan_Bot
          .Top = 10
          .Width = 150
          ' Example: a 560 px UOM grid puts the 150 px button at Left 410, flush with the grid's
          ' right edge.
          .Left = Dgv_Comp.Width - .Width
          .BackColor = UserColourTextBackColor
          .Visible = True
          AddHandler .Click, AddressOf Button_Click
        End With
      ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvSM_Audit_Report Then
        Me.BackColor = UserColourBackColor

        ' Example: a client height of 720 gives a Top of 120; a form 760 tall with a 40 px key bar
        ' then becomes 600 tall, and Pan_Fill 480.
        Me.Top = Me.ClientSize.Height / 6
        Me.Height = Me.Height - (Me.Top + GrpFuncKey.Height)
        ' Setting Width to the client width makes the form's outer width equal to its previous
        ' inner width.
        Me.Width = Me.ClientSize.Width
        Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2

        With Pan_Top
          .Width = Me.Width
        End With

        With Pan_Fill
          ' Pan_Fill starts at Pan_Top's Top and spans the form's width.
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
          ' The list grid leaves GrpFuncKey's height free at the bottom of Pan_Fill.
          .Height = Pan_Fill.ClientSize.Height - GrpFuncKey.Height
          ' The history list takes 40% of the width and the detail grid the rest. Example: a 1200
          ' px fill gives 480 and 720. The list's fractions 0.15, 0.2, 0.2, 0.225 and 0.225 add to
          ' 1. FlexAud_Cols must be at least 6.
          .Width = Pan_Fill.ClientSize.Width * 0.4
          .SelectionMode = DataGridViewSelectionMode.CellSelect
          .TabStop = True
          .ReadOnly = True
          .ColumnCount = FlexAud_Cols
          .RowCount = 0
          .RowCount = 1
          .ReadOnly = True
          .StandardTab = True

          With .Columns(0)
            .HeaderText = "Sno"
            .Name = FlexAud_Slno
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
            ' The hidden column holds the audit number with each row.
            .Visible = False
            .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
          End With

          .First_Column = FlexAud_Date
          .Sno_Name = FlexAud_Slno
          AddHandler .KeyDown, AddressOf Dgv_KeyDown
          ' Moving between audit rows raises Dgv_RowEnter; key presses go to Dgv_KeyDown.
          AddHandler .RowEnter, AddressOf Dgv_RowEnter
        End With
        With Dgv_AudDtl
          ' The detail grid's headers are 30 px, down from the shared 40.
          .ColumnHeadersHeight = 30
          .Parent = Pan_Fill
          .Top = Pan_Fill.Top + 9
          ' The detail grid starts 2 px right of the list grid, matches its height, and takes the
          ' rest of Pan_Fill's width.
          .Left = Dgv_ProdEancode.Right + 2
          .Height = Dgv_ProdEancode.Height
          .Width = Pan_Fill.ClientSize.Width - Dgv_ProdEancode.Width
          .SelectionMode = DataGridViewSelectionMode.FullRowSelect
          ' Sunken cell borders and whole-row selection set the detail grid apart from the list.
          .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
          .TabStop = True
          .ReadOnly = True
          ' FlexAud_ctrl_Cols must be at least 5. The visible fractions 0.1, 0.25, 0.325 and 0.325
          ' add to 1; example: a 720 px grid gives 72, 180, 234 and 234.
          .ColumnCount = FlexAud_ctrl_Cols
          .RowCount = 0
          .RowCount = 1
          ' Brought to front so the detail grid draws over any panel it overlaps.
          .BringToFront()

          With .Columns(0)
            .HeaderText = "Sno"
            .Name = FlexAud_Ctrl_Sno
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
            .Name = FlexAud_Ctrl_Audno
            .Visible = False
            .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
          End With
          .First_Column = FlexAud_Ctrl_Name
          .Sno_Name = FlexAud_Ctrl_Sno
          ' Key presses in the detail grid also go to Dgv_KeyDown.
          AddHandler .KeyDown, AddressOf Dgv_KeyDown
        End With

        ' LblEancode becomes the Esc hint at the top of Pan_Bot, where the damage view places it
        ' at Top 40.
        With LblEancode
          .Parent = Pan_Bot
          .Top = 0
          .Text = "Press  'Esc'  Key to continue..."
          .Visible = True
          .Left = 0
          .Width = (Me.ClientSize.Width * 0.4)
          .Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
          .TextAlign = ContentAlignment.MiddleLeft
          .ForeColor = Color.Red
        End With
        ' The audit view fills itself here and is skipped by the product fill at the end.
        Fill_Audit_Attributes_Details(Prop_Product_Code, Prop_Audit_Type)
      End If

      ' The chq date and audit views have empty branches because they already filled themselves
      ' above. Every view not named here gets Fill_Product when a product code is set, including
      ' metal weight, damage, UOM pricing and serial item history.
      If Prop_Product_Code <> 0 Then
        If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Variant_History Then
          ' The variant and serial history views load only through this call, so a
          ' Prop_Product_Code of 0 leaves their grid on the single blank row.
          Fill_Variant_History()
        ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Shiping_Address Then
          ' The shipping view loads its customer rows only here, so it needs a nonzero
          ' Prop_Product_Code to show anything.
          Fill_Customer()
        ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Agent Then
          ' The agent view was already filled once with Prop_Shiping_Code. When a product code is
          ' set it is filled again here with an empty code.
          Fill_Agent(New DataView, 0, "")
        ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_ChqDate_Exclude Then
        ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_serial_History Then
          Fill_Serial_History()
        ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvSM_Audit_Report Then
        Else
          ' IvsM_EanCode, both pricing views, metal weight, damage, UOM pricing and serial item
          ' history reach this call.
          Fill_Product()
        End If
      End If

    Catch ex As Exception
      ' Any failure is reported under this form's name and "DesignForm", and the rest of the
      ' layout is skipped.
      ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
    End Try
  End Sub

End Class
