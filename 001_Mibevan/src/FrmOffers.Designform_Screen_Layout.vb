' Builds the whole offer-entry screen in code. Designform titles the form from Prop_Offer_Type and
' places the function-key group, then stacks Pan_Top, Pan_Bill, Pan_Buy, Pan_Get, Pan_Fill and
' Pan_Bot from top to bottom and fills each with labels, check boxes, combo boxes, text boxes and
' grids. Most positions are derived from a control placed earlier, so moving a With block above
' the control it measures from would use that control's old bounds. Prop_Offer_Type is read
' throughout to hide panels, enable pickers, change banner text and finally rearrange the grids
' for customized and variant offers. Combo lists are filled and text is cleared before the shared
' Obj_* handlers are attached.
Imports System.Data.SqlClient
Imports Bpartner.Database
Imports Bpartner.ModCommon
Imports Bp_Panel
Imports ZendeNo

Partial Public Class FrmOffers
    Inherits System.Windows.Forms.Form


#Region "Designform"
    ''' <summary>
    ''' Reads Prop_Tran_Type and Prop_Offer_Type, so both must be set before the call; changing them
    ''' afterwards leaves the layout as it was built. Handlers are attached with AddHandler each
    ''' time this runs.
    ''' </summary>
    Public Sub Designform()

        ' A single Try wraps the whole layout. An exception in any block skips every block after
        ' it and leaves the controls placed so far where they are.
        Try

            ' ScreenCode is passed to Design_Function_Key below, so it must hold the transaction
            ' type before that call.
            ScreenCode = Prop_Tran_Type

            ' The heading is set only for the offer-master transaction and only for these five
            ' offer types. For any other transaction type or offer type, Lblformhead keeps
            ' whatever text it already had.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Offer_Master Then
                'OFFER MASTER
                If Prop_Offer_Type = Enum_Offer_Type.OT_Bill Then
                    ModCommon.Set_FormHead_Label(Lblformhead, Me.Width, "Bill Offer")

                ElseIf Prop_Offer_Type = Enum_Offer_Type.OT_Product Then
                    ModCommon.Set_FormHead_Label(Lblformhead, Me.Width, "Product Offer")

                ElseIf Prop_Offer_Type = Enum_Offer_Type.OT_Category Then
                    ModCommon.Set_FormHead_Label(Lblformhead, Me.Width, "Category Offer")

                ElseIf Prop_Offer_Type = Enum_Offer_Type.OT_Customized Then
                    ModCommon.Set_FormHead_Label(Lblformhead, Me.Width, "Customized Offer")
                ElseIf Prop_Offer_Type = Enum_Offer_Type.OT_Variant Then
                    ModCommon.Set_FormHead_Label(Lblformhead, Me.Width, "Variant Offer")

                End If
            End If

            ' Design_Function_Key runs before GrpFuncKey is positioned, so the Top computed below
            ' uses the group's height as it stands after that call.
            Call Design_Function_Key(Me, GrpFuncKey, ScreenCode, False)
            With GrpFuncKey
                .Parent = Me
                ' Pins the group to the bottom of the client area. Pan_Bot is later placed
                ' directly above it, so this must come before the Pan_Bot block. With a 700-high
                ' client area and a 50-high group, the group starts at 650.
                .Top = Me.ClientSize.Height - .Height
            End With


            With Pan_Top
                .Parent = Me
                .Name = "Pan_Top"
                .Left = 0
                ' Pan_Top starts right under the heading label. With the heading at Top 0 and 40
                ' high, Pan_Top spans 40 to 195 with its fixed height of 155.
                .Top = Lblformhead.Top + Lblformhead.Height
                .Height = 155

                ' Left is 0, so this is the full client width. Every other top-level panel copies
                ' Pan_Top.Width instead of measuring the form again.
                .Width = Me.ClientSize.Width - .Left

                .BackColor = ModCommon_Variables.UserColourBackColor
                .BackColour1 = ModCommon_Variables.UserColourBackColor
                .BackColour2 = ModCommon_Variables.UserColourTextBackColor
            End With

            With Pan_Bill
                .Parent = Me
                .Name = "Pan_Bill"
                .Left = Pan_Top.Left
                ' Pan_Bill follows Pan_Top. Continuing the example, it spans 195 to 270.
                .Top = Pan_Top.Top + Pan_Top.Height
                .Height = 75
                .Width = Pan_Top.Width

                .BackColor = ModCommon_Variables.UserColourBackColor
                .BackColour1 = ModCommon_Variables.UserColourBackColor
                .BackColour2 = ModCommon_Variables.UserColourTextBackColor
            End With
            With Pan_Buy
                .Parent = Me
                .Name = "Pan_Buy"
                .Left = Pan_Bill.Left
                ' Pan_Buy follows Pan_Bill with the same 75 height, spanning 270 to 345 in the
                ' example.
                .Top = Pan_Bill.Top + Pan_Bill.Height
                .Height = Pan_Bill.Height
                .Width = Pan_Top.Width

                .BackColor = ModCommon_Variables.UserColourBackColor
                .BackColour1 = ModCommon_Variables.UserColourBackColor
                .BackColour2 = ModCommon_Variables.UserColourTextBackColor
            End With
            ' Product and category offers have no bill row, so Pan_Bill is hidden and Pan_Buy
            ' moves up to 195. This must run before Pan_Get is placed, because Pan_Get measures
            ' from Pan_Buy.Top; the example stack then has Pan_Buy at 195 to 270 and Pan_Get at
            ' 270 to 345.
            If Prop_Offer_Type = Enum_Offer_Type.OT_Product Or
                Prop_Offer_Type = Enum_Offer_Type.OT_Category Then
                Pan_Bill.Visible = False
                Pan_Buy.Top = Pan_Bill.Top
            End If

            With Pan_Get
                .Parent = Me
                .Name = "Pan_Get"
                .Left = Pan_Buy.Left
                ' Pan_Get sits under Pan_Buy, wherever Pan_Buy ended up, and copies its height.
                .Top = Pan_Buy.Top + Pan_Buy.Height
                .Height = Pan_Buy.Height
                .Width = Pan_Top.Width

                .BackColor = ModCommon_Variables.UserColourBackColor
                .BackColour1 = ModCommon_Variables.UserColourBackColor
                .BackColour2 = ModCommon_Variables.UserColourTextBackColor
            End With
            With Pan_Bot
                .Parent = Me
                .Name = "Pan_Bot"
                .Left = 0
                .Height = 60
                ' Pan_Bot is laid out from the bottom up. With the group at 650 and a height of
                ' 60, it spans 590 to 650.
                .Top = GrpFuncKey.Top - .Height
                .Width = Pan_Top.Width

                .BackColor = ModCommon_Variables.UserColourBackColor
                ' Pan_Bot swaps the two colours used by the upper panels: BackColour1 gets the
                ' text background and BackColour2 the plain background.
                .BackColour1 = ModCommon_Variables.UserColourTextBackColor
                .BackColour2 = ModCommon_Variables.UserColourBackColor
            End With
            With Pan_Fill
                .Parent = Me
                .Name = "Pan_Fill"
                .Left = 0
                .Top = Pan_Get.Top + Pan_Get.Height
                ' Pan_Fill takes whatever is left between Pan_Get and Pan_Bot. In the unmoved
                ' example that is 420 to 590, a height of 170; with Pan_Bill hidden it is 345 to
                ' 590, a height of 245.
                .Height = Pan_Bot.Top - .Top
                .Width = Pan_Top.Width

                .BackColor = ModCommon_Variables.UserColourTextBackColor
                .BackColour1 = ModCommon_Variables.UserColourTextBackColor
                .BackColour2 = ModCommon_Variables.UserColourTextBackColor

            End With

            ' Bill offers use only the bill row. Pan_Buy and Pan_Get are hidden and Pan_Fill is
            ' stretched up to Pan_Bill's bottom, 270 to 590 in the example. Lbl_List's own block
            ' further down never sets Visible, so hiding it here holds.
            If Prop_Offer_Type = Enum_Offer_Type.OT_Bill Then
                Pan_Buy.Visible = False
                Pan_Get.Visible = False
                With Pan_Fill
                    .Top = Pan_Bill.Top + Pan_Bill.Height
                    .Height = Pan_Bot.Top - .Top
                End With
                Lbl_List.Visible = False
            End If

            ' Customized offers split the space from Pan_Buy's top down to Pan_Bot evenly between
            ' Pan_Buy and Pan_Get. This runs before any child controls are placed in those panels,
            ' so the grids later sized from Pan_Get's client height use the new height. Pan_Fill
            ' keeps the top and height set above.
            If Prop_Offer_Type = Enum_Offer_Type.OT_Customized Then
                Dim H As Integer
                ' In the example, 590 minus 270 gives 320.
                H = Pan_Bot.Top - Pan_Buy.Top
                ' The / operator yields a Double, and assigning it to the Integer rounds half to
                ' even. 320 gives 160; an odd 321 gives 160.5, which also becomes 160.
                H = H / 2
                Pan_Buy.Height = H
                Pan_Get.Height = H
                ' Pan_Get is moved to sit right under the resized Pan_Buy. In the example the two
                ' panels span 270 to 430 and 430 to 590, so together they end exactly at Pan_Bot.
                Pan_Get.Top = Pan_Buy.Top + Pan_Buy.Height
            End If

            With Pan_Head
                .Parent = Pan_Top
                .Name = "Pan_Head"
                .Top = 0
                .Left = 0
                ' Pan_Head takes the left half of Pan_Top's client width. Converting the Double
                ' product to Integer rounds half to even, so a width of 1001 gives 500, not 501.
                ' AutoScroll lets its rows scroll if they outgrow the 150 height.
                .Width = (.Parent.ClientSize.Width * 0.5)
                .Height = 150
                .BorderStyle = BorderStyle.None
                .AutoScroll = True
            End With
            With Pan_Status
                .Parent = Pan_Top
                .Name = "Pan_Status"
                .Top = Pan_Head.Top
                ' Pan_Status starts where Pan_Head ends and takes the rest of the width, so the
                ' two halves always cover the full client width whatever the rounding above.
                .Left = Pan_Head.Left + Pan_Head.Width
                .Width = .Parent.ClientSize.Width - .Left
                .Height = Pan_Head.Height
                .BorderStyle = BorderStyle.None
                .AutoScroll = True
            End With


            ' Txt_Offer_Code is parented to Pan_Head but is hidden and given no position, so it
            ' takes no part in the visible layout.
            With Txt_Offer_Code
                .Parent = Pan_Head
                .Name = "Txt_Offer_Code"
                .Visible = False
            End With
            ' Lbl_Offer_Name is the template for the label column. The labels below copy its
            ' AutoSize, left, width, height and font, so changing it moves or restyles the whole
            ' column. AutoSize is off so the fixed 100 by 24 box and right alignment line the
            ' captions up against the inputs.
            With Lbl_Offer_Name
                .Parent = Pan_Head
                .Name = "Lbl_Offer_Name"
                .AutoSize = False
                .Top = 10
                .Left = 10
                .Width = 100
                .Height = 24
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Text = "Offer Name "
                .TextAlign = ContentAlignment.MiddleRight
            End With
            With Lbl_Mutliples
                .Parent = Pan_Head
                .Name = "Lbl_Mutliples"
                .AutoSize = Lbl_Offer_Name.AutoSize
                ' Each label row starts Row_Gap below the previous one. With a label height of 24
                ' the rows start at 10, 34 + Row_Gap, 58 + 2 * Row_Gap and 82 + 3 * Row_Gap.
                .Top = Lbl_Offer_Name.Top + Lbl_Offer_Name.Height + Row_Gap
                .Left = Lbl_Offer_Name.Left
                .Width = Lbl_Offer_Name.Width
                .Height = Lbl_Offer_Name.Height
                ' Assigning the Font object shares the one instance created for Lbl_Offer_Name
                ' instead of building a new font for each label.
                .Font = Lbl_Offer_Name.Font
                .Text = "Allow Multiples "
                .TextAlign = ContentAlignment.MiddleRight
            End With
            With Lbl_Status
                .Parent = Pan_Head
                .Name = "Lbl_Status"
                .AutoSize = Lbl_Offer_Name.AutoSize
                .Top = Lbl_Mutliples.Top + Lbl_Mutliples.Height + Row_Gap
                .Left = Lbl_Offer_Name.Left
                .Width = Lbl_Offer_Name.Width
                .Height = Lbl_Offer_Name.Height
                .Font = Lbl_Offer_Name.Font
                .Text = "Status "
                .TextAlign = ContentAlignment.MiddleRight
            End With
            With Lbl_Is_confirm
                .Parent = Pan_Head
                .Name = "Lbl_Is_confirm"
                .AutoSize = Lbl_Offer_Name.AutoSize
                .Top = Lbl_Status.Top + Lbl_Status.Height + Row_Gap
                .Left = Lbl_Offer_Name.Left
                .Width = Lbl_Offer_Name.Width
                .Height = Lbl_Offer_Name.Height
                .Font = Lbl_Offer_Name.Font
                .Text = "Confirm "
                .TextAlign = ContentAlignment.MiddleRight
            End With
            With Txt_Offer_Name
                .Parent = Pan_Head
                .Name = "Txt_Offer_Name"
                ' Each input sits 5 pixels below its label's top. The check boxes below use the
                ' same offset from their labels.
                .Top = Lbl_Offer_Name.Top + 5
                .Left = Lbl_Offer_Name.Left + Lbl_Offer_Name.Width
                ' The name box runs from the end of the label column (10 + 100 = 110) to 30 pixels
                ' short of Pan_Head's right edge. With Pan_Head 500 wide, the box is 360 pixels
                ' wide.
                .Width = Lbl_Offer_Name.Parent.ClientSize.Width - .Left - 30
                .Height = Lbl_Offer_Name.Height
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Format = Bp_TextBox.Bp_Text_Format.AlphaNumeric_Upper
                .Text = ""
            End With
            With Chk_Multiples
                .Parent = Pan_Head
                .Name = "Chk_Multiples"
                .Top = Lbl_Mutliples.Top + 5
                .Left = Lbl_Mutliples.Left + Lbl_Mutliples.Width
                .Width = 20
                .Height = 20
                .Font = Txt_Offer_Name.Font
                ' Multiples, Status and Confirm start checked; Token and Flyer start unchecked.
                ' Checked is set before any handler is attached, so these initial values call no
                ' handler of this form.
                .Checked = True
                .CheckAlign = ContentAlignment.MiddleCenter

                ' Every check box in both header panels gets the same Obj_GotFocus, Obj_LostFocus
                ' and Obj_KeyDown handlers. Chk_Multiples, Chk_Status and Chk_Confirm get nothing
                ' else.
                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            With Chk_Status
                .Parent = Pan_Head
                .Name = "Chk_Status"
                .Top = Lbl_Status.Top + 5
                .Left = Lbl_Status.Left + Lbl_Status.Width
                .Width = 20
                .Height = 20
                .Font = Txt_Offer_Name.Font
                .Checked = True
                .CheckAlign = ContentAlignment.MiddleCenter

                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            With Chk_Confirm
                .Parent = Pan_Head
                .Name = "Chk_Confirm"
                .Top = Lbl_Is_confirm.Top + 5
                .Left = Lbl_Is_confirm.Left + Lbl_Is_confirm.Width
                .Width = 20
                .Height = 20
                .Font = Txt_Offer_Name.Font
                .Checked = True
                .CheckAlign = ContentAlignment.MiddleCenter

                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            With Lbl_Token
                .Parent = Pan_Head
                .Name = "Lbl_Token"
                .AutoSize = Lbl_Offer_Name.AutoSize
                .Top = Lbl_Mutliples.Top
                ' Token and Flyer form a second column to the right of the first check boxes.
                ' Lbl_Token starts at 110 plus the 20-wide Chk_Multiples plus two Row_Gaps, so at
                ' 130 + 2 * Row_Gap, on the same row as Allow Multiples.
                .Left = Chk_Multiples.Left + Chk_Multiples.Width + (Row_Gap * 2)
                .Width = Lbl_Offer_Name.Width
                .Height = Lbl_Offer_Name.Height
                .Font = Lbl_Offer_Name.Font
                .Tag = ""
                .Text = "Print Token "
                .TextAlign = ContentAlignment.MiddleRight
            End With
            With Lbl_Flyer
                .Parent = Pan_Head
                .Name = "Lbl_Flyer"
                .AutoSize = Lbl_Offer_Name.AutoSize
                ' Flyer sits one row below Token. Because both columns use the 24 label height and
                ' Row_Gap spacing, it lines up with the Status row.
                .Top = Lbl_Token.Top + Lbl_Token.Height + Row_Gap
                .Left = Lbl_Token.Left
                .Width = Lbl_Token.Width
                .Height = Lbl_Token.Height
                .Font = Lbl_Token.Font
                .Text = "Print Flyer "
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With Chk_Token
                .Parent = Pan_Head
                .Name = "Chk_Token"
                .Top = Lbl_Token.Top + 5
                ' Chk_Token sits after its 100-wide label, at 230 + 2 * Row_Gap.
                .Left = Lbl_Token.Left + Lbl_Token.Width
                .Width = 20
                .Height = 20
                .Font = Txt_Offer_Name.Font
                .Checked = False
                .CheckAlign = ContentAlignment.MiddleCenter

                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            With Chk_Flyer
                .Parent = Pan_Head
                .Name = "Chk_Flyer"
                .Top = Lbl_Flyer.Top + 5
                .Left = Lbl_Flyer.Left + Lbl_Flyer.Width
                .Width = 20
                .Height = 20
                .Font = Txt_Offer_Name.Font
                .Checked = False
                .CheckAlign = ContentAlignment.MiddleCenter

                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
                AddHandler .KeyDown, AddressOf Obj_KeyDown
                ' Chk_Flyer is the only check box in Pan_Head with a CheckedChanged handler. Its
                ' Checked value is set before the handler is attached, so the initial False does
                ' not call Obj_CheckedChanged.
                AddHandler .CheckedChanged, AddressOf Obj_CheckedChanged
            End With
            ' Pan_Status holds a column of option check boxes on the left, each with a clickable
            ' caption label to its right, and a detail area further right. Chk_Period is the
            ' first, at 20, 10; no Checked value is set, so it starts unchecked.
            With Chk_Period
                .Parent = Pan_Status
                .Name = "Chk_Period"
                .Top = 10
                .Left = 20
                .Width = 20
                .Height = 20
                .Font = Txt_Offer_Name.Font
                .CheckAlign = ContentAlignment.MiddleCenter

                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
                AddHandler .KeyDown, AddressOf Obj_KeyDown
                ' The option check boxes use CheckStateChanged rather than CheckedChanged, and all
                ' of them go to Obj_CheckStateChanged.
                AddHandler Chk_Period.CheckStateChanged, AddressOf Obj_CheckStateChanged
            End With
            With Lbl_From_Date
                .Parent = Pan_Status
                .Name = "Lbl_From_Date"
                .AutoSize = False
                .Top = 10
                ' The detail area starts after Chk_Period (20 + 20), then a 100-wide slot that
                ' Lbl_Period fills further down, then two Row_Gaps: 140 + 2 * Row_Gap.
                .Left = Chk_Period.Left + Chk_Period.Width + 100 + (Row_Gap * 2)
                ' The label takes the rest of Pan_Status's client width from that left edge.
                .Width = .Parent.ClientSize.Width - .Left
                .Height = 20
                .Font = Lbl_Offer_Name.Font
                .Text = "From Date :"
                .TextAlign = ContentAlignment.MiddleLeft
                ' The date labels and pickers all start hidden, and nothing in this method shows
                ' them.
                .Visible = False
            End With
            With Dtp_From_Date
                .Parent = Pan_Status
                .Name = "Dtp_From_Date"
                .Top = Lbl_From_Date.Top + Lbl_From_Date.Height
                .Left = Lbl_From_Date.Left
                .Width = 150
                .Height = Lbl_From_Date.Height
                .Font = Txt_Offer_Name.Font
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                ' The picker starts at the value returned by GetSqlDate, displayed as
                ' day/month/year through the custom format.
                .Value = GetSqlDate()
                .Visible = False

                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            With Lbl_To_Date
                .Parent = Pan_Status
                .Name = "Lbl_To_Date"
                .AutoSize = False
                ' To Date sits one Row_Gap below the From Date picker. The four date controls
                ' therefore start at 10, 30, 50 + Row_Gap and 70 + Row_Gap.
                .Top = Dtp_From_Date.Top + Dtp_From_Date.Height + Row_Gap
                .Left = Lbl_From_Date.Left
                .Width = Lbl_From_Date.Width
                .Height = Lbl_From_Date.Height
                .Font = Lbl_Offer_Name.Font
                .Text = "To Date :"
                .TextAlign = Lbl_From_Date.TextAlign
                .Visible = False
            End With
            With Dtp_To_Date
                .Parent = Pan_Status
                .Name = "Dtp_To_Date"
                .Top = Lbl_To_Date.Top + Lbl_To_Date.Height
                .Left = Lbl_From_Date.Left
                .Width = Dtp_From_Date.Width
                .Height = Dtp_From_Date.Height
                .Font = Txt_Offer_Name.Font
                .Format = Dtp_From_Date.Format
                .CustomFormat = Dtp_From_Date.CustomFormat
                ' The To Date picker copies its format and starting value from the From Date
                ' picker, so the pair opens on the same date. The From block must stay above this
                ' one.
                .Value = Dtp_From_Date.Value
                .Visible = False

                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With

            With Chk_Happy_Days
                .Parent = Pan_Status
                .Name = "Chk_Happy_Days"
                ' The option check boxes are spaced 20 + Row_Gap apart. Period is at 10, Happy
                ' Days at 30 + Row_Gap, Happy Hours at 50 + 2 * Row_Gap, Customer Type at 70 + 3 *
                ' Row_Gap and New Customer at 90 + 4 * Row_Gap.
                .Top = Chk_Period.Top + Chk_Period.Height + Row_Gap
                .Left = Chk_Period.Left
                .Width = Chk_Period.Width
                .Height = Chk_Period.Height
                .Font = Txt_Offer_Name.Font
                .CheckAlign = ContentAlignment.MiddleCenter
                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler Chk_Happy_Days.CheckStateChanged, AddressOf Obj_CheckStateChanged
            End With
            With Clb_Happy_Days
                .Parent = Pan_Status
                .Name = "Clb_Happy_Days"
                .Left = Lbl_From_Date.Left
                .Top = 15
                .Width = 310
                ' Clb_Happy_Days shares the detail area's left edge, starts at 15 and runs to the
                ' bottom of Pan_Status. Dgv_Happy_Hours and Clb_Cust_Type copy this rectangle, so
                ' they and the date controls overlap in the same space, and all of them start
                ' hidden.
                .Height = .Parent.ClientSize.Height - .Top
                .Font = Txt_Offer_Name.Font
                .BorderStyle = BorderStyle.None
                .Visible = False

                ' The list is filled once, here, after its bounds are set.
                Fill_Happy_Days()

            End With
            With Chk_Happy_Hours
                .Parent = Pan_Status
                .Name = "Chk_Happy_Hours"
                .Top = Chk_Happy_Days.Top + Chk_Happy_Days.Height + Row_Gap
                .Left = Chk_Happy_Days.Left
                .Width = Chk_Happy_Days.Width
                .Height = Chk_Happy_Days.Height
                .Font = Txt_Offer_Name.Font
                .CheckAlign = ContentAlignment.MiddleCenter
                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler Chk_Happy_Hours.CheckStateChanged, AddressOf Obj_CheckStateChanged
            End With
            With Dgv_Happy_Hours
                .Parent = Pan_Status
                .Name = "Dgv_Happy_Hours"
                .Left = Clb_Happy_Days.Left
                .Top = Clb_Happy_Days.Top
                .Width = Clb_Happy_Days.Width
                ' Dgv_Happy_Hours copies Clb_Happy_Days's bounds, so that list must be laid out
                ' first.
                .Height = Clb_Happy_Days.Height
                .Font = Txt_Offer_Name.Font
                ' The header height is fixed at 40 with resizing disabled, so the header row keeps
                ' that height whatever the font. EnableHeadersVisualStyles is off so the bold
                ' header font and alignments set below are used instead of the system theme.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                ' This font replaces the one assigned from Txt_Offer_Name a few lines above, so
                ' the cells use a new 9-point Verdana.
                .Font = New Font("verdana", 9, FontStyle.Regular)


                .BorderStyle = BorderStyle.None
                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .Allow_AlternateColour = False
                ' With no scroll bars, no row headers and no user-added rows, the grid shows
                ' exactly the rows created in code.
                .ScrollBars = ScrollBars.None
                .RowHeadersVisible = False
                .StandardTab = True
                .Visible = False

                ' Columns and rows must exist before the column blocks and cell assignments below.
                ' A RowCount of 2 gives rows 0 and 1.
                .ColumnCount = FlexHH_Cols
                .RowCount = 2

                ' Sno_Name and First_Column are assigned before the columns are renamed below.
                ' First_Column is read back a few lines down to choose the starting cell.
                .Sno_Name = FlexHH_Sno
                .First_Column = FlexHH_From_Time


                ' Each column gets a Tag string, a name, a caption, a fixed width and an
                ' alignment; this method only sets the Tag values such as DISABLED and
                ' TABSTOPTIME, it never reads them. The widths of 70 + 120 + 120 add up to 310,
                ' the grid's own width.
                With .Columns(FlexHH_Sno)
                    .Tag = "DISABLED"
                    .Name = FlexHH_Sno
                    .HeaderText = "Sno"
                    .Width = 70
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(FlexHH_From_Time)
                    .Tag = "TABSTOPTIME"
                    .Name = FlexHH_From_Time
                    .HeaderText = "From Time"
                    .Width = 120
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(FlexHH_To_Time)
                    .Tag = "TABSTOPTIME"
                    .Name = FlexHH_To_Time
                    .HeaderText = "To Time"
                    .Width = 120
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                ' Row 0 gets serial number 1; row 1 is left blank.
                .Item(FlexHH_Sno, 0).Value = 1

                ' The current cell is set on row 0 of the First_Column column. This needs the rows
                ' created above, because an Item lookup on a missing row throws.
                .CurrentCell = .Item(.First_Column, 0)

            End With
            With Chk_Cust_Type
                .Parent = Pan_Status
                .Name = "Chk_Cust_Type"
                ' Customer Type continues the option column one step below Happy Hours.
                .Top = Chk_Happy_Hours.Top + Chk_Happy_Hours.Height + Row_Gap
                .Left = Chk_Happy_Hours.Left
                .Width = Chk_Happy_Hours.Width
                .Height = Chk_Happy_Hours.Height
                .Font = Txt_Offer_Name.Font
                .CheckAlign = ContentAlignment.MiddleCenter
                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler Chk_Cust_Type.CheckStateChanged, AddressOf Obj_CheckStateChanged
            End With
            With Clb_Cust_Type
                .Parent = Pan_Status
                .Name = "Clb_Cust_Type"
                ' Clb_Cust_Type takes the same rectangle as Clb_Happy_Days and also starts hidden.
                .Left = Clb_Happy_Days.Left
                .Top = Clb_Happy_Days.Top
                .Width = Clb_Happy_Days.Width
                .Height = Clb_Happy_Days.Height
                .Font = Txt_Offer_Name.Font
                .BorderStyle = BorderStyle.None
                .Visible = False

                ' The customer-type list is filled once, after its bounds are set.
                Fill_Customer_Type()

            End With
            With Chk_is_NewCust
                .Parent = Pan_Status
                .Name = "Chk_is_NewCust"
                .Top = Chk_Cust_Type.Top + Chk_Cust_Type.Height + Row_Gap
                .Left = Chk_Cust_Type.Left
                .Width = Chk_Cust_Type.Width
                .Height = Chk_Cust_Type.Height
                .Font = Txt_Offer_Name.Font
                .CheckAlign = ContentAlignment.MiddleCenter
                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler Chk_is_NewCust.CheckStateChanged, AddressOf Obj_CheckStateChanged
            End With

            With Lbl_Period
                .Parent = Pan_Status
                .Name = "Lbl_Period"
                .AutoSize = False
                ' Each caption label starts 5 pixels above its check box and is 28 high, so the
                ' 20-high box sits inside it, 5 pixels from the top and 3 from the bottom. It
                ' starts right after the box, at 40.
                .Top = Chk_Period.Top - 5
                .Left = Chk_Period.Left + Chk_Period.Width
                .Width = 100
                .Height = 28
                .Font = Lbl_Offer_Name.Font
                .Text = "Period"
                .TextAlign = ContentAlignment.MiddleLeft

                ' Each caption label gets Obj_Click, so clicking the caption text raises that
                ' handler as well as the box beside it.
                AddHandler .Click, AddressOf Obj_Click
            End With
            With Lbl_Happy_Days
                .Parent = Pan_Status
                .Name = "Lbl_Happy_Days"
                .AutoSize = False
                .Top = Chk_Happy_Days.Top - 5
                ' Happy Days, Happy Hours, Customer Type and New Customer copy Lbl_Period's left
                ' edge, size and alignment, and each is aligned vertically to its own check box.
                .Left = Lbl_Period.Left
                .Width = Lbl_Period.Width
                .Height = Lbl_Period.Height
                .Font = Lbl_Offer_Name.Font
                .Text = "Happy Days"
                .TextAlign = Lbl_Period.TextAlign

                AddHandler .Click, AddressOf Obj_Click
            End With
            With Lbl_Happy_Hours
                .Parent = Pan_Status
                .Name = "Lbl_Happy_Hours"
                .AutoSize = False
                .Top = Chk_Happy_Hours.Top - 5
                .Left = Lbl_Period.Left
                .Width = Lbl_Period.Width
                .Height = Lbl_Period.Height
                .Font = Lbl_Offer_Name.Font
                .Text = "Happy Hours"
                .TextAlign = Lbl_Period.TextAlign

                AddHandler .Click, AddressOf Obj_Click
            End With
            With Lbl_Cust_Type
                .Parent = Pan_Status
                .Name = "Lbl_Cust_Type"
                .AutoSize = False
                .Top = Chk_Cust_Type.Top - 5
                .Left = Lbl_Period.Left
                .Width = Lbl_Period.Width
                .Height = Lbl_Period.Height
                .Font = Lbl_Offer_Name.Font
                .Text = "Customer Type"
                .TextAlign = Lbl_Period.TextAlign

                AddHandler .Click, AddressOf Obj_Click
            End With
            With Lbl_is_NewCust
                .Parent = Pan_Status
                .Name = "Lbl_is_NewCust"
                .AutoSize = False
                .Top = Chk_is_NewCust.Top - 5
                .Left = Lbl_Period.Left
                .Width = Lbl_Period.Width
                .Height = Lbl_Period.Height
                .Font = Lbl_Offer_Name.Font
                .Text = "New Customer"
                .TextAlign = Lbl_Period.TextAlign

                AddHandler .Click, AddressOf Obj_Click
            End With

            With Lbl_Bill
                .Parent = Pan_Bill
                .Name = "Lbl_Bill"
                .Top = 0
                .Left = 0
                .Width = .Parent.ClientSize.Width - .Left
                .Height = 24
                ' Each panel gets a full-width, 24-high banner across its top. The banners use the
                ' first entry of the heading label's fill blend as back colour and its fore
                ' colour, so they match the form heading.
                .BackColor = Lblformhead.ColorFillBlend.iColor(0)
                .ForeColor = Lblformhead.ForeColor
                .Font = New Font("Verdana", 10, FontStyle.Bold)
                .Text = " Buy X Amount and Get Disc % or Disc Amt"
                ' Customized and variant offers get the longer banner text; every other type keeps
                ' the basic wording.
                If Prop_Offer_Type = Enum_Offer_Type.OT_Customized Or Prop_Offer_Type = Enum_Offer_Type.OT_Variant Then .Text = " Buy X Amount and Get Disc % or Disc Amt or Offer on X and Y"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Lbl_Buy
                .Parent = Pan_Buy
                .Name = "Lbl_Buy"
                .Top = 0
                .Left = 0
                .Width = .Parent.ClientSize.Width - .Left
                .Height = Lbl_Bill.Height
                .BackColor = Lblformhead.ColorFillBlend.iColor(0)
                .ForeColor = Lblformhead.ForeColor
                .Font = New Font("Verdana", 10, FontStyle.Bold)
                .Text = " Buy X"
                ' Category, customized and variant offers mention both X and Y; bill and product
                ' offers keep the single-item wording.
                If Prop_Offer_Type = Enum_Offer_Type.OT_Category Or Prop_Offer_Type = Enum_Offer_Type.OT_Customized Or Prop_Offer_Type = Enum_Offer_Type.OT_Variant Then .Text = " Buy X and Y"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Lbl_Get
                .Parent = Pan_Get
                .Name = "Lbl_Get"
                .Top = 0
                .Left = 0
                .Width = .Parent.ClientSize.Width - .Left
                .Height = Lbl_Buy.Height
                .BackColor = Lblformhead.ColorFillBlend.iColor(0)
                .ForeColor = Lblformhead.ForeColor
                .Font = Lbl_Buy.Font
                .Text = " Get offer on X"
                ' The Get banner follows the same rule as the Buy banner.
                If Prop_Offer_Type = Enum_Offer_Type.OT_Category Or Prop_Offer_Type = Enum_Offer_Type.OT_Customized Or Prop_Offer_Type = Enum_Offer_Type.OT_Variant Then .Text = " Get offer on X and Y"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            ' Lbl_List heads Pan_Fill. For bill offers it was hidden above, and this block leaves
            ' Visible alone.
            With Lbl_List
                .Parent = Pan_Fill
                .Name = "Lbl_List"
                .Top = 0
                .Left = 0
                .Width = .Parent.ClientSize.Width - .Left
                .Height = Lbl_Buy.Height
                .BackColor = Lblformhead.ColorFillBlend.iColor(0)
                .ForeColor = Lblformhead.ForeColor
                .Font = Lbl_Buy.Font
                .Text = " List of Offers"
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Lbl_Bill_Lbl
                .Parent = Pan_Bill
                .Name = "Lbl_Bill_Lbl"
                ' The bill row sits 10 pixels below the 24-high banner, at 34. The Buy and Get
                ' rows copy this top, so all three input rows sit at the same offset within their
                ' panels.
                .Top = Lbl_Bill.Top + Lbl_Bill.Height + 10
                .Left = 10
                .Width = 60
                .Height = 24
                .Font = Lbl_Offer_Name.Font
                .Text = "Bill Amt"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Cmb_Bill_Operator
                .Parent = Pan_Bill
                .Name = "Cmb_Bill_Operator"
                .Top = Lbl_Bill_Lbl.Top + 2
                ' The bill row is built left to right, each control starting Row_Gap after the
                ' previous one ends. Writing g for Row_Gap: the operator combo is at 70, the from
                ' value at 240 + g, the to value at 320 + 2g, the Get label at 400 + 3g, the
                ' offer-type combo at 430 + 4g, the value at 580 + 5g, the Notify label at 660 +
                ' 6g and the notify value at 730 + 7g.
                .Left = Lbl_Bill_Lbl.Left + Lbl_Bill_Lbl.Width
                .Width = 170
                .Height = Lbl_Bill_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .FlatStyle = FlatStyle.Flat
                .DropDownStyle = ComboBoxStyle.DropDownList


                ' The list is filled before SelectedValueChanged is wired, so filling it, and any
                ' selection change that causes, does not call Obj_SelectedIndexChanged.
                Fill_Offer_Bill_Operator()

                AddHandler .KeyDown, AddressOf Obj_KeyDown
                ' SelectedValueChanged goes to Obj_SelectedIndexChanged, the handler every combo
                ' box in this method uses.
                AddHandler .SelectedValueChanged, AddressOf Obj_SelectedIndexChanged

            End With
            With Txt_Bill_From_Value
                .Parent = Pan_Bill
                .Name = "Txt_Bill_From_Value"
                .Top = Cmb_Bill_Operator.Top
                .Left = Cmb_Bill_Operator.Left + Cmb_Bill_Operator.Width + Row_Gap
                .Width = 80
                .Height = Lbl_Bill_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Format = Bp_TextBox.Bp_Text_Format.Integer_Type1
                ' Text is cleared before Obj_TextChanged is attached, so the reset does not raise
                ' that handler.
                .Text = ""
                AddHandler .TextChanged, AddressOf Obj_TextChanged
            End With
            With Txt_Bill_To_Value
                .Parent = Pan_Bill
                .Name = "Txt_Bill_To_Value"
                .Top = Cmb_Bill_Operator.Top
                .Left = Txt_Bill_From_Value.Left + Txt_Bill_From_Value.Width + Row_Gap
                .Width = 80
                .Height = Lbl_Bill_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Format = Bp_TextBox.Bp_Text_Format.Integer_Type1
                .Text = ""
                ' The to-value box starts hidden but still reserves its 80 pixels plus Row_Gap,
                ' because the Get label is placed after it. Showing it later needs no relayout.
                .Visible = False
                AddHandler .TextChanged, AddressOf Obj_TextChanged
            End With
            With Lbl_Bill_Get_Lbl
                .Parent = Pan_Bill
                .Name = "Lbl_Bill_Get_Lbl"
                .Top = Lbl_Bill_Lbl.Top
                .Left = Txt_Bill_To_Value.Left + Txt_Bill_To_Value.Width + Row_Gap
                .Width = 30
                .Height = Lbl_Bill_Lbl.Height
                .Font = Lbl_Offer_Name.Font
                .Text = "Get"
                .TextAlign = ContentAlignment.MiddleRight
            End With
            With Cmb_Bill_Offer_Type
                .Parent = Pan_Bill
                .Name = "Cmb_Bill_Offer_Type"
                .Top = Cmb_Bill_Operator.Top
                .Left = Lbl_Bill_Get_Lbl.Left + Lbl_Bill_Get_Lbl.Width + Row_Gap
                .Width = 150
                .Height = Lbl_Bill_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .FlatStyle = FlatStyle.Flat
                .DropDownStyle = ComboBoxStyle.DropDownList

                ' The same fill-before-wiring order as the operator combo keeps the initial fill
                ' from calling the shared handler.
                Fill_Bill_Offer_Type()

                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler .SelectedValueChanged, AddressOf Obj_SelectedIndexChanged

            End With
            With Txt_Bill_Value
                .Parent = Pan_Bill
                .Name = "Txt_Bill_Value"
                .Top = Cmb_Bill_Operator.Top
                .Left = Cmb_Bill_Offer_Type.Left + Cmb_Bill_Offer_Type.Width + Row_Gap
                .Width = 80
                .Height = Lbl_Bill_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Format = Bp_TextBox.Bp_Text_Format.Integer_Type1
                .Text = ""
                AddHandler .TextChanged, AddressOf Obj_TextChanged
            End With
            With Lbl_Bill_Notify_Lbl
                .Parent = Pan_Bill
                .Name = "Lbl_Bill_Notify_Lbl"
                .Top = Lbl_Bill_Lbl.Top
                .Left = Txt_Bill_Value.Left + Txt_Bill_Value.Width + Row_Gap
                .Width = 70
                .Height = Lbl_Bill_Lbl.Height
                .Font = Lbl_Offer_Name.Font
                .Text = "Notify Amt"
                .TextAlign = ContentAlignment.MiddleRight
            End With
            ' The notify value is the last control in the bill row, ending at 810 + 7g.
            With Txt_Bill_Notify_Value
                .Parent = Pan_Bill
                .Name = "Txt_Bill_Notify_Value"
                .Top = Cmb_Bill_Operator.Top
                .Left = Lbl_Bill_Notify_Lbl.Left + Lbl_Bill_Notify_Lbl.Width + Row_Gap
                .Width = 80
                .Height = Lbl_Bill_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Format = Bp_TextBox.Bp_Text_Format.Integer_Type1
                .Text = ""
                AddHandler .TextChanged, AddressOf Obj_TextChanged
            End With
            With Lbl_Buy_Lbl
                .Parent = Pan_Buy
                .Name = "Lbl_Buy_Lbl"
                .Top = Lbl_Bill_Lbl.Top
                .Left = Lbl_Bill_Lbl.Left
                .Width = 30
                .Height = Lbl_Bill_Lbl.Height
                .Font = Lbl_Offer_Name.Font
                ' The ampersand makes Alt+B a mnemonic; a Windows Forms label mnemonic moves focus
                ' to the next control in tab order. The Get label below uses Alt+G.
                .Text = "&Buy"
                .TextAlign = ContentAlignment.MiddleRight
            End With
            With Cmb_Offer_Buy
                .Parent = Pan_Buy
                .Name = "Cmb_Offer_Buy"
                .Top = Lbl_Buy_Lbl.Top + 2
                ' The buy row mirrors the bill row. The label is at 10, 30 wide; then the Buy
                ' combo at 40, the 400-wide product name at 120 + g, the Offer On combo at 520 +
                ' 2g, the operator combo directly after it at 600 + 2g with no gap, the from
                ' quantity at 770 + 3g and the hidden to quantity at 850 + 4g.
                .Left = Lbl_Buy_Lbl.Left + Lbl_Buy_Lbl.Width
                .Width = 80
                .Height = Lbl_Buy_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .FlatStyle = FlatStyle.Flat
                .DropDownStyle = ComboBoxStyle.DropDownList


                ' Cmb_Offer_Buy and Cmb_Offer_Get are both filled by Fill_Offer_Buy, which takes
                ' the combo to fill as its argument.
                Fill_Offer_Buy(Cmb_Offer_Buy)

                .Enabled = False
                ' The Buy combo is enabled only for category, customized and variant offers; bill
                ' and product offers leave it disabled. The variant branch at the end of this
                ' method disables it again.
                If Prop_Offer_Type = Enum_Offer_Type.OT_Category Or Prop_Offer_Type = Enum_Offer_Type.OT_Customized Or Prop_Offer_Type = Enum_Offer_Type.OT_Variant Then .Enabled = True

                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler .SelectedValueChanged, AddressOf Obj_SelectedIndexChanged

            End With
            ' Txt_Buy_Prod_Code is hidden and given no position. The variant branch at the end
            ' writes -1 into it.
            With Txt_Buy_Prod_Code
                .Parent = Pan_Buy
                .Name = "Txt_Buy_Prod_Code"

                .Format = Bp_TextBox.Bp_Text_Format.Integer_Type1

                .Visible = False
            End With
            With Txt_Buy_Prod_Name
                .Parent = Pan_Buy
                .Name = "Txt_Buy_Prod_Name"
                .Top = Cmb_Offer_Buy.Top
                .Left = Cmb_Offer_Buy.Left + Cmb_Offer_Buy.Width + Row_Gap
                .Width = 400
                .Height = Lbl_Buy_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Format = Bp_TextBox.Bp_Text_Format.AlphaNumeric_Upper
                .Text = ""

                ' The product name box gets KeyDown and TextChanged but no focus handlers.
                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler .TextChanged, AddressOf Obj_TextChanged
            End With

            With Cmb_Offer_On
                .Parent = Pan_Buy
                .Name = "Cmb_Offer_On"
                .Top = Txt_Buy_Prod_Name.Top
                .Left = Txt_Buy_Prod_Name.Left + Txt_Buy_Prod_Name.Width + Row_Gap
                .Width = 80
                .Height = Lbl_Buy_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .FlatStyle = FlatStyle.Flat
                .DropDownStyle = ComboBoxStyle.DropDownList

                ' Filled before its handlers are attached, like the other combos.
                Fill_Offer_On()

                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler .SelectedValueChanged, AddressOf Obj_SelectedIndexChanged

            End With

            With Cmb_Operator
                .Parent = Pan_Buy
                .Name = "Cmb_Operator"
                .Top = Txt_Buy_Prod_Name.Top
                ' The operator combo starts exactly where Cmb_Offer_On ends, without the Row_Gap
                ' the other controls in the row use.
                .Left = Cmb_Offer_On.Left + Cmb_Offer_On.Width
                .Width = 170
                .Height = Lbl_Buy_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .FlatStyle = FlatStyle.Flat
                .DropDownStyle = ComboBoxStyle.DropDownList


                Fill_Offer_Operator()

                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler .SelectedValueChanged, AddressOf Obj_SelectedIndexChanged

            End With
            With Txt_Buy_From_Qty
                .Parent = Pan_Buy
                .Name = "Txt_Buy_From_Qty"
                .Top = Txt_Buy_Prod_Name.Top
                .Left = Cmb_Operator.Left + Cmb_Operator.Width + Row_Gap
                .Width = 80
                .Height = Lbl_Buy_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Format = Bp_TextBox.Bp_Text_Format.Integer_Type1
                .Text = ""
                AddHandler .TextChanged, AddressOf Obj_TextChanged
            End With
            With Txt_Buy_To_Qty
                .Parent = Pan_Buy
                .Name = "Txt_Buy_To_Qty"
                .Top = Txt_Buy_Prod_Name.Top
                .Left = Txt_Buy_From_Qty.Left + Txt_Buy_From_Qty.Width + Row_Gap
                .Width = 80
                .Height = Lbl_Buy_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Format = Bp_TextBox.Bp_Text_Format.Integer_Type1
                .Text = ""
                ' The to-quantity box starts hidden, but Btn_Buy_Next is right-aligned and does
                ' not depend on it.
                .Visible = False
                AddHandler .TextChanged, AddressOf Obj_TextChanged
            End With
            With Btn_Buy_Next
                .Parent = Pan_Buy
                .Name = "Btn_Buy_Next"
                .Top = Txt_Buy_To_Qty.Top
                .Width = 65
                ' The Next button is right-aligned: its left edge is the panel's client width
                ' minus its 65 width and one Row_Gap. On a 1000-wide panel it starts at 935 -
                ' Row_Gap.
                .Left = .Parent.ClientSize.Width - .Width - Row_Gap
                .Height = Lbl_Buy_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Text = "Next"
                .Visible = False
                ' Only customized offers show Btn_Buy_Next. Btn_Get_Next below has no such check
                ' and stays visible for every offer type.
                If Prop_Offer_Type = Enum_Offer_Type.OT_Customized Then .Visible = True
                AddHandler .Click, AddressOf Obj_Click
            End With

            'Get
            With Lbl_Get_Lbl
                .Parent = Pan_Get
                .Name = "Lbl_Get_Lbl"
                ' The get row copies the buy label's position and size, so the Buy and Get rows
                ' line up column for column.
                .Top = Lbl_Buy_Lbl.Top
                .Left = Lbl_Buy_Lbl.Left
                .Width = Lbl_Buy_Lbl.Width
                .Height = Lbl_Buy_Lbl.Height
                .Font = Lbl_Offer_Name.Font
                .Text = "&Get"
                .TextAlign = ContentAlignment.MiddleRight
            End With
            With Cmb_Offer_Get
                .Parent = Pan_Get
                .Name = "Cmb_Offer_Get"
                .Top = Lbl_Get_Lbl.Top + 2
                .Left = Lbl_Get_Lbl.Left + Lbl_Get_Lbl.Width
                .Width = 80
                .Height = Lbl_Get_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .FlatStyle = FlatStyle.Flat
                .DropDownStyle = ComboBoxStyle.DropDownList


                Fill_Offer_Buy(Cmb_Offer_Get)

                .Enabled = False
                ' The Get combo is enabled for customized and variant offers only, one type fewer
                ' than the Buy combo.
                If Prop_Offer_Type = Enum_Offer_Type.OT_Customized Or Prop_Offer_Type = Enum_Offer_Type.OT_Variant Then .Enabled = True

                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler .SelectedValueChanged, AddressOf Obj_SelectedIndexChanged

            End With
            ' Like its buy counterpart, Txt_Get_Prod_Code is hidden and unpositioned; the variant
            ' branch sets it to -1.
            With Txt_Get_Prod_Code
                .Parent = Pan_Get
                .Name = "Txt_Get_Prod_Code"

                .Format = Bp_TextBox.Bp_Text_Format.Integer_Type1

                .Visible = False
            End With
            With Txt_Get_Prod_Name
                .Parent = Pan_Get
                .Name = "Txt_Get_Prod_Name"
                .Top = Cmb_Offer_Get.Top
                .Left = Cmb_Offer_Get.Left + Cmb_Offer_Get.Width + Row_Gap
                .Width = Txt_Buy_Prod_Name.Width
                .Height = Lbl_Get_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Format = Bp_TextBox.Bp_Text_Format.AlphaNumeric_Upper
                .Text = ""
                ' The get product name follows the same enable rule as the Get combo.
                .Enabled = False
                If Prop_Offer_Type = Enum_Offer_Type.OT_Customized Or Prop_Offer_Type = Enum_Offer_Type.OT_Variant Then .Enabled = True

                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler .TextChanged, AddressOf Obj_TextChanged

            End With
            With Cmb_Offer_Type
                .Parent = Pan_Get
                .Name = "Cmb_Offer_Type"
                .Top = Txt_Get_Prod_Name.Top
                ' After the get name box (120 + g to 520 + g), the offer-type combo is at 520 + 2g
                ' and 150 wide, the quantity at 670 + 3g, the extra combo at 750 + 4g and the
                ' hidden extra quantity at 830 + 5g.
                .Left = Txt_Get_Prod_Name.Left + Txt_Get_Prod_Name.Width + Row_Gap
                .Width = 150
                .Height = Lbl_Get_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .FlatStyle = FlatStyle.Flat
                .DropDownStyle = ComboBoxStyle.DropDownList

                Fill_Offer_Type()

                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler .SelectedValueChanged, AddressOf Obj_SelectedIndexChanged

            End With
            With Txt_Get_Qty
                .Parent = Pan_Get
                .Name = "Txt_Get_Qty"
                .Top = Txt_Get_Prod_Name.Top
                .Left = Cmb_Offer_Type.Left + Cmb_Offer_Type.Width + Row_Gap
                .Width = 80
                .Height = Lbl_Buy_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Format = Bp_TextBox.Bp_Text_Format.Integer_Type1
                .Text = ""
                AddHandler .TextChanged, AddressOf Obj_TextChanged
            End With
            With Cmb_Offer_Extra
                .Parent = Pan_Get
                .Name = "Cmb_Offer_Extra"
                .Top = Txt_Get_Prod_Name.Top
                .Left = Txt_Get_Qty.Left + Txt_Get_Qty.Width + Row_Gap
                .Width = 80
                .Height = Lbl_Get_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .FlatStyle = FlatStyle.Flat
                .DropDownStyle = ComboBoxStyle.DropDownList

                ' Filled before its handlers are attached, like the other combos.
                Fill_Offer_Extra()

                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler .SelectedValueChanged, AddressOf Obj_SelectedIndexChanged

            End With
            With Txt_Get_Extra_Qty
                .Parent = Pan_Get
                .Name = "Txt_Get_Extra_Qty"
                .Top = Txt_Get_Prod_Name.Top
                .Left = Cmb_Offer_Extra.Left + Cmb_Offer_Extra.Width + Row_Gap
                .Width = 80
                .Height = Lbl_Get_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Format = Bp_TextBox.Bp_Text_Format.Integer_Type1
                .Text = ""
                .Visible = False
                AddHandler .TextChanged, AddressOf Obj_TextChanged
            End With
            With Btn_Get_Next
                .Parent = Pan_Get
                .Name = "Btn_get_Next"
                .Top = Txt_Get_Extra_Qty.Top
                .Width = Btn_Buy_Next.Width
                ' Uses Btn_Buy_Next's width, so Btn_Buy_Next must be set up first; both buttons
                ' end up at the same left edge.
                .Left = .Parent.ClientSize.Width - .Width - Row_Gap
                .Height = Lbl_Buy_Lbl.Height
                .Font = Txt_Offer_Name.Font
                .Text = "Next"

                AddHandler .Click, AddressOf Obj_Click
            End With


            'Fill
            With Dgv_Buy
                .Parent = Pan_Fill
                .Name = "Dgv_Buy"
                .Left = 0
                ' Dgv_Buy fills Pan_Fill below the 24-high Lbl_List banner, from 24 to the bottom
                ' of the panel's client area.
                .Top = Lbl_List.Top + Lbl_List.Height

                .Width = .Parent.ClientSize.Width - .Left
                .Height = .Parent.ClientSize.Height - .Top

                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .Font = New Font("verdana", 9, FontStyle.Regular)


                .BorderStyle = BorderStyle.None
                ' Full-row selection with a single selected row makes the grid behave as a list of
                ' whole rows.
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                .Track_Current_Row = True

                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .Allow_AlternateColour = False


                .Restrict_New_Rows = True

                .ScrollBars = ScrollBars.None
                .RowHeadersVisible = False
                ' With column headers hidden, the empty HeaderText values and the 40-high header
                ' setting above are never seen.
                .ColumnHeadersVisible = False

                .StandardTab = True
                ' TabStop is off, so the Tab key moves past this grid. ReadOnly blocks editing in
                ' its cells.
                .TabStop = False
                .ReadOnly = True
                .ColumnCount = FlexBuy_Cols
                ' RowCount 0 leaves the list empty when this method ends.
                .RowCount = 0

                ' Sno_Name and First_Column receive the literal column names assigned in the
                ' column blocks below.
                .Sno_Name = "FlexBuy_Sno"
                .First_Column = "FlexBuy_Buy_From_Qty"


                With .Columns(FlexBuy_Sno)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Sno"
                    .HeaderText = ""
                    ' The visible column widths are fractions of the grid width that add up to
                    ' 100%: 3, 7.5, 27, 8, 8, 6, 6, 7.5, 5, 6, 9 and 7. On a 1000-wide grid that
                    ' gives 30, 75, 270, 80, 80, 60, 60, 75, 50, 60, 90 and 70, totalling 1000.
                    .Width = Dgv_Buy.Width * 0.03
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(FlexBuy_Buy_Lbl)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Lbl"
                    .HeaderText = ""
                    .Width = Dgv_Buy.Width * 0.075
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Product)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Product"
                    .HeaderText = ""
                    .Width = Dgv_Buy.Width * 0.27
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Offer_On)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Offer_On"
                    .HeaderText = ""
                    .Width = Dgv_Buy.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Operator)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Operator"
                    .HeaderText = ""
                    .Width = Dgv_Buy.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_From_Qty)
                    .Tag = "TABSTOPNUMERIC"
                    .Name = "FlexBuy_Buy_From_Qty"
                    .HeaderText = ""
                    .Width = Dgv_Buy.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_To_Qty)
                    .Tag = "TABSTOPNUMERIC"
                    .Name = "FlexBuy_Buy_To_Qty"
                    .HeaderText = ""
                    .Width = Dgv_Buy.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Lbl)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Lbl"
                    .HeaderText = ""
                    .Width = Dgv_Buy.Width * 0.075
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                ' The get-product column is hidden and has no width set, so it keeps the default.
                ' The customized branch at the end shows it in Dgv_Get only.
                With .Columns(FlexBuy_Get_Product)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Product"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Extra)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Extra"
                    .HeaderText = ""
                    .Width = Dgv_Buy.Width * 0.05
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(FlexBuy_Get_Extra_Qty)
                    .Tag = "TABSTOPNUMERIC"
                    .Name = "FlexBuy_Get_Extra_Qty"
                    .HeaderText = ""
                    .Width = Dgv_Buy.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                With .Columns(FlexBuy_Get_Offer_Type)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Offer_Type"
                    .HeaderText = ""
                    .Width = Dgv_Buy.Width * 0.09
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Qty)
                    .Tag = "TABSTOPNUMERIC"
                    .Name = "FlexBuy_Get_Qty"
                    .HeaderText = ""
                    .Width = Dgv_Buy.Width * 0.07
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                ' The trailing code columns are hidden and have no width set, so they take no room
                ' in the 100% split above.
                With .Columns(FlexBuy_Buy_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Prod_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Prod_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Prod_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Prod_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Offer_On_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Offer_On_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Operator_code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Operator_code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Exception)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Exception"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Offer_Type_code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Offer_Type_code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Offer_Extra_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Offer_Extra_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                ' DoubleClick and KeyDown are the only handlers attached to this list.
                AddHandler .DoubleClick, AddressOf Obj_DoubleClick
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            With Dgv_Get
                .Parent = Pan_Get
                .Name = "Dgv_Get"
                .Left = 0
                ' Dgv_Get sits in Pan_Get below the get-row inputs, at 34 + 24 + 5 = 63 from the
                ' panel's top.
                .Top = Lbl_Get_Lbl.Top + Lbl_Get_Lbl.Height + 5

                .Width = .Parent.ClientSize.Width - .Left
                ' Its height is what remains of Pan_Get's client area. Ignoring any border, that
                ' is 12 in a 75-high panel, or 97 once the customized split has made Pan_Get 160
                ' high.
                .Height = .Parent.ClientSize.Height - .Top

                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .Font = New Font("verdana", 9, FontStyle.Regular)


                .BorderStyle = BorderStyle.None
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                .Track_Current_Row = True

                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .Allow_AlternateColour = False


                .Restrict_New_Rows = True

                .ScrollBars = ScrollBars.None
                .RowHeadersVisible = False
                .ColumnHeadersVisible = False

                .StandardTab = True
                .TabStop = False
                .ReadOnly = True
                ' Dgv_Get starts hidden; only the customized branch at the end shows it.
                .Visible = False
                .ColumnCount = FlexBuy_Cols
                .RowCount = 0

                .Sno_Name = "FlexBuy_Sno"
                .First_Column = "FlexBuy_Buy_From_Qty"


                ' Dgv_Get repeats Dgv_Buy's column set, names and percentage widths, so the same
                ' FlexBuy_ indexes address both grids in the customized branch at the end.
                With .Columns(FlexBuy_Sno)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Sno"
                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.03
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(FlexBuy_Buy_Lbl)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Lbl"
                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.075
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Product)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Product"
                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.27
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Offer_On)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Offer_On"
                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Operator)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Operator"
                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_From_Qty)
                    .Tag = "TABSTOPNUMERIC"
                    .Name = "FlexBuy_Buy_From_Qty"
                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_To_Qty)
                    .Tag = "TABSTOPNUMERIC"
                    .Name = "FlexBuy_Buy_To_Qty"
                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Lbl)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Lbl"
                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.075
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Product)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Product"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Extra)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Extra"
                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.05
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(FlexBuy_Get_Extra_Qty)
                    .Tag = "TABSTOPNUMERIC"
                    .Name = "FlexBuy_Get_Extra_Qty"
                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                With .Columns(FlexBuy_Get_Offer_Type)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Offer_Type"

                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.09
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Qty)
                    .Tag = "TABSTOPNUMERIC"
                    .Name = "FlexBuy_Get_Qty"
                    .HeaderText = ""
                    .Width = Dgv_Get.Width * 0.07
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Prod_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Prod_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Prod_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Prod_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Offer_On_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Offer_On_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Operator_code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Operator_code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Buy_Exception)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Buy_Exception"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Offer_Type_code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Offer_Type_code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexBuy_Get_Offer_Extra_Code)
                    .Tag = "DISABLED"
                    .Name = "FlexBuy_Get_Offer_Extra_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                AddHandler .DoubleClick, AddressOf Obj_DoubleClick
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            With Dgv_Variant
                .Parent = Pan_Get
                .Name = "Dgv_Variant"
                .Left = 0
                ' Dgv_Variant is first placed in Pan_Get below Dgv_Get. The variant branch at the
                ' end reparents and resizes it; for other offer types it stays hidden.
                .Top = Dgv_Get.Top + Dgv_Get.Height + 5

                .Width = .Parent.ClientSize.Width - .Left
                .Height = .Parent.ClientSize.Height - .Top

                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .Font = New Font("verdana", 9, FontStyle.Regular)

                .BorderStyle = BorderStyle.None
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .Track_Current_Row = True

                .MultiSelect = False
                ' Unlike the two list grids, this grid is not ReadOnly, allows user-added rows and
                ' keeps its column headers visible, with a 30-high header row.
                .AllowUserToAddRows = True
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .Allow_AlternateColour = False


                .Restrict_New_Rows = True

                .ScrollBars = ScrollBars.None
                .RowHeadersVisible = False
                .StandardTab = True
                .TabStop = False
                .Visible = False
                .ColumnCount = FlexVar_Cols
                .RowCount = 1
                .Sno_Name = "FlexVar_Sno"

                ' First_Column names the Tag No column, which the variant branch uses as the
                ' starting cell.
                .First_Column = "FlexVar_Tag_No"


                With .Columns(FlexVar_Sno)
                    .Tag = "DISABLED"
                    .Name = "FlexVar_Sno"
                    .HeaderText = "Sno"
                    ' The Sno width is a fraction of this grid's own width, but the other visible
                    ' columns take fractions of Dgv_Get.Width. Both grids span the same Pan_Get
                    ' client width, so the results match. The shares of 3, 15, 10, 8, 8, 12, 11,
                    ' 11, 11 and 11 add up to 100%: on a 1000-wide grid that is 30, 150, 100, 80,
                    ' 80, 120, 110, 110, 110 and 110.
                    .Width = Dgv_Variant.Width * 0.03
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexVar_Batch_Code)
                    .Tag = "DISABLEDREADONLY"
                    .Name = "FlexVar_Batch_Code"
                    .HeaderText = ""
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexVar_Tag_No)
                    ' Tag No is the only column tagged TABSTOP; every other variant column is
                    ' tagged DISABLED or DISABLEDREADONLY.
                    .Tag = "TABSTOP"
                    .Name = "FlexVar_Tag_No"
                    .HeaderText = "Tag No"
                    .Width = Dgv_Get.Width * 0.15
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexVar_Stock)
                    .Tag = "DISABLEDREADONLY"
                    .Name = "FlexVar_Stock"
                    .HeaderText = "Stock"
                    .Width = Dgv_Get.Width * 0.1
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(FlexVar_Selling)
                    .Tag = "DISABLEDREADONLY"
                    .Name = "FlexVar_Selling"
                    .HeaderText = "Selling"
                    .Width = Dgv_Get.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexVar_Netcost)
                    .Tag = "DISABLEDREADONLY"
                    .Name = "FlexVar_Netcost"
                    .HeaderText = "NetCost"
                    .Width = Dgv_Get.Width * 0.08
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexVar_Var_Brand)
                    .Tag = "DISABLEDREADONLY"
                    .Name = "FlexVar_Var_Brand"
                    .HeaderText = "Brand"
                    .Width = Dgv_Get.Width * 0.12
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexVar_Var_Style)
                    .Tag = "DISABLEDREADONLY"
                    .Name = "FlexVar_Var_Style"
                    .HeaderText = "Style"
                    .Width = Dgv_Get.Width * 0.11
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexVar_Var_Design)
                    .Tag = "DISABLEDREADONLY"
                    .Name = "FlexVar_Var_Design"
                    .HeaderText = "Design"
                    .Width = Dgv_Get.Width * 0.11
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexVar_Var_Colour)
                    .Tag = "DISABLEDREADONLY"
                    .Name = "FlexVar_Var_Colour"
                    .HeaderText = "Colour"
                    .Width = Dgv_Get.Width * 0.11
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(FlexVar_Var_Size)
                    .Tag = "DISABLEDREADONLY"
                    .Name = "FlexVar_Var_Size"
                    .HeaderText = "Size"
                    .Width = Dgv_Get.Width * 0.11
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                ' Of the grids built here, only this one gets CellEndEdit and CellValidating
                ' handlers.
                AddHandler .CellEndEdit, AddressOf Obj_CellEndEdit
                AddHandler .CellValidating, AddressOf Obj_CellValidating
                AddHandler .KeyDown, AddressOf Obj_KeyDown

            End With
            ' Bill offers also hide the buy list. With Lbl_List hidden above, Pan_Fill shows
            ' neither its banner nor its grid.
            If Prop_Offer_Type = Enum_Offer_Type.OT_Bill Then
                Dgv_Buy.Visible = False
            End If

            ' Customized offers move the list into Pan_Buy and show Dgv_Get in Pan_Get. Each panel
            ' then holds its own grid: buy-side columns in Dgv_Buy and get-side columns in
            ' Dgv_Get.
            If Prop_Offer_Type = Enum_Offer_Type.OT_Customized Then
                Dgv_Get.Visible = True
                With Dgv_Buy
                    ' Moving Dgv_Buy out of Pan_Fill and copying Dgv_Get's bounds works because
                    ' Pan_Buy and Pan_Get were given the same width and height earlier, so the
                    ' same offsets fit both panels.
                    .Parent = Pan_Buy
                    .Left = Dgv_Get.Left
                    .Top = Dgv_Get.Top
                    .Width = Dgv_Get.Width
                    .Height = Dgv_Get.Height
                End With
                With Dgv_Buy
                    ' Hiding these five get-side columns frees 7.5 + 5 + 6 + 9 + 7 = 34.5% of the
                    ' width. The loop below measures that space and gives it back to the buy side.
                    .Columns(FlexBuy_Get_Extra).Visible = False
                    .Columns(FlexBuy_Get_Extra_Qty).Visible = False
                    .Columns(FlexBuy_Get_Lbl).Visible = False
                    .Columns(FlexBuy_Get_Offer_Type).Visible = False
                    .Columns(FlexBuy_Get_Qty).Visible = False
                    ' First_Column moves from the from-quantity column to the product column.
                    .First_Column = "FlexBuy_Buy_Product"
                    ' Sums only the visible columns; the hidden code columns are skipped.
                    Dim C_Width As Long = 0
                    For i As Integer = 0 To .Columns.Count - 1
                        If .Columns(i).Visible Then
                            C_Width = C_Width + .Columns(i).Width
                        End If
                    Next
                    ' C_Width now holds the unused width. On a 1000-wide grid the visible columns
                    ' total 30 + 75 + 270 + 80 + 80 + 60 + 60 = 655, leaving 345.
                    C_Width = .Width - C_Width
                    ' The spare width is split 20/20/60 between the product, operator and
                    ' to-quantity columns. 345 gives 69, 69 and 207, making those columns 339, 149
                    ' and 267 wide and filling the grid exactly again.
                    .Columns(FlexBuy_Buy_Product).Width = .Columns(FlexBuy_Buy_Product).Width + C_Width * 0.2
                    .Columns(FlexBuy_Buy_Operator).Width = .Columns(FlexBuy_Buy_Operator).Width + C_Width * 0.2
                    .Columns(FlexBuy_Buy_To_Qty).Width = .Columns(FlexBuy_Buy_To_Qty).Width + C_Width * 0.6
                End With
                With Dgv_Get
                    ' Dgv_Get reverses the arrangement: the get product column is shown and the
                    ' six buy-side columns are hidden.
                    .Columns(FlexBuy_Get_Product).Visible = True
                    ' The get product column never had a width set, so it takes the width of
                    ' Dgv_Get's own buy product column, 270 on a 1000-wide grid.
                    .Columns(FlexBuy_Get_Product).Width = .Columns(FlexBuy_Buy_Product).Width

                    .Columns(FlexBuy_Buy_From_Qty).Visible = False
                    .Columns(FlexBuy_Buy_Lbl).Visible = False
                    .Columns(FlexBuy_Buy_Offer_On).Visible = False
                    .Columns(FlexBuy_Buy_Operator).Visible = False
                    .Columns(FlexBuy_Buy_Product).Visible = False
                    .Columns(FlexBuy_Buy_To_Qty).Visible = False
                    .First_Column = "FlexBuy_Get_Product"
                    Dim C_Width As Long = 0
                    For i As Integer = 0 To .Columns.Count - 1
                        If .Columns(i).Visible Then
                            C_Width = C_Width + .Columns(i).Width
                        End If
                    Next
                    ' The visible columns are now Sno, Get label, get product, extra, extra
                    ' quantity, offer type and quantity: 30 + 75 + 270 + 50 + 60 + 90 + 70 = 645,
                    ' leaving 355.
                    C_Width = .Width - C_Width
                    ' Only a tenth of the spare width goes to the quantity column: 70 + 35.5 =
                    ' 105.5, which rounds half to even as 106. The remaining 90% stays as empty
                    ' space at the right of the grid.
                    .Columns(FlexBuy_Get_Qty).Width = .Columns(FlexBuy_Get_Qty).Width + C_Width * 0.1
                End With
            ElseIf Prop_Offer_Type = Enum_Offer_Type.OT_Variant Then
                ' Variant offers fix both product names to Variant Item and both codes to -1, then
                ' disable the two name boxes and the Buy and Get combos so none of them can be
                ' changed. The name boxes already have Obj_TextChanged attached, so these
                ' assignments call it whenever the text actually changes.
                Txt_Buy_Prod_Name.Text = "Variant Item"
                Txt_Get_Prod_Name.Text = "Variant Item"
                ' The Integer -1 is converted to its text form when assigned to Text.
                Txt_Buy_Prod_Code.Text = -1
                Txt_Get_Prod_Code.Text = -1
                Txt_Buy_Prod_Name.Enabled = False
                Txt_Get_Prod_Name.Enabled = False
                Cmb_Offer_Buy.Enabled = False
                Cmb_Offer_Get.Enabled = False

                With Dgv_Buy
                    ' Dgv_Buy shrinks to the height of one template row. Its headers are hidden,
                    ' so exactly one row fits.
                    .Height = .RowTemplate.Height
                End With

                With Dgv_Variant
                    ' Dgv_Variant moves to Dgv_Buy's parent, Pan_Fill, and fills the space from 5
                    ' pixels below that single row to the bottom of the panel.
                    .Parent = Dgv_Buy.Parent
                    .Visible = True
                    .Top = Dgv_Buy.Top + Dgv_Buy.Height + 5
                    .Height = .Parent.ClientSize.Height - .Top
                    .RowCount = 1
                    ' RowCount is set before CurrentCell so that row 0 exists for the Item lookup
                    ' on the Tag No column. Its serial number is then set to 1.
                    .CurrentCell = .Item(.First_Column, 0)
                    .Item(.Sno_Name, 0).Value = 1
                End With
            End If
        Catch ex As Exception
            ' The exception is reported with the form's name and this method's name. Controls
            ' placed before the failing block keep their layout, and the later blocks do not run.
            ShowErrorMsg(Me.Name, "Designform", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub



#End Region

End Class
