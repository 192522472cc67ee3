' Lays out the reorder screen in code: it sizes and docks the panels, builds the header inputs,
' grids and pick lists, and wires their events to shared handlers. The Prop_Tran_Type value picks
' one of four layouts: repack scheduler, re-order, indent request or stock schedule upload. Panels
' stack upward from the function-key group and downward from the heading label, so each position
' is read from controls placed before it, and the order of the blocks matters. Branch-mode
' (Is_Outlet) and distribution-centre licence flags then move or hide parts of that layout.
Imports System
Imports System.IO.StringReader
Imports System.IO.StringWriter
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic
Partial Public Class FrmReorder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must run after the form has its final client size and after Prop_Tran_Type is set, because
    ''' every width and height below comes from Me.ClientSize. Any exception stops the rest of the
    ''' layout, so controls after the failing block keep their default settings. The error is then
    ''' reported through ShowErrorMsg.
    ''' </summary>
    Public Sub Designform()
        Try
            ' ScreenCode takes the same value as the transaction type, so code that reads
            ' ScreenCode sees which of the four layouts was built.
            ScreenCode = Prop_Tran_Type

            ' Only these four types get a heading. For any other value Lblformhead is left as it
            ' was, yet Pan_Top is still placed below it.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Repack_scheduler Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Repack Scheduler")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Re-Order")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_IndentRequest Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Indent Request")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Stock Schedule")
            End If

            ' The function-key group is pinned to the bottom edge first, because Pan_Lov and
            ' Pan_Bot take their Top from GrpFuncKey.Top.
            With GrpFuncKey
                .Parent = Me
                .Top = Me.ClientSize.Height - .Height
            End With

            ' The pick-list panel covers 40% of the client height and sits just above the function
            ' keys. With a 700-pixel client and a 50-pixel key group, it is 280 high at Top 370.
            ' It starts hidden and is brought to the front so a list shown in it overlays the
            ' grids.
            With Pan_Lov
                .Parent = Me
                .Name = "Pan_Lov"
                .Left = 0
                .Width = Me.ClientSize.Width - .Left
                .Height = Me.ClientSize.Height * 0.4
                .Top = GrpFuncKey.Top - .Height
                .BringToFront()
                .Visible = False
            End With

            ' Pan_Top starts right under the heading label, so Set_FormHead_Label has to have
            ' placed Lblformhead before this block runs.
            With Pan_Top
                .Parent = Me
                .Name = "Pan_Top"
                .Left = 0
                .Top = Lblformhead.Top + Lblformhead.Height


                ' Schedule upload uses only one row of header inputs, so its top panel is half the
                ' usual 80 pixels.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then
                    .Height = 40
                Else
                    .Height = 80
                End If

                .Width = Me.ClientSize.Width - .Left
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourBackColor
            End With

            ' Pan_Bot holds the sales and previous-detail grids. Schedule upload has no use for
            ' them, so the panel collapses to zero height and sits flush on the function keys.
            With Pan_Bot
                .Parent = Me
                .Name = "Pan_Bot"
                .Left = 0
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then

                    .Height = 0

                Else
                    .Height = 210
                End If

                .Top = GrpFuncKey.Top - .Height
                .Width = Pan_Top.Width
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourTextBackColor
                .BackColour2 = UserColourBackColor
            End With

            ' The product status strip is a fixed 40-pixel band directly above Pan_Bot. It is
            ' split below into a Minimum row and a Maximum row of 20 pixels each.
            With Pan_Prod_Staus
                .Parent = Me
                .Name = "Pan_Prod_Staus"
                .Left = 0
                .Height = 40
                .Top = Pan_Bot.Top - .Height
                .Width = Pan_Top.Width
                .GradientMode = Drawing2D.LinearGradientMode.Horizontal
                .BackColor = UserColourTextBackColor
                .BackColour1 = UserColourGridBackFixedColor
                .BackColour2 = UserColourTextBackColor
            End With

            ' The branch strip shows only when the licence outlet type is "DC" and the screen is
            ' not in branch mode. Because the test uses Or, either a non-DC licence or Is_Outlet
            ' alone hides it.
            With Pan_Branch
                .Parent = Me
                .Name = "Pan_Branch"
                .Left = 0
                .Height = 40
                If Mod_License.Inst_Module_Outlet_Type <> "DC" Or Is_Outlet = True Then
                    .Height = 0
                    .Visible = False
                End If
                ' Top is worked out after the height may have been zeroed, so a hidden strip takes
                ' no space and Pan_Fill grows down to the status strip.
                .Top = Pan_Prod_Staus.Top - .Height
                .Width = Pan_Top.Width
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourTextBackColor
            End With

            ' Pan_Fill takes all the space left between the top panel and the lower bands. With
            ' Pan_Top at 30 and 80 high, and Pan_Branch at Top 360, Pan_Fill starts at 110 and is
            ' 250 high.
            With Pan_Fill
                .Parent = Me
                .Name = "Pan_Fill"
                .Left = 0
                .Top = Pan_Top.Top + Pan_Top.Height
                ' Schedule upload skips the status and branch bands and stretches straight to
                ' Pan_Bot. Pan_Bot has zero height in that case, so Pan_Fill reaches the function
                ' keys.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then
                    .Height = Pan_Bot.Top - .Top
                Else
                    .Height = Pan_Branch.Top - .Top
                End If
                .Width = Pan_Top.Width
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourTextBackColor
            End With

            ' Lbl_Dist anchors the whole header grid: every other Pan_Top input takes its parent,
            ' row and column from it.
            With Lbl_Dist
                .Name = "Lbl_Dist"
                .Parent = Pan_Top
                .Top = 5
                .Left = 10
                .Height = 21
                .Width = 75
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Text = "Distributor"
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' The name box shares Lbl_Dist's row and starts at its right edge. Its width is 30% of
            ' Pan_Top, for example 300 of a 1000-pixel panel. When the floor selector is
            ' configured it shrinks to 20% (200) to leave room for the floor controls.
            With Txt_DistName
                .Parent = Lbl_Dist.Parent
                .Name = "Txt_DistName"
                .Top = Lbl_Dist.Top
                .Left = Lbl_Dist.Left + Lbl_Dist.Width
                .Height = Lbl_Dist.Height
                .Width = .Parent.ClientSize.Width * 0.3

                If Cfg_Show_Floor = ClsTransaction.CustomFieldBool.Fb_Yes Then
                    .Width = .Parent.ClientSize.Width * 0.2
                End If


                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Format = ZendeNo.Bp_TextBox.Bp_Text_Format.String_Format
                .Text = ""
                ' Typing here raises TextBox_Changed, the same handler that Txt_Search uses, and
                ' key presses go through TextBox_KeyDown like most inputs on the form.
                AddHandler .TextChanged, AddressOf TextBox_Changed
                AddHandler .KeyDown, AddressOf TextBox_KeyDown
            End With

            ' The code box only needs a parent and a name. It stays hidden and holds a value for
            ' the chosen distributor while Txt_DistName shows the text.
            With Txt_DistCode
                .Parent = Lbl_Dist.Parent
                .Name = "Txt_DistCode"
                .Visible = False
            End With

            ' Only re-order and repack position the expiry controls. For indent request and
            ' schedule upload they are never placed here and are simply hidden further down.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Repack_scheduler Then


                ' With floors enabled, the first row reads: distributor name, Floor label, floor
                ' combo (10% of the panel width), then the expiry label and picker. Each piece
                ' sits 5 pixels right of the one before.
                If Cfg_Show_Floor = ClsTransaction.CustomFieldBool.Fb_Yes Then
                    With Lblfloor
                        .Name = "Lblfloor"
                        .Parent = Lbl_Dist.Parent
                        .Top = Lbl_Dist.Top
                        .Left = Txt_DistName.Right + 5
                        .Width = 40
                        .Text = "Floor"
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        .TextAlign = ContentAlignment.MiddleRight
                    End With

                    With CmbFloor
                        .Parent = Lbl_Dist.Parent
                        .Name = "CmbFloor"
                        .Top = Txt_DistName.Top
                        .Left = Lblfloor.Right + 5
                        .Width = .Parent.ClientSize.Width * 0.1
                        .Font = New Font("verdana", 8, FontStyle.Regular)
                        .FlatStyle = FlatStyle.Flat
                        ' DropDownList means the user can only pick an existing floor. Selection
                        ' changes go through the shared ComboBox_SelectedValueChanged handler.
                        .DropDownStyle = ComboBoxStyle.DropDownList
                        AddHandler .KeyDown, AddressOf TextBox_KeyDown
                        AddHandler .SelectedValueChanged, AddressOf ComboBox_SelectedValueChanged
                    End With

                    With Lbl_Expiry
                        .Name = "Lbl_Expiry"
                        .Parent = Lbl_Dist.Parent
                        .Top = Lbl_Dist.Top
                        .Left = CmbFloor.Right + 5
                        .Width = 100
                        .Height = Lbl_Dist.Height
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        .Text = "Expiry Date"
                        .TextAlign = ContentAlignment.MiddleRight
                    End With

                    With Dtp_Expiry
                        .Parent = Lbl_Dist.Parent
                        .Name = "Dtp_Expiry"
                        .Top = Lbl_Dist.Top
                        .Left = Lbl_Expiry.Left + Lbl_Expiry.Width + Column_Space
                        .Width = Lbl_Expiry.Width
                        .Height = Lbl_Expiry.Height
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        ' The fixed dd/MM/yyyy custom format shows the date the same way whatever
                        ' the machine's regional setting.
                        .Format = DateTimePickerFormat.Custom
                        .CustomFormat = "dd/MM/yyyy"
                        ' Value is set before MinDate, so the earliest date allowed is the chosen
                        ' default of server date plus seven days. MaxDate is server date plus
                        ' thirty days. Together they give a 23-day window, such as from the 8th to
                        ' the 31st when the server date is the 1st.
                        .Value = GetSqlDate.AddDays(7)
                        .MinDate = .Value
                        .MaxDate = GetSqlDate.AddDays(30)
                        AddHandler .KeyDown, AddressOf TextBox_KeyDown
                    End With
                    ' Set_Item_Floor runs only on the floor branch, after CmbFloor has been
                    ' created and placed.
                    Call Set_Item_Floor()
                Else
                    ' Without floors the expiry label follows the name box directly, separated by
                    ' Column_Space. The picker is set up with the same seven-to-thirty-day range.
                    With Lbl_Expiry
                        .Name = "Lbl_Expiry"
                        .Parent = Lbl_Dist.Parent
                        .Top = Lbl_Dist.Top
                        .Left = Txt_DistName.Left + Txt_DistName.Width + Column_Space
                        .Width = 100
                        .Height = Lbl_Dist.Height
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        .Text = "Expiry Date"
                        .TextAlign = ContentAlignment.MiddleRight
                    End With


                    With Dtp_Expiry
                        .Parent = Lbl_Dist.Parent
                        .Name = "Dtp_Expiry"
                        .Top = Lbl_Dist.Top
                        .Left = Lbl_Expiry.Left + Lbl_Expiry.Width + Column_Space
                        .Width = Lbl_Expiry.Width
                        .Height = Lbl_Expiry.Height
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        .Format = DateTimePickerFormat.Custom
                        .CustomFormat = "dd/MM/yyyy"
                        .Value = GetSqlDate.AddDays(7)
                        .MinDate = .Value
                        .MaxDate = GetSqlDate.AddDays(30)
                        AddHandler .KeyDown, AddressOf TextBox_KeyDown
                    End With

                End If

            End If

            'code for Menuitem Rightclick 
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Repack_scheduler Then

                ' Only re-order and repack get the right-click menu on Pan_Fill. Its single
                ' "Export Excel" entry is named and tagged ExportDtl and raises MenuItem_Click.
                With MnuHead
                    menuitem = New ContextMenuStrip
                    MnuHead.MenuItems.Add("&1. Export Excel")
                    ' The new entry is reached as MenuItems(0). That index points to it only when
                    ' MnuHead held no items before this call.
                    With .MenuItems(0)
                        .Name = "ExportDtl"
                        .Tag = "ExportDtl"
                        AddHandler .Click, AddressOf MenuItem_Click
                    End With
                    Pan_Fill.ContextMenu = MnuHead
                End With

                ' The filter box floats over the centre of Pan_Fill, 40% in from the left, 20% of
                ' its width and 80% of its height. It starts hidden and is brought in front of the
                ' item grid.
                With Grpfilter
                    .Parent = Pan_Fill
                    .Top = 50
                    .Left = .Parent.ClientSize.Width * 0.4
                    .Width = .Parent.ClientSize.Width * 0.2
                    .Height = .Parent.ClientSize.Height * 0.8
                    .Font = New Font("verdana", 8, FontStyle.Bold)
                    .Visible = False
                    .BringToFront()
                End With

                With Lbl_Grpfilter
                    .Parent = Grpfilter
                    .Name = "Lbl_Grpfilter"
                    .AutoSize = False
                    .Dock = DockStyle.Top
                    .Height = 24
                    .Text = "Filter :"
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Font = New Font("Verdana", 9, FontStyle.Bold)
                    .BackColor = UserColourBoldBackColor
                    .ForeColor = UserColourBoldForeColor
                End With

                ' Apply and Cancel split the box width, less a 5-pixel margin each side, and sit
                ' on its bottom edge. For a 200-wide box each button is 95 wide, with Apply at
                ' Left 5 and Cancel at Left 100. Both buttons raise the shared Button_Click
                ' handler.
                With But_apply
                    .Parent = Grpfilter
                    .Name = "But_apply"
                    .Height = 30
                    .Left = 5
                    .Top = Grpfilter.Height - .Height
                    .Width = (Grpfilter.Width - 10) / 2
                    .Text = "Apply"
                    .Font = New Font("verdana", 8, FontStyle.Bold)
                    .BackColor = Color.White
                    AddHandler .Click, AddressOf Button_Click
                End With

                With But_cancel
                    .Parent = Grpfilter
                    .Name = "But_cancel"
                    .Height = But_apply.Height
                    .Left = But_apply.Right
                    .Top = But_apply.Top
                    .Width = But_apply.Width
                    .Text = "Cancel"
                    .Font = New Font("verdana", 8, FontStyle.Bold)
                    .BackColor = Color.White
                    AddHandler .Click, AddressOf Button_Click
                End With

                ' The two check boxes form a row just above the buttons and line up with Apply and
                ' Cancel column for column.
                With Chk_QtySet
                    .Parent = Grpfilter
                    .Name = "Chk_QtySet"
                    .Height = But_apply.Height
                    .Left = But_apply.Left
                    .Top = But_apply.Top - But_apply.Height
                    .Width = But_apply.Width
                    .Text = "Qty Set To Zero"
                    .Font = New Font("verdana", 8, FontStyle.Bold)
                End With

                With Chk_RemoveFilter
                    .Parent = Grpfilter
                    .Name = "Chk_RemoveFilter"
                    .Height = But_apply.Height
                    .Left = Chk_QtySet.Right
                    .Top = Chk_QtySet.Top
                    .Width = Chk_QtySet.Width
                    .Text = "Remove Filter"
                    .Font = New Font("verdana", 8, FontStyle.Bold)
                End With

                ' The three radio options share the space between Top 20 and the check-box row in
                ' quarters. The top 20, the 30-pixel button and 10 more pixels are taken off the
                ' box height first. A 200-high box gives (200 - 60) / 4 = 35 pixels per option.
                With Radio_Zero_Stock
                    .Parent = Grpfilter
                    .Text = "Show Only Zero Stock"
                    .Font = New Font("verdana", 8, FontStyle.Regular)
                    .Left = But_apply.Left
                    .Top = 20
                    .Height = (Grpfilter.Height - (.Top + But_apply.Height + 10)) / 4
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Width = Grpfilter.Width
                End With

                With Radio_Ord_Less_Stock
                    .Parent = Grpfilter
                    .Text = "Show Current Stock Less than order Qty"
                    .Font = New Font("verdana", 8, FontStyle.Regular)
                    .Left = But_apply.Left
                    ' Each option starts where the previous one ends, so the three stack with no
                    ' gap below the zero-stock option.
                    .Top = Radio_Zero_Stock.Top + Radio_Zero_Stock.Height
                    .Height = Radio_Zero_Stock.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Width = Grpfilter.Width
                End With


                With Radio_Ord_Great_Stock
                    .Parent = Grpfilter
                    .Text = "Show Current Stock Greater than Order Qty"
                    .Font = New Font("verdana", 8, FontStyle.Regular)
                    .Left = But_apply.Left
                    .Top = Radio_Ord_Less_Stock.Top + Radio_Ord_Less_Stock.Height
                    .Height = Radio_Zero_Stock.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Width = Grpfilter.Width
                End With

            End If

            ' Repack still lays out the expiry controls so later columns can line up against them,
            ' but it does not show them. Only re-order leaves expiry visible.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Repack_scheduler Then
                Lbl_Expiry.Visible = False
                Dtp_Expiry.Visible = False
            End If

            ' Indent request and schedule upload reuse the distributor row for another selection,
            ' changing only the caption of Lbl_Dist.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_IndentRequest Then
                Lbl_Expiry.Visible = False
                Dtp_Expiry.Visible = False
                Lbl_Dist.Text = "Branch"

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then
                Lbl_Expiry.Visible = False
                Dtp_Expiry.Visible = False
                Lbl_Dist.Text = "Schedule"
            End If

            ' The department label is placed one Column_Space right of the expiry picker, even
            ' when that picker is hidden. It starts hidden.
            With Lbl_Dept
                .Name = "Lbl_Dept"
                .Parent = Lbl_Dist.Parent
                .Top = Dtp_Expiry.Top
                .Width = Lbl_Dist.Width
                .Left = Dtp_Expiry.Left + Dtp_Expiry.Width + Column_Space
                .Height = Lbl_Dist.Height
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Text = "Dept"
                .TextAlign = ContentAlignment.MiddleRight
                .Visible = False
            End With

            ' The department check list is set up hidden. It takes its width from Cmb_Days and its
            ' height from Lbl_SugQty, which are both set up later in this method, so it uses their
            ' sizes as they stand when this line runs.
            With Clb_Dept
                .Name = "Clb_Dept"
                .Parent = Lbl_Dist.Parent
                .Top = Lbl_Dist.Top
                .Width = Cmb_Days.Width
                .Left = Lbl_Dept.Left + Lbl_Dept.Width
                .Height = Lbl_SugQty.Height * 2
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Visible = False
                AddHandler .KeyDown, AddressOf TextBox_KeyDown
                AddHandler .GotFocus, AddressOf Obj_GotFocus
                AddHandler .LostFocus, AddressOf Obj_LostFocus
            End With


            ' Lbl_SugQty opens the second header row, 5 pixels under the first, and lines up with
            ' Lbl_Dist.
            With Lbl_SugQty
                .Name = "Lbl_SugQty"
                .Parent = Lbl_Dist.Parent
                .Top = Lbl_Dist.Top + Lbl_Dist.Height + 5
                .Left = Lbl_Dist.Left
                .Width = Lbl_Dist.Width
                .Height = Lbl_Dist.Height
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Text = "Suggested"
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' Schedule upload builds no suggested-quantity list. The combo is only hidden later,
            ' along with the other inputs it does not use.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then

            Else

                With Cmb_SugQty
                    .Parent = Lbl_Dist.Parent
                    .Name = "Cmb_SugQty"
                    .Top = Lbl_SugQty.Top
                    .Left = Lbl_SugQty.Left + Lbl_SugQty.Width
                    .Width = Txt_DistName.Width
                    .Height = Lbl_SugQty.Height
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .FlatStyle = FlatStyle.Flat
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    ' Each entry pairs a caption with a method id, and the id is the combo's
                    ' ValueMember. Re-order and repack use ids 1 to 6 in order. Indent request
                    ' offers only 5, 4 and 3, in that order, so its default is id 5.
                    Dim lt_ItemData As New List(Of ItemData)
                    With lt_ItemData
                        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Repack_scheduler Then
                            .Add(New ItemData("Last Repack Qty", 1))
                            .Add(New ItemData("Sold Qty from last repacked", 2))
                            .Add(New ItemData("Sales for the period", 3))
                            .Add(New ItemData("Last N day sales", 4))
                            .Add(New ItemData("Reschedule Qty", 5))
                            .Add(New ItemData("Reschedule Days", 6))

                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Then
                            ' In branch mode the list comes from Set_Outlet_SugQty rather than the
                            ' fixed re-order captions.
                            If Is_Outlet = True Then
                                Call Set_Outlet_SugQty(lt_ItemData)
                            Else
                                .Add(New ItemData("Last Purchase Qty", 1))
                                .Add(New ItemData("Sold Qty from last purchase", 2))
                                .Add(New ItemData("Sales for the period", 3))
                                .Add(New ItemData("Last N day sales", 4))
                                .Add(New ItemData("Reorder Qty", 5))
                                .Add(New ItemData("Reorder Days", 6))
                            End If
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_IndentRequest Then
                            .Add(New ItemData("Reorder Qty", 5))
                            .Add(New ItemData("Last N day sales", 4))
                            .Add(New ItemData("Sales for the period", 3))
                        End If
                    End With

                    .DataSource = lt_ItemData
                    .DisplayMember = "ItemData_Name"
                    .ValueMember = "ItemData_Id"
                    ' SelectedIndex 0 selects the first method. With an empty list this raises an
                    ' out-of-range error, and the Catch then ends the layout. The handlers are
                    ' attached after this line, so the first selection does not reach
                    ' ComboBox_SelectedValueChanged.
                    .SelectedIndex = 0
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                    AddHandler .SelectedValueChanged, AddressOf ComboBox_SelectedValueChanged
                End With
            End If


            ' Branch mode puts a branch selector in the second-row slot that Lbl_SugQty had. The
            ' suggested-quantity pair then moves right into the expiry column.
            If Is_Outlet Then
                With Lbl_Outlet
                    .Parent = Pan_Top
                    .Top = Lbl_SugQty.Top
                    .Left = Lbl_SugQty.Left
                    .Height = Lbl_SugQty.Height
                    .Width = Lbl_SugQty.Width
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Text = "Branch"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Cmb_OutletName
                    .Parent = Lbl_Outlet.Parent
                    .Name = "Cmb_OutletName"
                    .Top = Lbl_Outlet.Top
                    .Left = Lbl_Outlet.Left + Lbl_Outlet.Width
                    .Width = Txt_DistName.Width
                    .Height = Lbl_Outlet.Height
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .FlatStyle = FlatStyle.Flat
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    Dim OutDv As New DataView

                    ' The list always holds branches. Under a DC licence outlets are appended with
                    ' UNION ALL, and their code and name fill the Branch_Code and Branch_Name
                    ' columns, which take their names from the first select. The display and value
                    ' members therefore work for both kinds of row.
                    Sql = "select Branch_Code, Branch_Name from Mast_Branch"
                    If Mod_License.Inst_Module_Outlet_Type = "DC" Then
                        Sql = Sql & " union all"
                        Sql = Sql & " Select Outlet_Code, Outlet_Name from info_outlet"
                    End If
                    ' The named table is removed from the shared dataset before it is filled again
                    ' under the same name. The DataView then reads that table from
                    ' Con.Con_DataSet.
                    Con.Remove_DataTable("OutletRorder_Lov", False)
                    Con.Fill_DataSet(Sql, "OutletRorder_Lov", False)
                    OutDv = New DataView(Con.Con_DataSet.Tables("OutletRorder_Lov"), "", "", DataViewRowState.CurrentRows)

                    .DataSource = OutDv
                    .DisplayMember = "Branch_Name"
                    .ValueMember = "Branch_Code"
                    ' The first row becomes the default, and its code is what ValueMember returns
                    ' until the user picks another branch.
                    .SelectedIndex = 0
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                    AddHandler .SelectedValueChanged, AddressOf ComboBox_SelectedValueChanged
                End With
                ' The suggested-quantity label and combo take the expiry column's left edge. The
                ' label also takes that column's width, which is 100 pixels rather than 75.
                Lbl_SugQty.Left = Lbl_Expiry.Left
                Lbl_SugQty.Width = Lbl_Expiry.Width
                Cmb_SugQty.Left = Dtp_Expiry.Left
                ' The tab order is swapped: the branch combo takes the suggested combo's tab
                ' position, and the suggested combo moves one place after it, so the branch is
                ' chosen first.
                Cmb_OutletName.TabIndex = Cmb_SugQty.TabIndex
                Cmb_SugQty.TabIndex = Cmb_OutletName.TabIndex + 1
            End If


            ' The date range sits one Column_Space right of Cmb_SugQty and uses its left edge as
            ' it stands after any branch-mode move. Both pickers default to today and start
            ' hidden.
            With Dtp_FromDt
                .Parent = Lbl_Dist.Parent
                .Name = "Dtp_FromDt"
                .Top = Lbl_SugQty.Top
                .Left = Cmb_SugQty.Left + Cmb_SugQty.Width + Column_Space
                .Width = 100
                .Height = Lbl_SugQty.Height
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Value = Now.Date()
                .Visible = False
                AddHandler .KeyDown, AddressOf TextBox_KeyDown
            End With

            With Dtp_ToDt
                .Parent = Lbl_Dist.Parent
                .Name = "Dtp_ToDt"
                .Top = Lbl_SugQty.Top
                .Left = Dtp_FromDt.Left + Dtp_FromDt.Width + Column_Space
                .Width = Dtp_FromDt.Width
                .Height = Dtp_FromDt.Height
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Value = Now.Date
                .Visible = False
                AddHandler .KeyDown, AddressOf TextBox_KeyDown
            End With

            ' The two day boxes share the From-To date span exactly. The first box takes half the
            ' span. The second starts 5 pixels after it and is 5 pixels narrower, so its right
            ' edge meets Dtp_ToDt's right edge. With 100-pixel pickers and a 10-pixel
            ' Column_Space, each box is 105 or 100 wide.
            With TxtReOrderDays
                .Parent = Lbl_Dist.Parent
                .Name = "TxtReOrderDays"
                .Top = Lbl_SugQty.Top
                .Left = Dtp_FromDt.Left
                .Width = (Dtp_ToDt.Left + Dtp_ToDt.Width - .Left) * 0.5
                .Height = Lbl_SugQty.Height
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                ' Numeric format restricts these boxes to numbers, while Txt_DistName uses the
                ' string format. Both start hidden.
                .Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Format
                .TextAlign = HorizontalAlignment.Center
                .Visible = False
            End With

            ' This box copies its font and format from TxtReOrderDays, so that box must be
            ' configured first. It is also given the same Name string as TxtReOrderDays, so a
            ' lookup of controls by name would match both.
            With TxtOrderDays
                .Parent = Lbl_Dist.Parent
                .Name = "TxtReOrderDays"
                .Top = Lbl_SugQty.Top
                .Left = TxtReOrderDays.Left + TxtReOrderDays.Width + 5
                .Width = TxtReOrderDays.Width - 5
                .Height = TxtReOrderDays.Height
                .Font = TxtReOrderDays.Font
                .Format = TxtReOrderDays.Format
                .TextAlign = HorizontalAlignment.Center
                .Visible = False
            End With

            ' The Load button is right-aligned on the second row, Column_Space in from the panel
            ' edge. Lbl_Days, Cmb_Days, Lbl_ordvalue and the progress bar all take their positions
            ' from it.
            With Btn_Load
                .Parent = Lbl_Dist.Parent
                .Top = Lbl_SugQty.Top
                .Width = 100
                .Name = "Btn_Load"
                .Left = .Parent.ClientSize.Width - .Width - Column_Space
                .Height = Lbl_SugQty.Height
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = "&1. Load"
                .BackColor = UserColourTextBackColor
                AddHandler .Click, AddressOf Button_Click
            End With

            ' The days label and combo form a column on the first row: the combo directly above
            ' Load and the label one button-width to its left. Only the re-order type shows them.
            With Lbl_Days
                .Parent = Lbl_Dist.Parent
                .Top = Lbl_Dist.Top
                .Width = Btn_Load.Width
                .Left = Btn_Load.Left - .Width
                .Height = Lbl_SugQty.Height
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Text = "&2. Days"
                .TextAlign = ContentAlignment.MiddleRight
                .Visible = False
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Then
                    .Visible = True
                End If
            End With


            With Cmb_Days
                .Parent = Lbl_Dist.Parent
                .Name = "Cmb_Days"
                .Top = Lbl_Dist.Top
                .Width = Btn_Load.Width
                .Left = Btn_Load.Left
                .Height = Lbl_SugQty.Height
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .FlatStyle = FlatStyle.Flat
                .DropDownStyle = ComboBoxStyle.DropDownList
                .Visible = False
                ' The day ids run from 100 for None to 101-107 for Sunday to Saturday. This keeps
                ' them apart from the 1-6 method ids used in Cmb_SugQty. None, at index 0, is the
                ' default.
                Dim lt_DayData As New List(Of ItemData)
                With lt_DayData
                    .Add(New ItemData("None", 100))
                    .Add(New ItemData("Sunday", 101))
                    .Add(New ItemData("Monday", 102))
                    .Add(New ItemData("Tuesday", 103))
                    .Add(New ItemData("Wednesday", 104))
                    .Add(New ItemData("Thursday", 105))
                    .Add(New ItemData("Friday", 106))
                    .Add(New ItemData("Saturday", 107))

                End With
                .DataSource = lt_DayData
                .DisplayMember = "ItemData_Name"
                .ValueMember = "ItemData_Id"
                .SelectedIndex = 0
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Then
                    .Visible = True
                End If
                AddHandler .KeyDown, AddressOf TextBox_KeyDown
                AddHandler .SelectedValueChanged, AddressOf ComboBox_SelectedValueChanged
            End With

            ' The progress bar fills the second-row gap from the end of Cmb_SugQty to the Load
            ' button. It is brought to the front so that, when shown, it covers the hidden date
            ' and day inputs in that gap.
            With PBar
                .Parent = Lbl_Dist.Parent

                .Top = Lbl_SugQty.Top
                .Left = Cmb_SugQty.Left + Cmb_SugQty.Width
                .Width = Btn_Load.Left - .Left
                .Height = Btn_Load.Height
                .BringToFront()
                .Visible = False
            End With

            ' The item grid fills Pan_Fill. It has no scroll bars and no user resizing, sorting or
            ' row add or delete. Row changes go to Dgv_Rowenter and finished edits to
            ' Dgv_CellEndEdit.
            With Dgv_Item
                .Parent = Pan_Fill
                .Name = "Dgv_Item"
                .Left = 0
                .Top = 0
                .Width = Pan_Fill.ClientSize.Width - .Left
                .Height = Pan_Fill.ClientSize.Height - .Top
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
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
                .Restrict_New_Rows = True
                .Track_Current_Row = True
                .StandardTab = True
                AddHandler .RowEnter, AddressOf Dgv_Rowenter
                AddHandler .CellEndEdit, AddressOf Dgv_CellEndEdit
            End With

            ' The search row is the third header row, placed 5 pixels below Cmb_SugQty. It
            ' therefore follows that combo's height even for schedule upload, where the combo
            ' stays unconfigured.
            With Lbl_search
                .Parent = Lbl_Dist.Parent
                .Text = "&3. Search"
                .Top = Cmb_SugQty.Top + Cmb_SugQty.Height + 5
                .Width = Lbl_Dist.Width
                .Left = Lbl_Dist.Left
                .TextAlign = Lbl_Dist.TextAlign
                .Font = Lbl_Dist.Font
            End With

            With Txt_Search
                .Name = "Txt_Search"
                .Parent = Lbl_Dist.Parent
                .Left = Lbl_search.Right
                ' The search box stretches to the right edge of Cmb_Days. That edge equals the
                ' right edge of Btn_Load, since both share the same left edge and width.
                .Width = Cmb_Days.Left + Cmb_Days.Width - .Left
                .Top = Lbl_search.Top
                .Font = Txt_DistName.Font
                AddHandler .TextChanged, AddressOf TextBox_Changed
                AddHandler .KeyDown, AddressOf TextBox_KeyDown
            End With


            ' For re-order and indent request, the item pick list lies exactly over the item grid
            ' and starts hidden. Its column widths are fractions that sum to 1, with the first
            ' column hidden at 0.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_IndentRequest Then
                With Lov_Search
                    .Visible = False
                    .Parent = Dgv_Item.Parent
                    .Name = "Lov_Search"
                    .Left = Dgv_Item.Left
                    .Width = Dgv_Item.Width
                    .Top = Dgv_Item.Top
                    .Height = Dgv_Item.Height
                    .Column_Caption = ",Code,Name,Latet Mrp"
                    .Column_Width = "0,0.2,0.68,0.12"
                    .Column_Sort = ""
                    .Column_Sort_Order = ""
                    .DataTableName = "Select_ItemLOV"
                    .Touch_Screen = True
                    .Show_Search = False
                    .TxtSearch.Text = ""
                    AddHandler .Selected_ByRow, AddressOf Obj_LovSelected
                End With
            End If

            ' The branch grid fills Pan_Branch. It is read-only, not a tab stop, and has a
            ' 20-pixel header to fit the 40-pixel strip.
            With Dgv_Branch
                .Parent = Pan_Branch
                .Name = "Dgv_Branch"
                .Left = 0
                .Top = 0
                .Width = .Parent.ClientSize.Width - .Left
                .Height = .Parent.ClientSize.Height - .Top
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 20
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .Font = New Font("verdana", 9, FontStyle.Regular)
                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 20
                .ScrollBars = ScrollBars.None
                .Restrict_New_Rows = True
                .Track_Current_Row = False
                .StandardTab = True
                .Enabled = True
                .ReadOnly = True
                .TabStop = False
            End With
            ' The sales grid fills Pan_Bot and is disabled as well as read-only, so it cannot take
            ' focus or selection.
            With Dgv_Sales
                .Parent = Pan_Bot
                .Name = "Dgv_Sales"
                .Left = 0
                .Top = 0
                .Width = .Parent.ClientSize.Width - .Left
                .Height = .Parent.ClientSize.Height - .Top
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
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
                .Restrict_New_Rows = True
                .Track_Current_Row = False
                .StandardTab = True
                .Enabled = False
                .ReadOnly = True
            End With


            ' Indent request lists active branches but renames their columns to the distributor
            ' names Dist_Code, Dist_Id, Dist_Name and Dist_GST_Number, the last one empty.
            ' Lov_Dist and Lov_Selected can then read the same columns in both modes.
            With Lov_Dist
                .Parent = Pan_Lov
                .Name = "Lov_Dist"
                .Left = 0
                .Top = 0
                .Width = .Parent.ClientSize.Width - .Left
                .Height = .Parent.ClientSize.Height - .Top

                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_IndentRequest Then
                    Sql = "select Branch_Code as Dist_Code, Branch_Id as Dist_Id, Branch_Name as Dist_Name, '' as Dist_GST_Number"
                    Sql = Sql & " from Mast_Branch "
                    Sql = Sql & " where Branch_Status = 1"
                Else
                    Sql = "select Dist_Code, Dist_Id, Dist_Name, Dist_GST_Number, Dist_Mobile_1, Dist_Mobile_2, Dist_Odays"
                    Sql = Sql & " from Mast_Distributor "
                    Sql = Sql & " where Dist_Status = 1"
                End If

                .Column_Sort = "Dist_Name"
                .Display_SearchFilter = True
                .SetTheme()
                ' Show_Lov_Dist receives the query built above. Display then runs with the sort
                ' and theme already set, and the list is hidden until needed.
                Call Show_Lov_Dist(Sql)
                .Display()
                .Visible = False
                AddHandler .Selected, AddressOf Lov_Selected
            End With

            ' Lov_Reprint and Lov_Edit each fill the whole pick-list panel and share the
            ' Lov_Selected handler with the other pick lists. No query is given here.
            With Lov_Reprint
                .Parent = Pan_Lov
                .Name = "Lov_Reprint"
                .Left = 0
                .Top = 0
                .Width = .Parent.ClientSize.Width - .Left
                .Height = .Parent.ClientSize.Height - .Top
                .SetTheme()
                .Visible = False
                AddHandler .Selected, AddressOf Lov_Selected
            End With

            With Lov_Edit
                .Parent = Pan_Lov
                .Name = "Lov_Edit"
                .Left = 0
                .Top = 0
                .Width = .Parent.ClientSize.Width - .Left
                .Height = .Parent.ClientSize.Height - .Top
                .SetTheme()
                .Visible = False
                AddHandler .Selected, AddressOf Lov_Selected
            End With

            With Lov_HoldTran
                .Parent = Pan_Lov
                .Name = "Lov_HoldTran"
                .Visible = False
                .Left = 0
                .Top = 0
                .Width = Pan_Lov.ClientSize.Width * 0.6
                .Height = Pan_Lov.ClientSize.Height
                ' The "where 1 = 2" condition never matches, so Display builds the
                ' held-transaction list with its columns and no rows. The four column widths add
                ' up to 1.
                .Sql_Query = "select Hold_Ref_Name, convert(varchar(10),Hold_Dt, 103) as Hold_Dt, Hold_No, Hold_Amount from " & Hold_TableName_Head & " where 1 = 2"
                .Column_Caption = "Reference, Date, Number, Amount"
                .Column_Width = "0.6, 0.15, 0.1, 0.15"
                .DataTableName = "Reorder_HoldTran_Lov"
                .Column_Sort = "Hold_No"
                .SetTheme()
                .Display()
                AddHandler .Selected, AddressOf Lov_Selected
            End With

            ' The detail grid starts one pixel inside Lov_HoldTran's right edge and takes the rest
            ' of Pan_Lov's width. Its columns split that width 10/70/20 percent.
            With Lov_HoldTran_Dtl
                .Parent = Pan_Lov
                .Name = "Lov_HoldTran_Dtl"
                .Visible = False
                .Top = Lov_HoldTran.Top
                .Left = Lov_HoldTran.Left + Lov_HoldTran.Width - 1
                .Width = Pan_Lov.ClientSize.Width - .Left
                .Height = Lov_HoldTran.Height - .Top
                .EnableHeadersVisualStyles = False
                .RowHeadersVisible = False
                .ScrollBars = ScrollBars.None
                .SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
                .ColumnCount = 3
                .Columns(0).Width = .Width * 0.1
                .Columns(1).Width = .Width * 0.7
                .Columns(2).Width = .Width * 0.2
                .Columns(0).HeaderText = "Sno"
                .Columns(1).HeaderText = "Product"
                .Columns(2).HeaderText = "Amount"

            End With

            With Lov_Schedule
                .Parent = Pan_Lov
                .Name = "Lov_Schedule"
                .Left = 0
                .Top = 0
                .Width = .Parent.ClientSize.Width - .Left
                .Height = .Parent.ClientSize.Height - .Top
                ' CONVERT style 100 writes the time at the end of the text. RIGHT(...,7) keeps
                ' those seven characters and LTRIM drops the leading space of single-digit hours,
                ' so " 9:05AM" becomes "9:05AM". Code and status are hidden with zero-width
                ' columns.
                Sql = "Select Sch_code,Sch_id,Sch_Name,LTRIM(RIGHT(CONVERT(varchar, sch_time, 100),7)) as Time,Sch_Status From Mast_Stock_Schedule"
                .Sql_Query = Sql
                .Column_Caption = ", Id, Name, Time, "
                .Column_Width = "0, 0.2, 0.55, 0.25,0 "
                .DataTableName = "Scheduler_List_Lov"
                .Column_Sort = "Sch_id"
                .Display_SearchFilter = True
                .SetTheme()
                .Display()
                .Visible = False
                AddHandler .Selected, AddressOf Lov_Selected
            End With

            ' The product caption is centred vertically in the 40-pixel status strip: (40 - 24) /
            ' 2 puts its Top at 8. Its starting text is also stored in Tag.
            With Lbl_Prod_Name
                .Parent = Pan_Prod_Staus
                .Height = 24
                .Top = (.Parent.ClientSize.Height - .Height) / 2
                .Left = 2
                .Font = New Font("Verdana", 10, FontStyle.Bold)
                .Text = "Product Details"
                .Tag = .Text
                .TextAlign = ContentAlignment.MiddleRight
                .BackColor = Color.Transparent
            End With

            ' Minimum takes the top half of the strip and Maximum the bottom half. Each has four
            ' week labels beside it that share its row, start empty and have no left edge or width
            ' set here.
            With Lbl_Min
                .Parent = Lbl_Prod_Name.Parent
                .Height = .Parent.ClientSize.Height / 2
                .Top = 0
                .Left = 2
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .Text = "Minimum"
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = Lbl_Prod_Name.BackColor
            End With

            With Lbl_Min_Week1
                .Parent = Lbl_Prod_Name.Parent
                .Height = Lbl_Min.Height
                .Top = Lbl_Min.Top
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = Lbl_Prod_Name.BackColor
            End With

            With Lbl_Min_Week2
                .Parent = Lbl_Prod_Name.Parent
                .Height = Lbl_Min.Height
                .Top = Lbl_Min.Top
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = Lbl_Prod_Name.BackColor
            End With

            With Lbl_Min_Week3
                .Parent = Lbl_Prod_Name.Parent
                .Height = Lbl_Min.Height
                .Top = Lbl_Min.Top
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = Lbl_Prod_Name.BackColor
            End With

            With Lbl_Min_Week4
                .Parent = Lbl_Prod_Name.Parent
                .Height = Lbl_Min.Height
                .Top = Lbl_Min.Top
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = Lbl_Prod_Name.BackColor
            End With

            With Lbl_Max
                .Parent = Lbl_Prod_Name.Parent
                .Height = Lbl_Min.Height
                .Top = Lbl_Min.Top + Lbl_Min.Height
                .Left = Lbl_Min.Left
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .Text = "Maximum"
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = Lbl_Prod_Name.BackColor
            End With

            With Lbl_Max_Week1
                .Parent = Lbl_Prod_Name.Parent
                .Height = Lbl_Max.Height
                .Top = Lbl_Max.Top
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = Lbl_Prod_Name.BackColor
            End With

            With Lbl_Max_Week2
                .Parent = Lbl_Prod_Name.Parent
                .Height = Lbl_Max.Height
                .Top = Lbl_Max.Top
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = Lbl_Prod_Name.BackColor
            End With

            With Lbl_Max_Week3
                .Parent = Lbl_Prod_Name.Parent
                .Height = Lbl_Max.Height
                .Top = Lbl_Max.Top
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = Lbl_Prod_Name.BackColor
            End With

            With Lbl_Max_Week4
                .Parent = Lbl_Prod_Name.Parent
                .Height = Lbl_Max.Height
                .Top = Lbl_Max.Top
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = Lbl_Prod_Name.BackColor
            End With


            ' The order-value label sits on the first row, 160 pixels wide, ending where Lbl_Days
            ' begins. Its Top comes from Clb_Dept, which shares the row of Lbl_Dist.
            With Lbl_ordvalue
                .Parent = Lbl_Dist.Parent
                .Height = Lbl_Max.Height
                .Top = Clb_Dept.Top
                .Width = 160
                .Left = Lbl_Days.Left - .Width
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
                .Font = New Font("verdana", 9, FontStyle.Bold)
            End With

            ' This grid is parented to Pan_Bot, where it shares space with Dgv_Sales. Its Name
            ' string, Dgv_PrvRateDtl, differs from the field name. Leaving it raises
            ' Dgv_LostFocus.
            With Dgv_Prvdtl
                .Parent = Pan_Bot
                .Name = "Dgv_PrvRateDtl"
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .BorderStyle = BorderStyle.None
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
                AddHandler .LostFocus, AddressOf Dgv_LostFocus
            End With

            ' Schedule upload keeps only the schedule row and the item grid. It hides the
            ' pick-list panel, the lower bands and every sales, search and min/max control.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then
                Dgv_Sales.Visible = False
                Pan_Lov.Visible = False
                Lbl_Max.Visible = False
                Lbl_Max_Week1.Visible = False
                Lbl_Max_Week2.Visible = False
                Lbl_Max_Week3.Visible = False
                Lbl_Max_Week4.Visible = False
                Lbl_Min.Visible = False
                Cmb_SugQty.Visible = False
                Lbl_SugQty.Visible = False
                Lbl_search.Visible = False
                Txt_Search.Visible = False
                Lov_Search.Visible = False
                Dgv_Prvdtl.Visible = False
                BtnHistory.Visible = False

                ' The second header row is hidden in this mode, so Load moves up to the schedule
                ' row.
                With Btn_Load
                    .Top = Txt_DistName.Top
                End With
                Lbl_ordvalue.Visible = False
                Pan_Prod_Staus.Visible = False
                Pan_Branch.Visible = False
            End If

            ' In branch mode the suggested-quantity handler is run once by hand. Its handler was
            ' attached after the first selection, so that selection never raised it, and the
            ' screen state that depends on the method would otherwise stay unset.
            If Is_Outlet Then
                Call ComboBox_SelectedValueChanged(Cmb_SugQty, New System.EventArgs)
            End If
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Designform", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub


End Class
