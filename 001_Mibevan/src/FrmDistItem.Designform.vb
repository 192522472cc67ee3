' Builds the whole screen of FrmDistItem at run time from Prop_Tran_Type, so one form class serves
' a dozen entry and inquiry modes, each with its own header caption, ScreenCode and input row.
' Designform first sets ScreenCode and the header, then stacks the frame panels: GrpFuncKey at the
' bottom, Pan_Bot above it, Pan_Top under the header and Pan_Fill filling the gap between. Only
' after that does it place each mode's own controls, because their sizes and positions are taken
' from those panels. Most modes reuse the same label, text-box and button fields with different
' captions, and wire them to the shared handlers TextBox_Changed, TextBox_KeyDown, But_Click and
' Lov_Selected. For every mode except item analysis, Dgv_Item then fills Pan_Fill and the Lov_
' lookups are built, hidden, inside Pan_Lov. Any exception stops the layout at the failing control
' and is reported through ShowErrorMsg.
Imports System.Data.SqlClient
Imports Bp_Panel
Imports ZendeNo.Bp_TextBox
Imports CButtonLib
Imports Newtonsoft.Json
Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prop_Tran_Type must be set before this runs, because every branch below reads it. Nothing
    ''' here removes the handlers it attaches, so calling Designform a second time on the same
    ''' instance adds each AddHandler again, and each event would then run its handler twice.
    ''' </summary>
    Public Sub Designform()
        Try

            ' Each branch sets ScreenCode and the header caption together. A Prop_Tran_Type that
            ' matches none of them leaves both unchanged, and the layout below still runs with its
            ' default sizes. One example is Nt_Bank_Vs_AccountType, which is tested later for
            ' Pan_Lov but has no branch here.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Vs_Item_Master Then
                ScreenCode = 52
                Set_FormHead_Label(Lblformhead, Me.Width, "Dist_vs_Item")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Uom Then
                ScreenCode = 89
                Set_FormHead_Label(Lblformhead, Me.Width, "Item_Vs_Uom")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Schedule Then
                ScreenCode = 96
                Set_FormHead_Label(Lblformhead, Me.Width, "Item_Vs_Refill_Schedule")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_SalesMan_Commission Then
                ScreenCode = 98
                Set_FormHead_Label(Lblformhead, Me.Width, "Item_Vs_Salesman_Commission")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Acc_Dtl Then
                ScreenCode = 99
                Set_FormHead_Label(Lblformhead, Me.Width, "Dist_Vs_Account_Detail")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Then
                ScreenCode = 115
                Set_FormHead_Label(Lblformhead, Me.Width, "Item Stock Ledger")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Kitchen_Note Then
                ScreenCode = 116
                Set_FormHead_Label(Lblformhead, Me.Width, "Kitchen Note Vs Item")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Production_Plan Then
                ScreenCode = 120
                Set_FormHead_Label(Lblformhead, Me.Width, "Production Plan")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Statistics Then
                ScreenCode = 132
                Set_FormHead_Label(Lblformhead, Me.Width, "Item Analysis")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Tradable Then
                ScreenCode = 136
                Set_FormHead_Label(Lblformhead, Me.Width, "Tradable Product Price Update")
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gstr2_Reconcilation Then
                ScreenCode = 144
                Set_FormHead_Label(Lblformhead, Me.Width, "GSTR2 Reconcilation")

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer Then
                ScreenCode = 145
                Set_FormHead_Label(Lblformhead, Me.Width, "Distributor Item Offer")
                ' Only the distributor-offer mode reads this setting. Val stops at the first
                ' character that is not part of a number and returns 0 when there is no leading
                ' number, so a blank or text value gives 0 instead of raising an error. CInt then
                ' rounds any fraction to the nearest even integer, so 2.5 becomes 2.
                Cfg_Dist_offer_Day = CInt(Val(Get_Config_Value(15, 39)))

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Sto_Transport_Entry Then
                ScreenCode = 151
                Set_FormHead_Label(Lblformhead, Me.Width, "STO Veichle Register")
            End If
            ' GrpFuncKey is pinned to the bottom of the client area. Pan_Lov, Pan_Bot and, through
            ' Pan_Bot, Pan_Fill all take their vertical positions from its Top and Height, so this
            ' block must run before theirs.
            With GrpFuncKey
                .Parent = Me
                ' With a height of 0, the Top set next equals ClientSize.Height. Everything
                ' stacked above GrpFuncKey then reaches the bottom edge of the form, and no
                ' function-key strip is shown for the stock ledger or GSTR2 screens.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gstr2_Reconcilation Then
                    .Height = 0
                End If
                .Top = Me.ClientSize.Height - .Height
            End With

            ' Pan_Lov spans the full client width and holds every Lov_ lookup built at the end of
            ' this method. It is hidden and raised above the other panels, so showing it overlays
            ' the grid without moving anything.
            With Pan_Lov
                .Parent = Me
                .Left = 0
                .Width = Me.ClientSize.Width - .Left
                ' The height is 40% of the client height, stored as an integer. On a 700 px client
                ' area Pan_Lov is 280 px high.
                .Height = Me.ClientSize.Height * 0.4
                ' For these three types, the bottom of Pan_Lov is aligned to GrpFuncKey's bottom,
                ' which is the client bottom, so it covers the function-key strip. For all other
                ' types it ends at GrpFuncKey's top. With a 700 px client, a 60 px strip and a 280
                ' px panel, Top is 420 in the first case and 360 in the second.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Acc_Dtl Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bank_Vs_AccountType Then
                    .Top = GrpFuncKey.Top + GrpFuncKey.Height - .Height
                Else
                    .Top = GrpFuncKey.Top - .Height
                End If
                .BringToFront()
                .Visible = False
            End With

            ' Pan_Top sits directly under Lblformhead and holds each mode's selection and entry
            ' row or rows. Its height is chosen below from how many rows of controls the mode
            ' places in it.
            With Pan_Top
                .Parent = Me
                .Left = 0
                .Top = Lblformhead.Top + Lblformhead.Height
                ' 35 px fits one 21 px row starting at 5. 75 px fits two rows, as in the
                ' commission, stock ledger, offer and GSTR2 screens. All other modes get 55 px,
                ' which fits a row at 5 and a second at 31 that ends at 52.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Schedule Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Statistics Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Tradable Then
                    .Height = 35
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_SalesMan_Commission Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer Then
                    .Height = 75
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gstr2_Reconcilation Then
                    .Height = 75
                Else
                    .Height = 55
                End If
                .Width = Me.ClientSize.Width - .Left
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourBackColor
            End With

            With Pan_Bot
                .Parent = Me
                .Left = 0
                ' A height of 0 gives these three modes no bottom panel. Pan_Bot's Top then equals
                ' GrpFuncKey.Top, so Pan_Fill below grows down to the function-key strip. For
                ' stock ledger and GSTR2 that strip is also zero, so Pan_Fill reaches the form
                ' bottom.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Statistics Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gstr2_Reconcilation Then
                    .Height = 0
                    .Top = GrpFuncKey.Top - .Height
                Else
                    .Height = 60
                    .Top = GrpFuncKey.Top - .Height
                End If
                ' Pan_Bot copies Pan_Top's width, not the client width, so the later change to
                ' Pan_Top's width formula also carries through to Pan_Bot and Pan_Fill.
                .Width = Pan_Top.Width
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourTextBackColor
                .BackColour2 = UserColourBackColor
            End With

            With Pan_Fill
                .Parent = Me
                .Left = 0
                .Top = Pan_Top.Top + Pan_Top.Height
                ' Pan_Fill takes all the height between Pan_Top and Pan_Bot. With Pan_Top spanning
                ' 30 to 85, GrpFuncKey at 640 and Pan_Bot at 60 px, Pan_Bot.Top is 580 and
                ' Pan_Fill is 495 px high. Pan_Top and Pan_Bot must therefore be placed before
                ' this line.
                .Height = Pan_Bot.Top - .Top
                .Width = Pan_Top.Width
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourTextBackColor
            End With

            ' Pnl_Acc starts hidden for every mode. Only the distributor account-detail branch
            ' below gives it a position and content, and even there it is left hidden.
            Pnl_Acc.Visible = False

            ' The distributor-versus-item mode uses two rows. The first holds the distributor
            ' picker with the cash-discount and TOT margin fields to its right. The second holds
            ' the product picker, a hidden progress bar and the Filter button.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Vs_Item_Master Then
                With Lbl_Dist
                    .Parent = Pan_Top
                    .Top = 5
                    .Left = 10
                    .Height = 21
                    .Width = 75
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Distributor"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                ' The picker is 30% of Pan_Top's client width, and its left edge meets the 75 px
                ' label. Its TextChanged and KeyDown go to the shared handlers, which also serve
                ' the item, UOM and kitchen-note pickers of other modes and receive this control
                ' as the sender.
                With Txt_DistName
                    .Parent = Lbl_Dist.Parent
                    .Name = "Txt_DistName"
                    .Top = Lbl_Dist.Top
                    .Left = Lbl_Dist.Left + Lbl_Dist.Width
                    .Height = Lbl_Dist.Height
                    .Width = .Parent.ClientSize.Width * 0.3
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                ' The distributor code box is parented with the picker but never shown. It sits
                ' beside the visible name box in Pan_Top.
                With Txt_DistCode
                    .Parent = Lbl_Dist.Parent
                    .Visible = False
                End With

                ' The cash-discount label starts 5 px right of the distributor picker and is 100
                ' px wide. Txt_Cash_Dis_Perc below copies its top, height and width, so the pair
                ' forms one 200 px block.
                With Lbl_Cash_Dis_Perc
                    .Parent = Pan_Top
                    .Top = Lbl_Dist.Top
                    .Left = Txt_DistName.Left + Txt_DistName.Width + 5
                    .Height = Txt_DistName.Height
                    .Width = 100
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Cash Dis% :"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_Cash_Dis_Perc
                    .Parent = Lbl_Dist.Parent
                    .Name = "Txt_Cash_Dis_Perc"
                    .Top = Lbl_Cash_Dis_Perc.Top
                    .Left = Lbl_Cash_Dis_Perc.Left + Lbl_Cash_Dis_Perc.Width
                    .Height = Lbl_Cash_Dis_Perc.Height
                    .Width = Lbl_Cash_Dis_Perc.Width
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = ""
                    .TextAlign = ContentAlignment.MiddleLeft
                End With

                With Lbl_Tot_Perc
                    .Parent = Pan_Top
                    .Top = Lbl_Dist.Top
                    .Left = Txt_Cash_Dis_Perc.Left + Txt_Cash_Dis_Perc.Width + 5
                    .Height = Txt_DistName.Height
                    .Width = 100
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "TOT Margin% :"
                    .TextAlign = ContentAlignment.MiddleRight
                    ' When the terms-of-trade module is off, the TOT label and both TOT boxes are
                    ' still sized and positioned but hidden. The row then ends after the
                    ' cash-discount field.
                    If Inst_Module_TermsOfTrade = False Then .Visible = False
                End With

                With Txt_Tot_Perc
                    .Parent = Lbl_Dist.Parent
                    .Name = "Txt_Tot_Perc"
                    .Top = Lbl_Tot_Perc.Top
                    .Left = Lbl_Tot_Perc.Left + Lbl_Tot_Perc.Width
                    .Height = Lbl_Tot_Perc.Height
                    .Width = 50
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = ""
                    .TextAlign = ContentAlignment.MiddleLeft
                    If Inst_Module_TermsOfTrade = False Then .Visible = False
                End With

                ' Txt_Tot_Percon sits flush against the right edge of Txt_Tot_Perc and takes its
                ' 50 px width, giving two adjacent boxes under the one TOT Margin% caption.
                With Txt_Tot_Percon
                    .Parent = Lbl_Dist.Parent
                    .Name = "Txt_Tot_Percon"
                    .Top = Txt_Tot_Perc.Top
                    .Left = Txt_Tot_Perc.Left + Txt_Tot_Perc.Width
                    .Height = Txt_Tot_Perc.Height
                    .Width = Txt_Tot_Perc.Width
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = ""
                    .TextAlign = ContentAlignment.MiddleLeft
                    If Inst_Module_TermsOfTrade = False Then .Visible = False
                End With

                ' The second row starts 5 px below the first: 5 + 21 + 5 = 31. Ending at 52, it
                ' fits inside the 55 px Pan_Top this mode gets.
                With Lbl_Item
                    .Parent = Lbl_Dist.Parent
                    .Top = Lbl_Dist.Top + Lbl_Dist.Height + 5
                    .Left = Lbl_Dist.Left
                    .Width = Lbl_Dist.Width
                    .Height = Lbl_Dist.Height
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Product"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_ItemName
                    .Parent = Lbl_Dist.Parent
                    .Name = "Txt_ItemName"
                    .Top = Lbl_Item.Top
                    .Left = Lbl_Item.Left + Lbl_Item.Width
                    .Height = Lbl_Item.Height
                    .Width = .Parent.ClientSize.Width * 0.3
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Txt_ItemCode
                    .Parent = Lbl_Dist.Parent
                    .Visible = False
                End With

                ' The progress bar runs from the right edge of the product picker to the right
                ' edge of Pan_Top. It is hidden and brought to front, so it overlays that part of
                ' the second row only when shown.
                With PBar
                    .Parent = Lbl_Dist.Parent
                    .Top = Lbl_Item.Top
                    .Left = Txt_ItemName.Left + Txt_ItemName.Width
                    .Width = .Parent.ClientSize.Width - .Left
                    .Height = Lbl_Item.Height
                    .BringToFront()
                    .Visible = False
                End With

                ' The Filter button is 10% of the form's client width and is right-aligned with a
                ' 10 px margin to Pan_Top. With a 1000 px panel it is 100 px wide, with Left 890
                ' and right edge 990.
                With CmdFilter
                    .Parent = Lbl_Dist.Parent
                    .Name = "CmdFilter"
                    .Top = Txt_DistName.Top
                    .Width = Me.ClientSize.Width * 0.1
                    .Left = .Parent.Width - (.Width + 10)
                    .Font = New System.Drawing.Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = FlatStyle.System
                    .Text = "Filter"
                    AddHandler .Click, AddressOf But_Click
                End With
                ' Pan_Filter is given exactly Pan_Fill's bounds in form coordinates and is raised
                ' above it while hidden. Showing it therefore covers the grid area completely.
                With Pan_Filter
                    .Parent = Me
                    .Left = Pan_Fill.Left
                    .Top = Pan_Fill.Top
                    .Height = Pan_Fill.Height
                    .Width = Pan_Fill.Width
                    .Visible = False
                    .BringToFront()
                End With
                ' Design_Filter_Control is called only after Pan_Filter has its final bounds, and
                ' the other two modes that call it keep the same order.
                Call Design_Filter_Control()

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Uom Then
                ' The item-versus-UOM mode has a product row, plus a second row with the UOM
                ' picker and the conversion quantity to its right.
                With Lbl_Item
                    .Parent = Pan_Top
                    .Top = 5
                    .Left = 10
                    .Height = 21
                    .Width = 75
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Product"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_ItemName
                    .Parent = Lbl_Item.Parent
                    .Name = "Txt_ItemName"
                    .Top = Lbl_Item.Top
                    .Left = Lbl_Item.Left + Lbl_Item.Width
                    .Height = Lbl_Item.Height
                    .Width = .Parent.ClientSize.Width * 0.3
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Txt_ItemCode
                    .Parent = Lbl_Item.Parent
                    .Visible = False
                End With

                With Lbl_Uom
                    .Parent = Lbl_Item.Parent
                    .Top = Lbl_Item.Top + Lbl_Item.Height + 5
                    .Left = Lbl_Item.Left
                    .Width = Lbl_Item.Width
                    .Height = Lbl_Item.Height
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Uom"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                ' The UOM picker copies the product picker's width so the two pickers line up in
                ' one column. No height is set here, so it keeps its own height.
                With Txt_Uomname
                    .Parent = Lbl_Item.Parent
                    .Name = "Txt_UomName"
                    .Top = Lbl_Uom.Top
                    .Left = Lbl_Uom.Left + Lbl_Uom.Width
                    .Width = Txt_ItemName.Width
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Txt_Uomcode
                    .Parent = Lbl_Item.Parent
                    .Visible = False
                End With

                ' The quantity caption starts 10 px past the UOM picker's right edge on the same
                ' row. Txt_Qty follows 5 px after it, at a fixed 80 px, with no change or key
                ' handlers attached here.
                With Lbl_Qty
                    .Parent = Lbl_Item.Parent
                    .Top = Txt_Uomname.Top
                    .Left = Txt_Uomname.Right + 10
                    .Width = Lbl_Item.Width
                    .Height = Lbl_Item.Height
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Conv Qty"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_Qty
                    .Parent = Lbl_Item.Parent
                    .Top = Lbl_Qty.Top
                    .Left = Lbl_Qty.Right + 5
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Bold)
                    .Width = 80

                End With

            ElseIf (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Schedule) Or (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Tradable) Then
                ' The refill-schedule and tradable-price modes share a single product row, which
                ' matches the 35 px Pan_Top chosen for them above.
                With Lbl_Item
                    .Parent = Pan_Top
                    .Top = 5
                    .Left = 10
                    .Height = 21
                    .Width = 75
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Product"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_ItemName
                    .Parent = Lbl_Item.Parent
                    .Name = "Txt_ItemName"
                    .Top = Lbl_Item.Top
                    .Left = Lbl_Item.Left + Lbl_Item.Width
                    .Height = Lbl_Item.Height
                    .Width = .Parent.ClientSize.Width * 0.3
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Txt_ItemCode
                    .Parent = Lbl_Item.Parent
                    .Visible = False
                End With


            ElseIf (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_SalesMan_Commission) Then

                'From Date
                With LblFrmDate
                    .Parent = Pan_Top
                    .Top = 10
                    .Left = 10
                    .Height = 21
                    .Width = 90
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "From Date"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                ' The commission header runs From Date, To Date, Commission Type, Value and then,
                ' on a second row, Active. TabIndex 1 to 5 gives that tab order. Each date picker
                ' is 7% of Pan_Top's width and shows day/month/four-digit year.
                With DtpFrmdt
                    .Parent = LblFrmDate.Parent
                    .Name = "DtpFrmdt"
                    .Top = LblFrmDate.Top
                    .Left = LblFrmDate.Right + 5
                    .Width = .Parent.ClientSize.Width * 0.07
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Regular)
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = "dd/MM/yyyy"
                    .TabIndex = 1
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With LblToDate
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top
                    .Left = DtpFrmdt.Right + 5
                    .Height = 21
                    .Width = 75
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "To Date"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With DtpTodt
                    .Name = "DtpTodt"
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top
                    .Left = LblToDate.Right + 5
                    .Width = DtpFrmdt.Width
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Regular)
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = "dd/MM/yyyy"
                    .TabIndex = 2
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                ' An 80 px gap separates the date range from the commission-type pair. The label
                ' is 20 px wider than LblFrmDate, and it copies that label's font and alignment
                ' instead of creating its own.
                With LblComType
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top
                    .Left = DtpTodt.Right + 80
                    .Width = LblFrmDate.Width + 20
                    .Height = LblFrmDate.Height
                    .Font = LblFrmDate.Font
                    .TextAlign = LblFrmDate.TextAlign
                    .Text = "Commission Type"
                End With

                ' The combo is bound to Cls_ListItems(), showing ItemData_Name and returning
                ' ItemData_Id as its value. DropDownList forces a choice from the list.
                ' SelectionChangeCommitted fires only when the user commits a choice, not when
                ' code changes the selection.
                With CmbComType
                    .Parent = LblFrmDate.Parent
                    .Name = "CmbComType"
                    .Top = LblFrmDate.Top
                    .Left = LblComType.Right + 5
                    .Width = .Parent.ClientSize.Width * 0.05
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Bold)
                    .DataSource = Cls_ListItems()
                    .DisplayMember = "ItemData_Name"
                    .ValueMember = "ItemData_Id"
                    .FlatStyle = FlatStyle.Flat
                    .TabIndex = 3
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    AddHandler .SelectionChangeCommitted, AddressOf Cmb_ValueChanged
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With LblComValues
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top
                    .Width = LblFrmDate.Width - 30
                    .Left = CmbComType.Right + 5
                    .Height = LblFrmDate.Height
                    .Font = LblFrmDate.Font
                    .TextAlign = LblFrmDate.TextAlign
                    .Text = "Value"
                End With

                ' The value box uses the decimal input format. Its TextChanged goes to the same
                ' Cmb_ValueChanged handler as the combo, so that handler runs both when the type
                ' changes and when the value is edited.
                With TxtCmbValues
                    .Parent = LblFrmDate.Parent
                    .Name = "TxtCmbValues"
                    .Top = LblFrmDate.Top
                    .Left = LblComValues.Right + 5
                    .Format = Bp_Text_Format.Decimal_Value_Box
                    .Width = .Parent.ClientSize.Width * 0.05
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Bold)
                    .TabIndex = 4
                    AddHandler .TextChanged, AddressOf Cmb_ValueChanged
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                ' The Active row starts 10 px below the date row, at 10 + 21 + 10 = 41. It lines
                ' up with LblFrmDate on the left and with the date picker column for the check
                ' box.
                With LblActive
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top + LblFrmDate.Height + 10
                    .Left = LblFrmDate.Left
                    .Width = LblFrmDate.Width
                    .TextAlign = LblFrmDate.TextAlign
                    .Text = "Active"
                    .Font = LblFrmDate.Font
                End With

                ' New commission entries start with Active checked.
                With ChkActive
                    .Parent = LblFrmDate.Parent
                    .Top = LblActive.Top
                    .Left = DtpFrmdt.Left
                    .Width = LblFrmDate.Width
                    .TextAlign = LblFrmDate.TextAlign
                    .Font = LblFrmDate.Font
                    .CheckState = CheckState.Checked
                    .TabIndex = 5
                End With

                DtpFrmdt.Focus()

                ' The commission screen has the same right-aligned Filter button and full-size
                ' hidden Pan_Filter as the distributor-versus-item screen, and calls
                ' Design_Filter_Control after both are placed.
                With CmdFilter
                    .Parent = LblFrmDate.Parent
                    .Name = "CmdFilter"
                    .Top = LblFrmDate.Top
                    .Width = Me.ClientSize.Width * 0.1
                    .Left = .Parent.Width - (.Width + 10)
                    .Font = New System.Drawing.Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = FlatStyle.System
                    .Text = "Filter"
                    AddHandler .Click, AddressOf But_Click
                End With
                With Pan_Filter
                    .Parent = Me
                    .Left = Pan_Fill.Left
                    .Top = Pan_Fill.Top
                    .Height = Pan_Fill.Height
                    .Width = Pan_Fill.Width
                    .Visible = False
                    .BringToFront()
                End With
                Call Design_Filter_Control()

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Acc_Dtl Then

                ' GrpFuncKey is zeroed only after Pan_Lov, Pan_Bot and Pan_Fill were positioned
                ' from its earlier Top and Height. Those panels keep their positions, and only
                ' GrpFuncKey itself collapses. Pan_Lov's bottom was already tied to the client
                ' bottom for this type.
                GrpFuncKey.Height = 0

                With Lbl_Dist
                    .Parent = Pan_Top
                    .Top = 5
                    .Left = 10
                    .Height = 21
                    .Width = 75
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Distributor"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_DistName
                    .Parent = Lbl_Dist.Parent
                    .Name = "Txt_DistName"
                    .Top = Lbl_Dist.Top
                    .Left = Lbl_Dist.Left + Lbl_Dist.Width
                    .Height = Lbl_Dist.Height
                    .Width = .Parent.ClientSize.Width * 0.3
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Txt_DistCode
                    .Parent = Lbl_Dist.Parent
                    .Visible = False
                End With

                ' ButNew sits 15 px right of the distributor picker, at the picker's height, and
                ' reports its click to But_Click like the other buttons.
                With ButNew
                    .Parent = Lbl_Dist.Parent
                    .Name = "ButNew"
                    .Top = Txt_DistName.Top
                    .Left = Txt_DistName.Right + 15
                    .Width = 80
                    .Height = Txt_DistName.Height
                    .Text = "New"
                    .FlatStyle = FlatStyle.System
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Italic)
                    AddHandler .Click, AddressOf But_Click
                End With

                'Bank Details
                With Pnl_Acc
                    ' Pnl_Acc is parented to the form but takes its Left and Top from
                    ' Txt_DistName, whose coordinates are inside Pan_Top. Its height is 35% of the
                    ' form's client height. It is brought to front so it floats over the grid when
                    ' shown, but stays hidden here.
                    .Parent = Me
                    .Left = Txt_DistName.Left
                    .Top = Txt_DistName.Top + Txt_DistName.Height + 15
                    .Height = .Parent.ClientSize.Height * 0.35
                    .Width = Txt_DistName.Width
                    .BringToFront()
                    .BackColor = UserColourBackColor
                    .BackColour1 = UserColourTextBackColor
                    .BackColour2 = UserColourBackColor
                    .Visible = False
                End With

                ' The caption is centred by starting at 25% of the panel width and spanning 50%.
                ' On a 300 px panel it runs from 75 to 225.
                With Lbl_Acc
                    .Parent = Pnl_Acc
                    .Top = 10
                    .Left = .Parent.ClientSize.Width * 0.25
                    .Width = .Parent.ClientSize.Width * 0.5
                    .Text = "Add Bank Details"
                    .BackColor = Color.Transparent
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                    .TextAlign = ContentAlignment.MiddleCenter
                End With

                ' The four captions form one column at Left 10 and 30% of the panel width. Each
                ' one starts 15 px below the bottom of the one above, and each input box below
                ' takes its Top from its caption.
                With Lbl_Account_No
                    .Parent = Lbl_Acc.Parent
                    .Top = Lbl_Acc.Top + Lbl_Acc.Height + 15
                    .Left = 10
                    .Width = .Parent.ClientSize.Width * 0.3
                    .Text = 64
                    .Text = "Account Number"
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .BackColor = Color.Transparent
                End With


                With Lbl_Ifsc_Code
                    .Parent = Lbl_Acc.Parent
                    .Top = Lbl_Account_No.Top + Lbl_Account_No.Height + 15
                    .Left = Lbl_Account_No.Left
                    .Width = Lbl_Account_No.Width
                    .Text = 64
                    .Text = "Ifsc Code"
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .BackColor = Color.Transparent

                End With
                With Lbl_Bankname
                    .Parent = Lbl_Acc.Parent
                    .Top = Lbl_Ifsc_Code.Top + Lbl_Ifsc_Code.Height + 15
                    .Left = Lbl_Account_No.Left
                    .Width = Lbl_Account_No.Width
                    .Text = 64
                    .Text = "Bank Name"
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .BackColor = Color.Transparent
                End With

                With Lbl_Branch
                    .Parent = Lbl_Acc.Parent
                    .Top = Lbl_Bankname.Top + Lbl_Bankname.Height + 15
                    .Left = Lbl_Account_No.Left
                    .Width = Lbl_Account_No.Width
                    .Text = 64
                    .Text = "Account Type"
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .BackColor = Color.Transparent
                End With

                ' The inputs start 5 px right of Lbl_Bankname. Every caption shares the same Left
                ' and Width, so any of them would give the same edge. On a 300 px panel the
                ' captions span 10 to 100 and the inputs span 105 to 270, at 55% width.
                With Txt_AccNo
                    .Parent = Pnl_Acc
                    .Left = Lbl_Bankname.Right + 5
                    .Width = .Parent.ClientSize.Width * 0.55
                    .Font = New Font("verdana", 8, FontStyle.Regular)
                    .Top = Lbl_Account_No.Top
                    .Format = Bp_Text_Format.Numeric_Text_Box
                End With

                With Txt_Ifsc
                    .Parent = Txt_AccNo.Parent
                    .Left = Txt_AccNo.Left
                    .Width = Txt_AccNo.Width
                    .Font = New Font("verdana", 8, FontStyle.Regular)
                    .Top = Lbl_Ifsc_Code.Top
                End With

                With Txt_Bank
                    .Parent = Txt_AccNo.Parent
                    .Left = Txt_AccNo.Left
                    .Width = Txt_AccNo.Width
                    .Font = New Font("verdana", 8, FontStyle.Regular)
                    .Top = Lbl_Bankname.Top
                End With
                ' The bank combo is DropDownList, so only listed entries can be picked.
                ' Set_Cmb_Bank_Ledger is called inside the With block, after the style is set, and
                ' the combo's KeyDown joins the shared TextBox_KeyDown handler.
                With cmb_Bank
                    .Name = "cmb_Bank"
                    .Parent = Txt_AccNo.Parent
                    .Left = Txt_AccNo.Left
                    .Width = Txt_AccNo.Width
                    .Font = New Font("verdana", 8, FontStyle.Regular)
                    .Top = Lbl_Branch.Top
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    .AutoCompleteSource = AutoCompleteSource.ListItems
                    Call Set_Cmb_Bank_Ledger()
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With
                ' The Done button sits 20 px below the combo, starting at 40% of the panel width,
                ' and is 5 px taller than ButNew. ButNew must therefore already be sized before
                ' this block runs.
                With ButDone
                    .Parent = Txt_Bank.Parent
                    .Name = "ButDone"
                    .Top = cmb_Bank.Top + cmb_Bank.Height + 20
                    .Left = .Parent.ClientSize.Width * 0.4
                    .Width = 100
                    .Height = ButNew.Height + 5
                    .Text = "Done"
                    .FlatStyle = FlatStyle.System
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Italic)
                    AddHandler .Click, AddressOf But_Click
                End With

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Then

                ' For the stock ledger, GrpFuncKey was already given zero height before the panels
                ' were stacked, so this line leaves the layout unchanged.
                GrpFuncKey.Height = 0

                Pnl_Acc.Visible = False
                ' The stock-ledger header puts From Date, To Date, Product and Load on the first
                ' row. The second row holds Show Detail, the selling price, the MRP and Clear.
                With LblFrmDate
                    .Parent = Pan_Top
                    .Top = 10
                    .Left = 10
                    .Height = 21
                    .Width = 90
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "From Date"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With DtpFrmdt
                    .Parent = LblFrmDate.Parent
                    .Name = "DtpFrmdt"
                    .Top = LblFrmDate.Top
                    .Left = LblFrmDate.Right + 5
                    .Width = .Parent.ClientSize.Width * 0.07
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Regular)
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = "dd/MM/yyyy"
                    .TabIndex = 1
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With LblToDate
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top
                    .Left = DtpFrmdt.Right + 5
                    .Height = 21
                    .Width = 75
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "To Date"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With DtpTodt
                    .Name = "DtpTodt"
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top
                    .Left = LblToDate.Right + 5
                    .Width = DtpFrmdt.Width
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Regular)
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = "dd/MM/yyyy"
                    ' Tab order is chained from the previous control instead of fixed numbers:
                    ' DtpFrmdt 1, DtpTodt 2, Txt_ItemName 3, But_Load 4.
                    .TabIndex = DtpFrmdt.TabIndex + 1
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With LblDetail
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top + LblFrmDate.Height + 10
                    .Left = LblToDate.Left
                    .Height = 21
                    .Width = LblToDate.Width
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Show Detail"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                ' The detail check box is left out of the tab order and starts unchecked. Each
                ' change of its state goes to Obj_CheckedChanged.
                With ChkDetail
                    .Parent = LblFrmDate.Parent
                    .Top = LblDetail.Top
                    .Left = DtpTodt.Left
                    .Width = DtpTodt.Width
                    .CheckState = CheckState.Unchecked
                    .TabStop = False
                    AddHandler .CheckStateChanged, AddressOf Obj_CheckedChanged
                End With

                ' Here the product pair moves onto the first row, 50 px past the To Date picker,
                ' and uses an 80 × 20 caption instead of the 75 × 21 used in other modes.
                With Lbl_Item
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top
                    .Left = DtpTodt.Right + 50
                    .Width = 80
                    .Height = 20
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Product"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_ItemName
                    .Parent = LblFrmDate.Parent
                    .Name = "Txt_ItemName"
                    .Top = Lbl_Item.Top
                    .Left = Lbl_Item.Left + Lbl_Item.Width
                    .Height = Lbl_Item.Height
                    .Width = .Parent.ClientSize.Width * 0.3
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    .TabIndex = DtpTodt.TabIndex + 1
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Txt_ItemCode
                    .Parent = LblFrmDate.Parent
                    .Visible = False
                End With

                With Lbl_Selling
                    .Parent = LblFrmDate.Parent
                    .Left = Lbl_Item.Left
                    .Top = Lbl_Item.Top + Lbl_Item.Height + 10
                    .Width = Lbl_Item.Width
                    .Height = Lbl_Item.Height
                    .Font = Lbl_Item.Font
                    .Text = "Item Selling"
                    .TextAlign = Lbl_Item.TextAlign
                End With

                ' Selling price and MRP are read-only and skipped by Tab, so these two boxes only
                ' display values. The selling box is 38% as wide as the product picker.
                With Txt_Selling
                    .Parent = LblFrmDate.Parent
                    .Left = Txt_ItemName.Left
                    .Top = Lbl_Selling.Top
                    .Width = Txt_ItemName.Width * 0.38
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .Format = Bp_Text_Format.Decimal_Value_Box
                    .ReadOnly = True
                    .TabStop = False
                End With

                With Lbl_Mrp
                    .Parent = LblFrmDate.Parent
                    .Left = Txt_Selling.Right + 5
                    .Top = Lbl_Selling.Top
                    .Width = Lbl_Selling.Width
                    .Height = Lbl_Selling.Height
                    .Font = Lbl_Item.Font
                    .Text = "Item Mrp"
                    .TextAlign = Lbl_Item.TextAlign
                End With


                With Txt_Mrp
                    .Parent = LblFrmDate.Parent
                    .Left = Lbl_Mrp.Right + 5
                    ' Txt_Mrp's width makes the second row end where the product picker ends. With
                    ' a 300 px picker, the row is selling 114 + gap 5 + caption 80 + gap 5 + MRP
                    ' 96 = 300, because 300 − (114 + 80 + 10) = 96.
                    .Width = Txt_ItemName.Width - (Txt_Selling.Width + Lbl_Mrp.Width + 10)
                    .Top = Lbl_Selling.Top
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .Format = Bp_Text_Format.Decimal_Value_Box
                    .ReadOnly = True
                    .TabStop = False
                End With

                ' Load sits 10 px right of the product picker and is 7.5% of Pan_Top's width. It
                ' follows the picker in the tab chain, and its click goes to But_Click.
                With But_Load
                    .Parent = LblFrmDate.Parent
                    .Left = Txt_ItemName.Right + 10
                    .Width = .Parent.ClientSize.Width * 0.075
                    .Text = "Load"
                    .Name = "But_Load"
                    .Top = Txt_ItemName.Top
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .BackColor = Color.White
                    .TabIndex = Txt_ItemName.TabIndex + 1
                    AddHandler .Click, AddressOf But_Click
                End With

                ' Clear lines up under Load on the second row with the same width. No TabIndex is
                ' set here, so it keeps its own.
                With But_clear
                    .Parent = LblFrmDate.Parent
                    .Left = But_Load.Left
                    .Width = But_Load.Width
                    .Text = "Clear"
                    .Name = "But_clear"
                    .Top = Txt_Selling.Top
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .BackColor = Color.White
                    AddHandler .Click, AddressOf But_Click
                End With


            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Kitchen_Note Then
                ' The kitchen-note mode reuses Lbl_Dist as the caption for the kitchen-note
                ' picker, and adds the product picker on the row below it.
                With Lbl_Dist
                    .Parent = Pan_Top
                    .Top = 5
                    .Left = 10
                    .Height = 21
                    .Width = 75
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Kitchen Note"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                ' The kitchen-note picker shares TextChanged and KeyDown with the other pickers,
                ' and Txt_Kitchenkode beside it stays hidden.
                With Txt_KitchenNote
                    .Parent = Lbl_Dist.Parent
                    .Name = "Txt_KitchenName"
                    .Top = Lbl_Dist.Top
                    .Left = Lbl_Dist.Left + Lbl_Dist.Width
                    .Height = Lbl_Dist.Height
                    .Width = .Parent.ClientSize.Width * 0.3
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Txt_Kitchenkode
                    .Parent = Lbl_Dist.Parent
                    .Visible = False
                End With

                With Lbl_Item
                    .Parent = Lbl_Dist.Parent
                    .Top = Lbl_Dist.Top + Lbl_Dist.Height + 5
                    .Left = Lbl_Dist.Left
                    .Width = Lbl_Dist.Width
                    .Height = Lbl_Dist.Height
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Product"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_ItemName
                    .Parent = Lbl_Dist.Parent
                    .Name = "Txt_ItemName"
                    .Top = Lbl_Item.Top
                    .Left = Lbl_Item.Left + Lbl_Item.Width
                    .Height = Lbl_Item.Height
                    .Width = .Parent.ClientSize.Width * 0.3
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Txt_ItemCode
                    .Parent = Lbl_Dist.Parent
                    .Visible = False
                End With


            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Production_Plan Then

                ' The production-plan mode reuses the product row for the plan number.
                ' Txt_ItemName is disabled here, so the plan number cannot be typed, even though
                ' the shared handlers are still attached.
                With Lbl_Item
                    .Parent = Pan_Top
                    .Top = 5
                    .Left = 10
                    .Height = 21
                    .Width = 75
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Plan No:"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_ItemName
                    .Parent = Lbl_Item.Parent
                    .Name = "Txt_ItemName"
                    .Top = Lbl_Item.Top
                    .Left = Lbl_Item.Left + Lbl_Item.Width
                    .Height = Lbl_Item.Height
                    .Width = .Parent.ClientSize.Width * 0.3
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    .Enabled = False
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Txt_ItemCode
                    .Parent = Lbl_Item.Parent
                    .Visible = False
                End With

                ' Plan Date sits 20 px past the plan-number box on the same row. The date picker
                ' is placed 10 px after the caption at a fixed 90 px.
                With Lbl_Plan
                    .Parent = Lbl_Item.Parent
                    .Top = Txt_ItemName.Top
                    .Left = Txt_ItemName.Right + 20
                    .Width = Lbl_Item.Width
                    .Font = Lbl_Item.Font
                    .TextAlign = ContentAlignment.MiddleRight
                    .Text = "Plan Date"
                End With

                With Txt_PlanDate
                    .Parent = Lbl_Plan.Parent
                    .Name = "Txt_Plandate"
                    .Top = Lbl_Plan.Top
                    .Left = Lbl_Plan.Left + Lbl_Plan.Width + 10
                    .Width = 90
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Text = ""
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = "dd/MM/yyyy"
                End With

                ' The UOM caption and picker are reused on the second row as the recipe picker,
                ' with the same width as the plan-number box.
                With Lbl_Uom
                    .Parent = Lbl_Item.Parent
                    .Top = Lbl_Item.Top + Lbl_Item.Height + 5
                    .Left = Lbl_Item.Left
                    .Width = Lbl_Item.Width
                    .Height = Lbl_Item.Height
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Text = "Recipe "
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_Uomname
                    .Parent = Lbl_Item.Parent
                    .Name = "Txt_UomName"
                    .Top = Lbl_Uom.Top
                    .Left = Lbl_Uom.Left + Lbl_Uom.Width
                    .Width = Txt_ItemName.Width
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Txt_Uomcode
                    .Parent = Lbl_Item.Parent
                    .Visible = False
                End With

                ' The Plan Qty caption and box reuse Lbl_Plan's left edge and Txt_PlanDate's left
                ' edge and width. The two rows therefore form a grid: plan number over recipe, and
                ' plan date over quantity.
                With Lbl_Qty
                    .Parent = Lbl_Item.Parent
                    .Top = Txt_Uomname.Top
                    .Left = Lbl_Plan.Left
                    .Width = Lbl_Item.Width
                    .Height = Lbl_Item.Height
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Text = "Plan Qty"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_Qty
                    .Parent = Lbl_Item.Parent
                    .Top = Lbl_Qty.Top
                    .Left = Txt_PlanDate.Left
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Bold)
                    .Width = Txt_PlanDate.Width
                End With

                ' ButNew is relabelled Add here and sits 10 px past the quantity box on the recipe
                ' row.
                With ButNew
                    .Parent = Lbl_Item.Parent
                    .Text = "Add"
                    .Top = Txt_Uomname.Top
                    .Left = Txt_Qty.Right + 10
                    .Width = 80
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .BackColor = Color.White
                    AddHandler .Click, AddressOf But_Click
                End With

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Statistics Then

                ' The item-analysis title is parented to the form, not to Pan_Top. It starts where
                ' Pan_Top starts and is 40 px high against Pan_Top's 35, so once brought to front
                ' it covers Pan_Top and the top 5 px of Pan_Fill.
                With Lbl_ItmAnlys_Head
                    .Parent = Me
                    .Left = 0
                    .Top = Lblformhead.Top + Lblformhead.Height
                    .Width = Me.Width
                    .Height = 40
                    .Font = New Font("Arial", 15, FontStyle.Bold)
                    .Text = Prop_Item_Name
                    .TextAlign = ContentAlignment.MiddleCenter
                    .ForeColor = UserColourBoldForeColor
                    .BackColor = UserColourBoldBackColor
                    .BringToFront()
                End With

                ' The left menu column takes 15% of Pan_Fill's width and its full height.
                ' Pnl_Detail below starts 2 px to its right.
                With Pnl_Menu
                    .Parent = Pan_Fill
                    .Top = 0
                    .Left = 0
                    .Width = Pan_Fill.ClientSize.Width * 0.15
                    .Height = Pan_Fill.Height
                    .BorderStyle = BorderStyle.None
                    .BringToFront()
                End With

                With Lbl_ItmAnlys_Sales
                    .Parent = Pnl_Menu
                    .Left = 0
                    .Top = 7
                    .Width = Pnl_Menu.Width
                    ' Six menu buttons share the column, each with a 3 px gap below the previous
                    ' one. With a 600 px column each is 600/6 − 3.6 = 96.4, stored as 96. The tops
                    ' are 7, 106, 205, 304, 403 and 502, and the last ends at 598.
                    .Height = (Pnl_Menu.Height / 6) - 3.6
                    .Font = New Font("Arial", 13, FontStyle.Bold)
                    ' The ampersand makes the digit an access key, so Alt+1 through Alt+6 reach
                    ' the six menu entries, whose clicks all go to But_Click.
                    .Text = " &1. SALES"
                    .Name = "Lbl_ItmAnlys_Sales"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BackColor = System.Drawing.Color.White
                    .FlatStyle = FlatStyle.Popup
                    .BringToFront()
                    AddHandler .Click, AddressOf But_Click
                End With

                With lbl_ItmAnlys_Purchase
                    .Parent = Pnl_Menu
                    .Left = 0
                    .Top = Lbl_ItmAnlys_Sales.Top + Lbl_ItmAnlys_Sales.Height + 3
                    .Width = Pnl_Menu.Width
                    .Height = Lbl_ItmAnlys_Sales.Height
                    .Font = New Font("Arial", 13, FontStyle.Bold)
                    .Text = " &2.PURCHASE"
                    .Name = "lbl_ItmAnlys_Purchase"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BackColor = System.Drawing.Color.White
                    .FlatStyle = FlatStyle.Popup
                    .BringToFront()
                    AddHandler .Click, AddressOf But_Click
                End With

                With Lbl_ItmAnlys_Stocks
                    .Parent = Pnl_Menu
                    .Left = 0
                    .Top = lbl_ItmAnlys_Purchase.Top + lbl_ItmAnlys_Purchase.Height + 3
                    .Width = Pnl_Menu.Width
                    .Height = Lbl_ItmAnlys_Sales.Height
                    .Font = New Font("Arial", 13, FontStyle.Bold)
                    .Text = " &3.STOCKS"
                    .Name = "Lbl_ItmAnlys_Stocks"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BackColor = System.Drawing.Color.White
                    .FlatStyle = FlatStyle.Popup
                    .BringToFront()
                    AddHandler .Click, AddressOf But_Click
                End With

                With Lbl_ItmAnlys_Ean_barcode
                    .Parent = Pnl_Menu
                    .Left = 0
                    .Top = Lbl_ItmAnlys_Stocks.Top + Lbl_ItmAnlys_Stocks.Height + 3
                    .Width = Pnl_Menu.Width
                    .Height = Lbl_ItmAnlys_Sales.Height
                    .Font = New Font("Arial", 13, FontStyle.Bold)
                    .Text = " &4.EANCODE"
                    .Name = "Lbl_ItmAnlys_Ean_barcode"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BackColor = System.Drawing.Color.White
                    .FlatStyle = FlatStyle.Popup
                    .BringToFront()
                    AddHandler .Click, AddressOf But_Click
                End With

                With Lbl_ItmAnlys_Promotion
                    .Parent = Pnl_Menu
                    .Left = 0
                    .Top = Lbl_ItmAnlys_Ean_barcode.Top + Lbl_ItmAnlys_Ean_barcode.Height + 3
                    .Width = Pnl_Menu.Width
                    .Height = Lbl_ItmAnlys_Sales.Height
                    .Font = New Font("Arial", 13, FontStyle.Bold)
                    .Text = " &5.PROMOTION"
                    .Name = "Lbl_ItmAnlys_Promotion"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BackColor = System.Drawing.Color.White
                    .FlatStyle = FlatStyle.Popup
                    .BringToFront()
                    AddHandler .Click, AddressOf But_Click
                End With

                With Lbl_ItmAnlys_Stock_Ledger
                    .Parent = Pnl_Menu
                    .Left = 0
                    .Top = Lbl_ItmAnlys_Promotion.Top + Lbl_ItmAnlys_Promotion.Height + 3
                    .Width = Pnl_Menu.Width
                    .Height = Lbl_ItmAnlys_Sales.Height
                    .Font = New Font("Arial", 13, FontStyle.Bold)
                    .Text = " &6.STOCK LEDGER"
                    .Name = "Lbl_ItmAnlys_Stock_Ledger"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BackColor = System.Drawing.Color.White
                    .FlatStyle = FlatStyle.Popup
                    .BringToFront()
                    AddHandler .Click, AddressOf But_Click
                End With

                ' Pnl_Detail fills what the menu leaves. With a 1000 px Pan_Fill the menu is 150
                ' px, so Pnl_Detail starts at 152 and is 848 px wide. AutoScroll lets its content
                ' extend below its visible height.
                With Pnl_Detail
                    .Parent = Pan_Fill
                    .Top = Pnl_Menu.Top
                    .Left = Pnl_Menu.Right + 2
                    .Width = Pan_Fill.Width - .Left
                    .AutoScroll = True
                    .Height = Pan_Fill.Height
                    .BringToFront()
                    .BorderStyle = BorderStyle.FixedSingle
                    .VerticalScroll.Visible = True
                End With

                With Lbl_tot
                    .Parent = Pnl_Detail
                    .Left = 2
                    .Top = Lbl_ItmAnlys_Sales.Top
                    ' The five summary columns share Pnl_Detail's width with 5 px gaps. With 848
                    ' px each column is (848 − 2)/5 − 5 = 164.2, stored as 164. The lefts are 2,
                    ' 171, 340, 509 and 678, and the last ends at 842.
                    .Width = (Pnl_Detail.Width - .Left) / 5 - 5
                    .Height = 30
                    .Font = New Font("verdana", 13, FontStyle.Bold)
                    .FlatStyle = FlatStyle.Popup
                    .Text = "Total Value"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BringToFront()
                    .BorderStyle = BorderStyle.Fixed3D
                End With


                ' Each value box sits 1 px below its 30 px caption and is 90 px high. Every later
                ' caption and value pair copies Lbl_tot's width and this box's height and top.
                With Lbl_Tot_Value
                    .Parent = Lbl_tot.Parent
                    .Left = Lbl_tot.Left
                    .Top = Lbl_tot.Top + Lbl_tot.Height + 1
                    .Width = Lbl_tot.Width
                    .Height = 90
                    .Font = New Font("verdana", 13, FontStyle.Bold)
                    .FlatStyle = FlatStyle.Popup
                    .Text = "Rs.1500.00"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BorderStyle = BorderStyle.Fixed3D
                    .BringToFront()
                End With

                With Lbl_Tot_Qty
                    .Parent = Lbl_tot.Parent
                    .Left = Lbl_tot.Right + 5
                    .Top = Lbl_tot.Top
                    .Width = Lbl_tot.Width
                    .Height = Lbl_tot.Height
                    .Font = New Font("verdana", 13, FontStyle.Bold)
                    .FlatStyle = FlatStyle.Popup
                    .Text = "Total Qty"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BringToFront()
                    .BorderStyle = BorderStyle.Fixed3D
                End With

                With Lbl_Tot_Qty_value
                    .Parent = Lbl_Tot_Qty.Parent
                    .Left = Lbl_Tot_Qty.Left
                    .Top = Lbl_Tot_Value.Top
                    .Width = Lbl_Tot_Qty.Width
                    .Height = Lbl_Tot_Value.Height
                    .Font = New Font("verdana", 13, FontStyle.Bold)
                    .FlatStyle = FlatStyle.Popup
                    .Text = "1500"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BorderStyle = BorderStyle.Fixed3D
                    .BringToFront()
                End With

                With Lbl_Tot_Last_1year
                    .Parent = Lbl_tot.Parent
                    .Left = Lbl_Tot_Qty.Right + 5
                    .Top = Lbl_tot.Top
                    .Width = Lbl_tot.Width
                    .Height = Lbl_tot.Height
                    .Font = New Font("verdana", 13, FontStyle.Bold)
                    .FlatStyle = FlatStyle.Popup
                    .Text = "Last 1 Yr Qty  ,  Value"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BringToFront()
                    .BorderStyle = BorderStyle.Fixed3D
                End With

                With Lbl_Tot_Last_1year_Value
                    .Parent = Lbl_Tot_Qty.Parent
                    .Left = Lbl_Tot_Last_1year.Left
                    .Top = Lbl_Tot_Value.Top
                    .Width = Lbl_Tot_Qty.Width
                    .Height = Lbl_Tot_Value.Height
                    .Font = New Font("verdana", 13, FontStyle.Bold)
                    .FlatStyle = FlatStyle.Popup
                    .Text = "1500  ,  3500.15"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BorderStyle = BorderStyle.Fixed3D
                    .BringToFront()
                End With

                With Lbl_Tot_Last_30days
                    .Parent = Lbl_tot.Parent
                    .Left = Lbl_Tot_Last_1year.Right + 5
                    .Top = Lbl_tot.Top
                    .Width = Lbl_tot.Width
                    .Height = Lbl_tot.Height
                    .Font = New Font("verdana", 13, FontStyle.Bold)
                    .FlatStyle = FlatStyle.Popup
                    .Text = "Last 30 Days Qty  ,  Value"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BringToFront()
                    .BorderStyle = BorderStyle.Fixed3D
                End With


                With Lbl_tot_Last_30Days_Value
                    .Parent = Lbl_Tot_Qty.Parent
                    .Left = Lbl_Tot_Last_30days.Left
                    .Top = Lbl_Tot_Value.Top
                    .Width = Lbl_Tot_Qty.Width
                    .Height = Lbl_Tot_Value.Height
                    .Font = New Font("verdana", 13, FontStyle.Bold)
                    .FlatStyle = FlatStyle.Popup
                    .Text = "150  ,  1700.00"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BorderStyle = BorderStyle.Fixed3D
                    .BringToFront()
                End With

                With Lbl_Tot_Profit
                    .Parent = Lbl_tot.Parent
                    .Left = Lbl_Tot_Last_30days.Right + 5
                    .Top = Lbl_tot.Top
                    .Width = Lbl_tot.Width
                    .Height = Lbl_tot.Height
                    .Font = New Font("verdana", 13, FontStyle.Bold)
                    .FlatStyle = FlatStyle.Popup
                    .Text = "Total Profit"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BringToFront()
                    .BorderStyle = BorderStyle.Fixed3D
                End With

                With Lbl_Tot_Profit_value
                    .Parent = Lbl_Tot_Qty.Parent
                    .Left = Lbl_Tot_Profit.Left
                    .Top = Lbl_Tot_Value.Top
                    .Width = Lbl_Tot_Qty.Width
                    .Height = Lbl_Tot_Value.Height
                    .Font = New Font("Verdana", 13, FontStyle.Bold)
                    .FlatStyle = FlatStyle.Popup
                    .Text = "Rs.112.75"
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BorderStyle = BorderStyle.Fixed3D
                    .BringToFront()
                End With

                'Chart Report Type

                With Grp_Report_Type
                    ' The report-type bar sits 5 px below the value boxes. It is hidden, and 15%
                    ' of Pnl_Detail's client width is taken off its width.
                    .Parent = Pnl_Detail
                    .Left = 0
                    .Top = Lbl_Tot_Profit_value.Top + Lbl_Tot_Profit_value.Height + 5
                    .Height = 40
                    .FlatStyle = FlatStyle.Flat
                    .Width = Pnl_Detail.Width - (.Parent.ClientSize.Width * 0.15)
                    .Visible = False
                End With


                With Radio_year
                    .Parent = Grp_Report_Type
                    .Left = 10
                    .Name = "Radio_year"
                    ' The radio buttons are vertically placed at half the 40 px bar height minus
                    ' 5, which is 15. Each is 8% of the bar's width, and all three report clicks
                    ' to But_Click.
                    .Top = (.Parent.Height / 2) - 5
                    .Width = (.Parent.ClientSize.Width) * 0.08
                    .Text = "Year"
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Checked = True
                    AddHandler .Click, AddressOf But_Click
                End With

                With Radio_Monthly
                    .Parent = Radio_year.Parent
                    .Left = Radio_year.Right + 10
                    .Top = Radio_year.Top
                    .Width = Radio_year.Width
                    .Text = "Month"
                    .Name = "Radio_Monthly"
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .TextAlign = ContentAlignment.MiddleLeft
                    AddHandler .Click, AddressOf But_Click
                End With

                With Radio_Weekly
                    .Parent = Radio_year.Parent
                    .Left = Radio_Monthly.Right + 10
                    .Top = Radio_year.Top
                    .Width = Radio_Monthly.Width
                    .Text = "Weekly"
                    .Name = "Radio_Weekly"
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .TextAlign = ContentAlignment.MiddleLeft
                    AddHandler .Click, AddressOf But_Click
                End With

                ' The month and year combos and the Go button are chained left to right after the
                ' Weekly radio and start hidden. The Go button is 80% as wide as the year combo.
                With cmb_Month
                    .Parent = Grp_Report_Type
                    .Top = Radio_Monthly.Top
                    .Left = Radio_Weekly.Right + 5
                    .Width = cmb_Month.Width
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    .AutoCompleteSource = AutoCompleteSource.ListItems
                    .Visible = False
                End With

                With Cmb_Year
                    .Parent = Grp_Report_Type
                    .Top = Radio_Monthly.Top
                    .Left = cmb_Month.Right + 5
                    .Width = Cmb_Year.Width
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    .AutoCompleteSource = AutoCompleteSource.ListItems
                    .Visible = False
                End With

                With But_go
                    .Parent = Grp_Report_Type
                    .Top = Radio_Monthly.Top
                    .Left = Cmb_Year.Right + 5
                    .Width = Cmb_Year.Width * 0.8
                    .Font = New Font("verdana", 8, FontStyle.Bold)
                    .Text = "Go"
                    .Name = "But_go"
                    .BackColor = Color.White
                    .Visible = False
                    AddHandler .Click, AddressOf But_Click
                End With

                ' The Graph button belongs to Pan_Fill rather than Pnl_Detail and is right-aligned
                ' 5 px from Pan_Fill's edge. Its Top can reuse Pnl_Detail coordinates only because
                ' Pnl_Detail's Top is 0 inside Pan_Fill.
                With But_Graph
                    .Parent = Pan_Fill
                    .Top = Lbl_Tot_Profit_value.Top + Lbl_Tot_Profit_value.Height + 20
                    .Width = Cmb_Year.Width * 0.8
                    .Left = .Parent.ClientSize.Width - (.Width + 5)
                    .Font = New Font("verdana", 8, FontStyle.Bold)
                    .Text = "Graph"
                    .Name = "But_Graph"
                    .BackColor = Color.White
                    .Visible = False
                    .BringToFront()
                    AddHandler .Click, AddressOf But_Click
                End With

                ' Dgv_Report must be built before the chart, because the chart copies its left,
                ' top, width and height so the two occupy the same spot in Pnl_Detail.
                Call Design_Report_Dgview("")

                With Chart_Report
                    .Parent = Pnl_Detail
                    .Left = Dgv_Report.Left
                    .Top = Dgv_Report.Top
                    .Height = Dgv_Report.Height
                    .Width = Dgv_Report.Width
                    .Visible = False
                    ' The chart area and legend are added under fixed names, and the axis settings
                    ' below look the area up by the same name "ChartArea1", so the names must stay
                    ' in step.
                    Dim ChartArea As New DataVisualization.Charting.ChartArea("ChartArea1")
                    .ChartAreas.Add(ChartArea)

                    Dim Legend As New DataVisualization.Charting.Legend("Legend1")
                    .Legends.Add(Legend)

                    .Series.Clear()

                    .ChartAreas("ChartArea1").AxisX.IsLabelAutoFit = True
                    ' Interval 1 puts a label on every X category, and LabelsAngleStep90 lets long
                    ' labels turn vertical instead of being dropped.
                    .ChartAreas("ChartArea1").AxisX.LabelAutoFitStyle = DataVisualization.Charting.LabelAutoFitStyles.LabelsAngleStep90
                    .ChartAreas("ChartArea1").AxisX.Interval = 1
                    .ChartAreas("ChartArea1").Area3DStyle.Enable3D = True

                End With


                ' After every control exists, the Year option is set and a click is raised on the
                ' Sales menu button. The same But_Click path a user click takes then runs as the
                ' first view.
                Radio_year.Checked = True
                Lbl_ItmAnlys_Sales.PerformClick()


            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gstr2_Reconcilation Then

                ' The GSTR2 header puts month, return type, file path and Select on the first row,
                ' and the eight status buttons on the second row.
                With lbl_month
                    .Parent = Pan_Top
                    .Top = 10
                    .Left = 0
                    .Width = 110
                    .Text = "Select Month"
                    .Font = New Font("verdana", 8, FontStyle.Bold)
                    .TextAlign = ContentAlignment.MiddleRight
                End With
                ' The month picker shows the full month name followed directly by the four-digit
                ' year, with no separator and no day.
                With Dtp_selection
                    .Parent = lbl_month.Parent
                    .Top = lbl_month.Top
                    .Left = lbl_month.Right + 5
                    .Font = New Font("verdana", 8, FontStyle.Bold)
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = "MMMMyyyy"

                    .Width = 125
                End With

                'lblcmtyp
                With Lbl_Type
                    .Parent = lbl_month.Parent
                    .Top = lbl_month.Top
                    .Left = Dtp_selection.Left + Dtp_selection.Width + 10
                    .Width = ClientSize.Width * 0.06
                    .Text = "Type"
                    .Font = New Font("verdana", 8, FontStyle.Bold)
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                'Cmb item
                With Cmb_Type
                    .Parent = Lbl_Type.Parent
                    .Top = Lbl_Type.Top
                    .Left = Lbl_Type.Left + Lbl_Type.Width + 5
                    .Width = ClientSize.Width * 0.07
                    .Font = New Font("verdana", 8, FontStyle.Bold)
                    .FlatStyle = FlatStyle.System
                    .AutoCompleteMode = AutoCompleteMode.Suggest
                    .AutoCompleteSource = AutoCompleteSource.ListItems
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    ' SelectedIndex 0 needs Set_GSTR2_Type to have added at least one entry. An
                    ' empty list raises an out-of-range exception, which jumps to the Catch and
                    ' leaves the rest of the GSTR2 controls, Dgv_Item and the lookups unset.
                    Set_GSTR2_Type()
                    .SelectedIndex = 0
                End With

                'txt arragement

                With Txt_Path
                    ' The path box takes 25% of the client width after the type combo, and the
                    ' Select button sits 10 px past it.
                    .Parent = lbl_month.Parent
                    .Top = lbl_month.Top
                    .Left = Cmb_Type.Left + Cmb_Type.Width + 10
                    .Width = ClientSize.Width * 0.25
                    .Visible = True
                End With
                'select button
                With Bt_path
                    .Parent = lbl_month.Parent
                    .Name = "Bt_path"
                    .Top = lbl_month.Top
                    .Left = Txt_Path.Left + Txt_Path.Width + 10
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = FlatStyle.System
                    .Text = "Select"
                    .Width = 100
                    AddHandler .Click, AddressOf But_Click
                End With

                'Matched invoice 
                With Btn_Matched
                    ' The status buttons start on a second row, 5 px under the month caption, at
                    ' the caption's left edge.
                    .Parent = lbl_month.Parent
                    .Name = "Btn_Matched"
                    .Top = lbl_month.Top + lbl_month.Height + 5
                    .Left = lbl_month.Left
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = FlatStyle.Standard
                    .Text = "Matched"
                    ' Eight status buttons share one row with 5 px gaps. On a 1030 px client each
                    ' is (1030 − 35) / 8, stored as 124 px, and the row ends at 8×124 + 7×5 = 1027.
                    .Width = (ClientSize.Width - 35) / 8
                    .ForeColor = Color.Green
                    .Height = 35
                    AddHandler .Click, AddressOf But_Click

                End With

                '' with NOt matched invoice 
                With Btn_Notmatched
                    ' Each later status button copies Btn_Matched's style, width and height, and
                    ' sits 5 px right of the one before. They differ only in Name, caption and
                    ' text colour, and all report to But_Click. This one keeps the default text
                    ' colour.
                    .Parent = lbl_month.Parent
                    .Name = "Btn_Notmatched"
                    .Top = Btn_Matched.Top
                    .Left = Btn_Matched.Right + 5
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = Btn_Matched.FlatStyle
                    .Text = "Not Failed/Matched"
                    .Width = Btn_Matched.Width
                    .Height = Btn_Matched.Height
                    AddHandler .Click, AddressOf But_Click
                End With

                With Btn_Invoicenumber
                    .Parent = lbl_month.Parent
                    .Name = "Btn_Invoicenumber"
                    .Top = Btn_Matched.Top
                    .Left = Btn_Notmatched.Right + 5
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = Btn_Matched.FlatStyle
                    .Text = "Inv Num Mismatch"
                    .Width = Btn_Matched.Width
                    .ForeColor = Color.FromArgb(126, 128, 93)
                    .Height = Btn_Matched.Height
                    AddHandler .Click, AddressOf But_Click
                End With
                'Allgst issues with orange color
                With Btn_Gstissue
                    .Parent = lbl_month.Parent
                    .Name = "Btn_Gstissue"
                    .Top = Btn_Notmatched.Top
                    .Left = Btn_Invoicenumber.Right + 5
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = Btn_Matched.FlatStyle
                    .Text = "Igst Mismatch"
                    .Width = Btn_Matched.Width
                    .ForeColor = Color.FromArgb(255, 102, 0)
                    .Height = Btn_Matched.Height
                    AddHandler .Click, AddressOf But_Click
                End With
                'with GrossAmount mismatch 
                With Btn_InvAmt
                    .Parent = lbl_month.Parent
                    .Name = "Btn_InvAmt"
                    .Top = Btn_Notmatched.Top
                    .Left = Btn_Gstissue.Right + 5
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = Btn_Matched.FlatStyle
                    .Text = "InvAmt mismatch"
                    .Width = Btn_Matched.Width
                    .ForeColor = Color.FromArgb(63, 84, 76)
                    .Height = Btn_Matched.Height
                    AddHandler .Click, AddressOf But_Click
                End With

                With Btn_InvTaxable
                    .Parent = lbl_month.Parent
                    .Name = "Btn_InvTaxable"
                    .Top = Btn_Notmatched.Top
                    .Left = Btn_InvAmt.Right + 5
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = Btn_Matched.FlatStyle
                    .Text = "Taxable mismatch"
                    .Width = Btn_Matched.Width
                    .ForeColor = Color.Red
                    .Height = Btn_Matched.Height
                    AddHandler .Click, AddressOf But_Click
                End With

                With Btn_Blue
                    .Parent = lbl_month.Parent
                    .Name = "Btn_Blue"
                    .Top = Btn_Notmatched.Top
                    .Left = Btn_InvTaxable.Right + 5
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = Btn_Matched.FlatStyle
                    .Text = "Sgst/Cgst mismatch"
                    .Width = Btn_Matched.Width
                    .ForeColor = Color.Blue
                    .Height = Btn_Matched.Height
                    AddHandler .Click, AddressOf But_Click
                End With

                With Btn_Gstnum
                    .Parent = lbl_month.Parent
                    .Name = "Btn_Gstnum"
                    .Top = Btn_Notmatched.Top
                    .Left = Btn_Blue.Right + 5
                    .Font = New Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = Btn_Matched.FlatStyle
                    .Text = "GSTIN Mismatch"
                    .Width = Btn_Matched.Width
                    .ForeColor = Color.FromArgb(27, 48, 107)
                    .Height = Btn_Matched.Height
                    AddHandler .Click, AddressOf But_Click
                End With

                With MnuHead
                    ' The export entry is added to MnuHead with Name and Tag both "ExportDtl", and
                    ' its click goes to MenuItem_Click. MnuHead is then set as Pan_Fill's context
                    ' menu, so a right-click on the grid area opens it.
                    menuitem = New ContextMenuStrip()
                    MnuHead.MenuItems.Add("&1. Export Excel")
                    With .MenuItems(0)
                        .Name = "ExportDtl"
                        .Tag = "ExportDtl"
                        AddHandler .Click, AddressOf MenuItem_Click
                    End With
                    Pan_Fill.ContextMenu = MnuHead
                End With

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer Then
                ' As in the account-detail mode, GrpFuncKey collapses only after the panels were
                ' already placed from its earlier size, so they keep their positions.
                GrpFuncKey.Height = 0
                Pnl_Acc.Visible = False
                With LblFrmDate
                    .Parent = Pan_Top
                    .Top = 10
                    .Left = 10
                    .Height = 21
                    .Width = 90
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "From Date"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With DtpFrmdt
                    .Parent = LblFrmDate.Parent
                    .Name = "DtpFrmdt"
                    .Top = LblFrmDate.Top
                    .Left = LblFrmDate.Right + 5
                    .Width = .Parent.ClientSize.Width * 0.07
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Regular)
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = "dd/MM/yyyy"
                    .TabIndex = 1
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                    ' Both date pickers send every value change to Dtp_ValueChanged, including
                    ' changes made from code, in addition to the shared key handler.
                    AddHandler .ValueChanged, AddressOf Dtp_ValueChanged
                End With

                With LblToDate
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top
                    .Left = DtpFrmdt.Right + 5
                    .Height = 21
                    .Width = 75
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "To Date"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With DtpTodt
                    .Name = "DtpTodt"
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top
                    .Left = LblToDate.Right + 5
                    .Width = DtpFrmdt.Width
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Regular)
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = "dd/MM/yyyy"
                    .TabIndex = DtpFrmdt.TabIndex + 1
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                    AddHandler .ValueChanged, AddressOf Dtp_ValueChanged
                End With
                ' On the second row, product, MRP, offer price, quantity and Add are chained left
                ' to right. Tab order continues from the dates: Txt_ItemName 3, Txt_Mrp 4,
                ' Txt_Selling 5, Txt_Qty 6, But_Load 7.
                With Lbl_Item
                    .Parent = LblFrmDate.Parent
                    .Top = LblFrmDate.Top + LblFrmDate.Height + 10
                    .Left = LblFrmDate.Left
                    .Width = LblFrmDate.Width
                    .Height = 20
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Text = "Product"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_ItemName
                    .Parent = LblFrmDate.Parent
                    .Name = "Txt_ItemName"
                    .Top = Lbl_Item.Top
                    .Left = Lbl_Item.Left + Lbl_Item.Width + 5
                    .Height = Lbl_Item.Height
                    .Width = .Parent.ClientSize.Width * 0.3
                    .Font = New System.Drawing.Font("Verdana", 8, Drawing.FontStyle.Regular)
                    .Format = Bp_Text_Format.Text_Box
                    .Text = ""
                    .TabIndex = DtpTodt.TabIndex + 1
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Txt_ItemCode
                    .Parent = LblFrmDate.Parent
                    .Visible = False
                End With

                'Mrp

                With Lbl_Mrp
                    .Parent = LblFrmDate.Parent
                    .Left = Txt_ItemName.Left + Txt_ItemName.Width + 5
                    .Top = Lbl_Item.Top
                    ' Each caption on this row is 5% of Pan_Top's width. Each input is 8% of the
                    ' form's client width and uses the decimal input format.
                    .Width = .Parent.ClientSize.Width * 0.05
                    .Height = Lbl_Item.Height
                    .Font = Lbl_Item.Font
                    .Text = "Mrp"
                    .TextAlign = Lbl_Item.TextAlign
                End With

                With Txt_Mrp
                    .Parent = LblFrmDate.Parent
                    .Left = Lbl_Mrp.Right + 5
                    .Top = Lbl_Mrp.Top
                    .Width = Me.ClientSize.Width * 0.08
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .Format = Bp_Text_Format.Decimal_Value_Box
                    .Visible = True
                    .TabIndex = Txt_ItemName.TabIndex + 1
                End With

                With Lbl_Selling
                    .Parent = LblFrmDate.Parent
                    .Left = Txt_Mrp.Right + 5
                    .Top = Lbl_Mrp.Top
                    .Width = Lbl_Mrp.Width
                    .Height = Lbl_Mrp.Height
                    .Font = Lbl_Item.Font
                    .Text = "Off Price"
                    .TextAlign = Lbl_Item.TextAlign
                End With

                With Txt_Selling
                    .Parent = LblFrmDate.Parent
                    .Left = Lbl_Selling.Right + 5
                    .Width = Txt_Mrp.Width
                    .Top = Lbl_Selling.Top
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .Format = Bp_Text_Format.Decimal_Value_Box
                    .Visible = True
                    .TabIndex = Txt_Mrp.TabIndex + 1
                End With

                With Lbl_Qty
                    .Parent = LblFrmDate.Parent
                    .Left = Txt_Selling.Right + 5
                    .Top = Lbl_Mrp.Top
                    .Width = Lbl_Mrp.Width
                    .Height = Lbl_Mrp.Height
                    .Font = Lbl_Item.Font
                    .Text = "Qty"
                    .TextAlign = Lbl_Item.TextAlign
                End With

                With Txt_Qty
                    .Parent = LblFrmDate.Parent
                    .Left = Lbl_Qty.Right + 5
                    .Width = Txt_Mrp.Width
                    .Top = Lbl_Selling.Top
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .Format = Bp_Text_Format.Decimal_Value_Box
                    .Visible = True
                    .TabIndex = Txt_Selling.TabIndex + 1
                End With

                ' But_Load is relabelled Add here and placed 40 px past the quantity box, at 7% of
                ' Pan_Top's width.
                With But_Load
                    .Parent = LblFrmDate.Parent
                    .Left = Txt_Qty.Right + 40
                    .Width = .Parent.ClientSize.Width * 0.07
                    .Text = "Add"
                    .Name = "But_Load"
                    .Top = Txt_ItemName.Top
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .BackColor = Color.White
                    .TabIndex = Txt_Qty.TabIndex + 1
                    AddHandler .Click, AddressOf But_Click
                End With
                ' The Filter button is built but hidden in this mode. Pan_Filter and
                ' Design_Filter_Control are still set up in the same way as in the other filter
                ' screens.
                With CmdFilter
                    .Parent = LblFrmDate.Parent
                    .Name = "CmdFilter"
                    .Top = LblFrmDate.Top
                    .Width = Me.ClientSize.Width * 0.1
                    .Left = .Parent.Width - (.Width + 10)
                    .Font = New System.Drawing.Font("verdana", 9, FontStyle.Bold)
                    .FlatStyle = FlatStyle.System
                    .Text = "Filter"
                    .Visible = False
                    AddHandler .Click, AddressOf But_Click
                End With
                With Pan_Filter
                    .Parent = Me
                    .Left = Pan_Fill.Left
                    .Top = Pan_Fill.Top
                    .Height = Pan_Fill.Height
                    .Width = Pan_Fill.Width
                    .Visible = False
                    .BringToFront()
                End With
                Call Design_Filter_Control()

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Sto_Transport_Entry Then
                ' The STO vehicle register has a single row: driver combo, vehicle number, and a
                ' Select STO button, in tab order 1 to 3.
                With Lbl_Driver
                    .Parent = Pan_Top
                    .Top = 10
                    .Left = 10
                    .Height = 21
                    .Width = 90
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Text = "Driver"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                ' The driver combo is DropDownList, filled by Set_Cmb_Driver inside the With
                ' block, and suggests matching list entries as the user types.
                With CmbDriver
                    .Parent = Lbl_Driver.Parent
                    .Name = "CmbDriver"
                    .Top = Lbl_Driver.Top
                    .Left = Lbl_Driver.Right + 5
                    .Width = 150
                    .Font = New System.Drawing.Font("verdana", 8, FontStyle.Regular)
                    .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                    .AutoCompleteSource = AutoCompleteSource.ListItems
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    .TabIndex = 1
                    Call Set_Cmb_Driver()
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With Lbl_Veichle
                    .Parent = Lbl_Driver.Parent
                    .Top = Lbl_Driver.Top
                    .Left = CmbDriver.Right + 15
                    .Height = 21
                    .Width = 75
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Text = "Veichle No"
                    .TextAlign = ContentAlignment.MiddleRight
                End With

                With Txt_Veichle
                    .Name = "Txt_Veichle"
                    .Parent = Lbl_Veichle.Parent
                    .Top = Lbl_Driver.Top
                    .Left = Lbl_Veichle.Right + 5
                    .Width = 150
                    .Font = New Font("verdana", 8, FontStyle.Regular)
                    .TabIndex = 2
                End With

                ' Select STO is 10% of Pan_Top's width and 25 px high, and its click goes to
                ' But_Click.
                With ButSto
                    .Parent = Lbl_Driver.Parent
                    .Left = Txt_Veichle.Right + 15
                    .Width = .Parent.ClientSize.Width * 0.1
                    .Height = 25
                    .Text = "Select STO"
                    .Name = "ButSto"
                    .Top = Txt_Veichle.Top
                    .Font = New System.Drawing.Font("Verdana", 8, FontStyle.Bold)
                    .BackColor = Color.White
                    .TabIndex = 3
                    AddHandler .Click, AddressOf But_Click
                End With

                With Dgv_Item
                    ' Dgv_Item comes right after Select STO in the tab order. The grid block below
                    ' does not reset TabIndex, so this value stays.
                    .TabIndex = ButSto.TabIndex + 1
                End With

            End If

            ' Item analysis uses Dgv_Report and the chart instead of Dgv_Item, so for that mode
            ' the main grid and every Lov_ lookup below are skipped.
            If Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Item_Statistics Then

                With Dgv_Item

                    ' Dgv_Item fills Pan_Fill's client area, and its scroll bars are turned off in
                    ' both styles below.
                    .Parent = Pan_Fill
                    .Name = "Dgv_Item"
                    .Left = 0
                    .Top = 0
                    .Width = Pan_Fill.ClientSize.Width - .Left
                    .Height = Pan_Fill.ClientSize.Height - .Top

                    ' The commission grid allows a new row at the bottom, selects single cells and
                    ' has 30 px headers. The other modes get no add-row, 40 px headers and rows at
                    ' least 30 px high.
                    If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_SalesMan_Commission Then


                        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                        .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                        .EnableHeadersVisualStyles = False
                        .ColumnHeadersHeight = 30
                        .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                        .Font = New System.Drawing.Font("verdana", 9, FontStyle.Regular)
                        .BorderStyle = BorderStyle.None
                        .SelectionMode = DataGridViewSelectionMode.CellSelect
                        .Track_Current_Row = True
                        .MultiSelect = False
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

                    Else
                        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                        .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                        .EnableHeadersVisualStyles = False
                        .ColumnHeadersHeight = 40
                        .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                        .Font = New System.Drawing.Font("verdana", 9, FontStyle.Regular)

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

                    End If
                    ' Both grid styles send their keys, finished edits, cell validation and header
                    ' clicks to the same four handlers.
                    AddHandler .KeyDown, AddressOf Obj_KeyDown
                    AddHandler .CellEndEdit, AddressOf Obj_CellEndEdit
                    AddHandler .CellValidating, AddressOf Obj_CellValidating
                    AddHandler .ColumnHeaderMouseClick, AddressOf Obj_ColumnHeadMouseClick

                End With

                ' Each lookup fills all of Pan_Lov, is themed and hidden, and reports a pick
                ' through Lov_Selected. The shared Sql field is overwritten for each one, so once
                ' Designform ends it holds the last query built.
                With Lov_Dist
                    .Parent = Pan_Lov
                    .Name = "Lov_Dist"
                    .Left = 0
                    .Top = 0
                    .Width = .Parent.ClientSize.Width - .Left
                    .Height = .Parent.ClientSize.Height - .Top
                    Sql = "select Dist_Code, Dist_Id, Dist_Name, Dist_Gst_Number, Dist_Mobile_1, Dist_Mobile_2"
                    Sql = Sql & " from Mast_Distributor "
                    Sql = Sql & " where Dist_Status = 1"
                    .Sql_Query = Sql
                    ' The blank first caption and width 0 keep Dist_Code in the data without
                    ' showing it. The widths add up to 1.0, with Name taking 0.45 of them.
                    .Column_Caption = ", Id, Name, Gst, Mobile_1, Mobile_2"
                    .Column_Width = "0, 0.15, 0.45, 0.20, 0.1, 0.1"
                    .DataTableName = "DistItem_Dist_Lov"
                    .Column_Sort = "Dist_Name"
                    .Display_SearchFilter = True
                    .SetTheme()
                    .Visible = False
                    AddHandler .Selected, AddressOf Lov_Selected
                End With

                With Lov_Item
                    .Parent = Pan_Lov
                    .Name = "Lov_Item"
                    .Left = 0
                    .Top = 0
                    .Width = .Parent.ClientSize.Width - .Left
                    .Height = .Parent.ClientSize.Height - .Top
                    ' Item_selling and Item_Mrp are fetched with empty captions and zero width, so
                    ' they are carried in each row without being displayed.
                    Sql = "select Item_Code, Item_Id, Item_Alias, Item_Name,Item_selling,Item_Mrp"
                    Sql = Sql & " from Mast_Item "
                    Sql = Sql & " where Item_Status = 1"
                    .Sql_Query = Sql
                    .Column_Caption = ", Id, Alias, Name,,"
                    .Column_Width = "0, 0.2, 0.2, 0.6,0,0"
                    .DataTableName = "DistItem_Item_Lov"
                    .Column_Sort = "Item_Name"
                    .Display_SearchFilter = True
                    .SetTheme()
                    .Visible = False
                    AddHandler .Selected, AddressOf Lov_Selected
                End With


                ' Only active UOMs are listed, sorted by name, and the code column is hidden as in
                ' the other lookups.
                With Lov_Uom
                    .Parent = Pan_Lov
                    .Name = "Lov_Uom"
                    .Left = 0
                    .Top = 0
                    .Width = .Parent.ClientSize.Width - .Left
                    .Height = .Parent.ClientSize.Height - .Top
                    Sql = "select Uom_code, Uom_Id, Uom_Name"
                    Sql = Sql & " from Mast_Uom "
                    Sql = Sql & " where Uom_Status = 1"
                    .Sql_Query = Sql
                    .Column_Caption = ", Id, Name"
                    .Column_Width = "0, 0.4, 0.6"
                    .DataTableName = "Item_Vs_Uom_Lov"
                    .Column_Sort = "Uom_Name"
                    .Display_SearchFilter = True
                    .SetTheme()
                    .Visible = False
                    AddHandler .Selected, AddressOf Lov_Selected
                End With

                With Lov_Commission
                    .Parent = Pan_Lov
                    .Name = "Lov_Commission"
                    .Left = 0
                    .Top = 0
                    .Width = .Parent.ClientSize.Width - .Left
                    .Height = .Parent.ClientSize.Height - .Top
                    ' DISTINCT returns one row per commission number and date range. Unlike the
                    ' other lookups, the first column here is visible, with a 0.1 width.
                    Sql = "Select Distinct Scom_No,Scom_FrmDate,Scom_Todate "
                    Sql = Sql & " From Mast_Item_Vs_SalesCom Where Scom_Status=1"
                    .Sql_Query = Sql
                    .Column_Caption = "Commission No, From Date, To Date"
                    .Column_Width = "0.1, 0.4, 0.5"
                    .DataTableName = "Item_Vs_Com_Lov"
                    .Column_Sort = "Scom_No"
                    .Display_SearchFilter = True
                    .SetTheme()
                    .Visible = False
                    AddHandler .Selected, AddressOf Lov_Selected
                End With

                With Lov_Kitchen
                    .Parent = Pan_Lov
                    .Name = "Lov_Kitchen"
                    .Left = 0
                    .Top = 0
                    .Width = .Parent.ClientSize.Width - .Left
                    .Height = .Parent.ClientSize.Height - .Top
                    ' Only active kitchen notes appear, sorted by their hidden code column rather
                    ' than by name.
                    Sql = "Select  Kn_code,Kn_Id,Kn_Name"
                    Sql = Sql & " From Mast_Kitchen_Notes Where Kn_Status=1"
                    .Sql_Query = Sql
                    .Column_Caption = ",Kn_Id, Kn_Name"
                    .Column_Width = "0,0.3, 0.7"
                    .DataTableName = "Item_Vs_Kitchen_Lov"
                    .Column_Sort = "Kn_code"
                    .Display_SearchFilter = True
                    .SetTheme()
                    .Visible = False
                    AddHandler .Selected, AddressOf Lov_Selected
                End With

                With Lov_Production
                    .Parent = Pan_Lov
                    .Name = "Lov_Production"
                    .Left = 0
                    .Top = 0
                    .Width = .Parent.ClientSize.Width - .Left
                    .Height = .Parent.ClientSize.Height - .Top
                    ' The inner join keeps only recipes whose code matches an active item. The
                    ' item's Id and Name are aliased as Fr_id and Fr_Name, and Column_Sort refers
                    ' to the alias.
                    Sql = " Select Fr_code,Item_Id As Fr_id,Item_Name As Fr_Name,Fr_Qty From Mast_Food_Recipe_head"
                    Sql = Sql & " Inner Join Mast_Item On Item_code=Fr_code"
                    Sql = Sql & " Where Item_Status=1"
                    .Sql_Query = Sql
                    .Column_Caption = ",Id,Recipe Name,Min Qty"
                    .Column_Width = "0,0.2,0.6,0.2"
                    .DataTableName = "Production_Vs_Recipe"
                    .Column_Sort = "Fr_Name"
                    .Display_SearchFilter = True
                    .SetTheme()
                    .Visible = False
                    AddHandler .Selected, AddressOf Lov_Selected
                End With

                With Lov_Edit
                    .Parent = Pan_Lov
                    .Name = "Lov_ProdEdit"
                    .Left = 0
                    .Top = 0
                    .Width = .Parent.ClientSize.Width - .Left
                    .Height = .Parent.ClientSize.Height - .Top
                    ' Only the production-plan and STO modes give this lookup a query and
                    ' captions. Both return columns named Prd_Plan_No and Prd_Plan_Date, so one
                    ' Column_Sort and DataTableName serve both.
                    If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Production_Plan Then

                        Sql = " Select Distinct Prd_Plan_No,Prd_Plan_Date From Tran_Production_Plan_Dtl"
                        Sql = Sql & " Where Prd_Plan_Status=1"
                        .Sql_Query = Sql
                        .Column_Caption = "Plan No,Plan Date "
                    ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Sto_Transport_Entry Then
                        ' With (nolock) makes SQL Server read the transport table without taking
                        ' shared locks, so rows still being written by other sessions can appear.
                        Sql = " Select Trans_no as Prd_Plan_No,Trans_Date As Prd_Plan_Date From Tran_Sto_Transport_Dtl With (nolock)"
                        .Sql_Query = Sql
                        .Column_Caption = "Trans No,Trans Date "
                    End If
                    .Column_Width = "0.1,0.3"

                    .DataTableName = "Production_Plan_Edit"
                    .Column_Sort = "Prd_Plan_No"
                    .Display_SearchFilter = True
                    .SetTheme()
                    .Visible = False
                    AddHandler .Selected, AddressOf Lov_Selected
                End With

            End If

        Catch ex As Exception
            ' Any exception is reported with the form name and "Designform" as its location. Every
            ' control after the failing statement keeps whatever state it had before this method
            ' ran.
            ShowErrorMsg(Me.Name, "Designform", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


End Class
