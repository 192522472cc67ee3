' Lays out the outstanding-pending form at run time. The layout depends on Prop_Tran_Type (and
' Prop_FromPOS). DesignForm sets the heading text and builds the filter row in Pan_Top: combos,
' amount and date range boxes, due-date inputs and the Load button. It then stacks Pan_Top,
' Pan_Fill and Pan_Bot vertically and splits Pan_Fill between the summary grid Bp_OutSum and the
' detail grid Bp_OutDtl. Most controls are placed relative to controls placed earlier, so the
' order of the blocks matters, and several controls are moved again later once the transaction
' type is known. Fill_Outstanding is called only after all layout and handler wiring is done, and
' any exception aborts the rest of the layout and is reported through ShowErrorMsg.
Imports Bpartner.ClsTransaction
Imports ZendeNo

Imports Excel = Microsoft.Office.Interop.Excel

Imports Newtonsoft.Json

Partial Public Class FrmOutPending
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads Prop_Tran_Type and Prop_FromPOS, so both must be set before this runs; all sizes come
    ''' from the form's current ClientSize and Width, so the form must already have its final size.
    ''' </summary>
    Private Sub DesignForm()
        Dim I_Ht As Integer
        Dim I_Wd As Integer
        Try
            ' ScreenCode is set first because Get_Config_Value and Design_Function_Key below both
            ' receive it.
            ScreenCode = Prop_Tran_Type

            ' A transaction type not listed here leaves the heading label text unchanged.
            If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Customer wise Outstanding")
            ElseIf Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Customer wise Due Bills")
            ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Distributor wise Outstanding")
            ElseIf Prop_Tran_Type = Transaction.Nt_LoylatyManagement Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Loyalty Status")
            ElseIf Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Sales Agent wise Outstanding")
            ElseIf Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Distributor Payment Approval")
            End If

            ' From POS the heading becomes a 24-pixel band; all four blend colours are the same,
            ' so the fill shows as one solid colour with black text and no border.
            If Prop_FromPOS Then
                With Lblformhead
                    .Height = 24
                    .ColorFillBlend.iColor(0) = UserColourTextBackColor
                    .ColorFillBlend.iColor(1) = UserColourTextBackColor
                    .ColorFillBlend.iColor(2) = UserColourTextBackColor
                    .ColorFillBlend.iColor(3) = UserColourTextBackColor
                    .ForeColor = Color.Black
                    .BorderShow = False
                End With
            End If
            If (Prop_Tran_Type = Transaction.Nt_LoylatyManagement) Then
                Cfg_UD_Date_Filter = Val(Get_Config_Value(ScreenCode, 1) & "")
            End If
            Design_Function_Key(Me, Me.GrpFuncKey, ScreenCode, False)

            I_Ht = Me.ClientSize.Height
            I_Wd = Me.ClientSize.Width

            With MnuHead
                menuitem = New ContextMenuStrip
                ' The With blocks below address these items by index 0 to 2, so the three Add
                ' calls must stay in this order.
                MnuHead.MenuItems.Add("&1. Export Summary")
                MnuHead.MenuItems.Add("&2. Export Detail")
                MnuHead.MenuItems.Add("&3. Export All")

                ' All three export items share MenuItem_Click; the Name and Tag keys set here are
                ' the only per-item values that distinguish them.
                With .MenuItems(0)
                    .Name = "ExportSum"
                    .Tag = "ExportSum"
                    AddHandler .Click, AddressOf MenuItem_Click
                End With
                With .MenuItems(1)
                    .Name = "ExportDtl"
                    .Tag = "ExportDtl"
                    AddHandler .Click, AddressOf MenuItem_Click
                End With
                With .MenuItems(2)
                    .Name = "ExportAll"
                    .Tag = "ExportAll"
                    AddHandler .Click, AddressOf MenuItem_Click
                End With
                ' The menu is attached to Pan_Fill, the panel that holds both grids, so
                ' right-clicking either grid area shows the export choices.
                Pan_Fill.ContextMenu = MnuHead
            End With

            With Lbl_Loyalty
                .Parent = Pan_Top
                .Name = "Lbl_Loyalty"
                .Font = LblSearch.Font
                .TextAlign = LblSearch.TextAlign
                .Visible = False
                If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                    .Text = "Area"
                ElseIf Prop_Tran_Type = Transaction.Nt_CustomerReceipt Then
                    .Text = "Area"
                ElseIf Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                    .Text = "Area"
                ElseIf Prop_Tran_Type = Transaction.Nt_LoylatyManagement Then
                    .Text = "Loyalty"
                End If
                .Top = LblSearch.Top
                .Left = LblSearch.Left
                .Width = LblSearch.Width
                .Height = LblSearch.Height
                .Visible = True
            End With

            ' The amount-range controls are chained left to right after TxtCustName, each at the
            ' previous Left + Width + 2. For example, with TxtCustName at Left 100, Width 200:
            ' Lbl_From is at 302, Txt_From at 364, Lbl_To at 446 and Txt_To at 508.
            With Lbl_From
                .Parent = Pan_Top
                .Name = "Lbl_From"
                .Text = "&From"
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .BackColor = Color.Transparent
                .ForeColor = UserColourLabelForeColor
                .Visible = False
                .Top = TxtCustName.Top
                .Width = 60
                .Left = TxtCustName.Left + TxtCustName.Width + 2
                .Height = TxtCustName.Height
                .TextAlign = ContentAlignment.MiddleRight
                .TabIndex = 1
            End With
            With Txt_From
                .Parent = Pan_Top
                .Name = "Txt_From"
                .Text = ""
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .BackColor = UserColourTextBackColor
                .ForeColor = UserColourTextForeColor
                .Visible = False
                .Top = TxtCustName.Top
                .Width = 80
                .Left = Lbl_From.Left + Lbl_From.Width + 2
                .Height = Lbl_From.Height
                .Format = Bp_TextBox.Bp_Text_Format.Amount_Format
                .TextAlign = HorizontalAlignment.Center
                .TabIndex = 2
                AddHandler .TextChanged, AddressOf TextBox_Changed
            End With

            With Lbl_To
                .Parent = Pan_Top
                .Name = "Lbl_To"
                .Text = "&To"
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .BackColor = Color.Transparent
                .ForeColor = UserColourLabelForeColor
                .Visible = False
                .Top = TxtCustName.Top
                .Width = 60
                .Left = Txt_From.Left + Txt_From.Width + 2
                .Height = Txt_From.Height
                .TextAlign = ContentAlignment.MiddleRight
                .TabIndex = 3
            End With
            With Txt_To
                .Parent = Pan_Top
                .Name = "Txt_To"
                .Text = ""
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .BackColor = UserColourTextBackColor
                .ForeColor = UserColourTextForeColor
                .Visible = False
                .Top = TxtCustName.Top
                .Width = 80
                .Left = Lbl_To.Left + Lbl_To.Width + 2
                .Height = Lbl_To.Height
                .Format = Bp_TextBox.Bp_Text_Format.Amount_Format
                .TextAlign = HorizontalAlignment.Center
                .TabIndex = 4
                AddHandler .TextChanged, AddressOf TextBox_Changed
                ' Unlike Txt_From, Txt_To is also wired to TextBox_Validating.
                AddHandler .Validating, AddressOf TextBox_Validating
            End With

            ' The date-range controls start in Lbl_From's slot and copy the amount controls'
            ' TabIndex values; they are shown only when the loyalty date filter is on, in which
            ' case the amount controls are shifted to the right of them.
            With Lbl_From_Dt
                .Parent = Pan_Top
                .Name = "Lbl_From_Dt"
                .Text = "&Date"
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .BackColor = Color.Transparent
                .ForeColor = UserColourLabelForeColor
                .Visible = False
                .Top = Lbl_From.Top
                .Width = 40
                .Left = Lbl_From.Left
                .Height = Lbl_From.Height
                .TextAlign = ContentAlignment.MiddleRight
                .TabIndex = Lbl_From.TabIndex
            End With
            With Dtp_From
                .Parent = Pan_Top
                .Name = "Dtp_From"
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .BackColor = UserColourTextBackColor
                .ForeColor = UserColourTextForeColor
                .Visible = False
                .Top = Txt_From.Top
                .Width = 90
                .Left = Lbl_From_Dt.Left + Lbl_From_Dt.Width + 2
                .Height = Txt_From.Height
                .Format = DateTimePickerFormat.Custom
                ' Both date pickers display day/month/year, matching the due-date pickers further
                ' down.
                .CustomFormat = "dd/MM/yyyy"
                .TabIndex = Txt_From.TabIndex
                AddHandler .TextChanged, AddressOf TextBox_Changed
                AddHandler .Validating, AddressOf TextBox_Validating
            End With

            With Lbl_To_Dt
                .Parent = Pan_Top
                .Name = "Lbl_To_Dt"
                .Text = "&to"
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .BackColor = Color.Transparent
                .ForeColor = UserColourLabelForeColor
                .Visible = False
                .Top = Lbl_To.Top
                .Width = 20
                ' Continuing the example: Lbl_From_Dt is at 302 (width 40), Dtp_From at 344 (width
                ' 90), Lbl_To_Dt at 436 and Dtp_To at 458 (width 80).
                .Left = Dtp_From.Left + Dtp_From.Width + 2
                .Height = Lbl_To.Height
                .TextAlign = ContentAlignment.MiddleRight
                .TabIndex = Lbl_To.TabIndex
            End With
            With Dtp_To
                .Parent = Pan_Top
                .Name = "Dtp_To"
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .BackColor = UserColourTextBackColor
                .ForeColor = UserColourTextForeColor
                .Visible = False
                .Top = Txt_To.Top
                .Width = 80
                .Left = Lbl_To_Dt.Left + Lbl_To_Dt.Width + 2
                .Height = Txt_To.Height
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .TabIndex = Txt_To.TabIndex
                AddHandler .TextChanged, AddressOf TextBox_Changed
                AddHandler .Validating, AddressOf TextBox_Validating
            End With
            With Btn_Load
                .Parent = Pan_Top
                .Name = "Btn_Load"
                .Text = "&Load"
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .BackColor = Color.White
                .Visible = False
                .Top = TxtCustName.Top
                .Width = 100
                .Left = TxtCustName.Left + TxtCustName.Width + 2
                .Height = TxtCustName.Height
                .TabIndex = 1
                AddHandler .Click, AddressOf Button_Click
            End With
            ' For loyalty, the amount range is always shown; with the date filter on, the row is
            ' rebuilt as date range, then points range, then Load.
            If (Prop_Tran_Type = Transaction.Nt_LoylatyManagement) Then
                Lbl_From.Visible = True
                Lbl_To.Visible = True
                Txt_From.Visible = True
                Txt_To.Visible = True
                If (Cfg_UD_Date_Filter = 1) Then
                    Lbl_From_Dt.Visible = True
                    Lbl_To_Dt.Visible = True
                    Dtp_From.Visible = True
                    Dtp_To.Visible = True
                    With Lbl_From
                        ' The bold labels and boxes are switched to regular weight so they match
                        ' the regular-weight date controls beside them.
                        .Font = New Font(.Font.Name, .Font.Size, FontStyle.Regular)
                        .Text = "&Points"
                        .Width = 50
                        ' Continuing the example: Dtp_To ends at 538, so Lbl_From moves to 540,
                        ' Txt_From to 592, Lbl_To to 674 and Txt_To to 696.
                        .Left = Dtp_To.Left + Dtp_To.Width + 2
                        .TabIndex = 5
                    End With
                    With Txt_From
                        .Font = New Font(.Font.Name, .Font.Size, FontStyle.Regular)
                        .Width = 80
                        .Left = Lbl_From.Left + Lbl_From.Width + 2
                        .TabIndex = 6
                    End With
                    With Lbl_To
                        .Font = New Font(.Font.Name, .Font.Size, FontStyle.Regular)
                        .Text = "&to"
                        .Width = 20
                        .Left = Txt_From.Left + Txt_From.Width + 2
                        .TabIndex = 7
                    End With
                    With Txt_To
                        .Font = New Font(.Font.Name, .Font.Size, FontStyle.Regular)
                        .Width = 80
                        .Left = Lbl_To.Left + Lbl_To.Width + 2
                        .TabIndex = 8
                    End With
                    With Btn_Load
                        .Width = 80
                    End With
                End If
                ' Runs in both loyalty layouts, so Load always sits 5 pixels right of Txt_To. Its
                ' TabIndex is 5 without the date filter (Txt_To keeps 4) and 9 with it (Txt_To
                ' becomes 8).
                With Btn_Load
                    .Left = Txt_To.Left + Txt_To.Width + 5
                    .TabIndex = Txt_To.TabIndex + 1
                End With
            End If

            ' Cmb_Loyalty is filled by the transaction type (area list, distributor area list or
            ' loyalty list; nothing for agent payment) and then takes TxtCustName's original slot.
            With Cmb_Loyalty
                .Parent = Pan_Top
                .Name = "Cmb_Loyalty"
                .Font = TxtCustName.Font
                .Visible = False
                If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                    Fill_Distributor_Area()
                ElseIf Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                    Fill_Customer_Area()
                ElseIf (Prop_Tran_Type = Transaction.Nt_LoylatyManagement) Then
                    Fill_Loyalty()
                    If (Cfg_UD_Date_Filter = 1) Then
                        Get_Loy_From_Date()
                        ' With the date filter on, Get_Loy_From_Date runs after Fill_Loyalty, and
                        ' Btn_Load is hidden again; the date pickers carry TextChanged and
                        ' Validating handlers instead.
                        Btn_Load.Visible = False
                    End If
                End If
                .Top = TxtCustName.Top
                .Left = TxtCustName.Left
                .Width = TxtCustName.Width
                .Height = TxtCustName.Height
                .DropDownStyle = ComboBoxStyle.DropDownList
                .Visible = True
                If Prop_Tran_Type <> Transaction.Nt_Agent_Payment Then
                    Pan_Top.Height = Pan_Top.Height + .Height + 5
                End If
                ' The search row (label, name box, name and pending-amount labels) is moved onto
                ' one line directly below the combo.
                LblSearch.Top = .Top + .Height + 5
                TxtCustName.Top = LblSearch.Top
                LblDistName.Top = LblSearch.Top
                LblDistPendingAmt.Top = LblSearch.Top
                .TabIndex = 0
                AddHandler .KeyDown, AddressOf ComboBox_KeyDown
                AddHandler .SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
            End With

            ' Every non-loyalty type takes this branch: the area combo shrinks to 45% of its
            ' width, and the freed space holds the PDays and due-type filters.
            If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Or Prop_Tran_Type = Transaction.Nt_Agent_Payment Or Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then      'Distributor And Customer ReceiptType
                With Cmb_Loyalty
                    ' The product is a Double, which VB rounds when assigning it to the Integer
                    ' Width; for example 200 × 0.45 gives 90.
                    .Width = .Width * 0.45
                End With
                With Lbl_PaymDays
                    .Parent = Pan_Top
                    .Name = "Lbl_PaymDays"
                    .Font = LblSearch.Font
                    .TextAlign = LblSearch.TextAlign
                    .Text = "PDays"
                    .Top = Lbl_Loyalty.Top
                    .Left = Cmb_Loyalty.Left + Cmb_Loyalty.Width
                    .Width = Lbl_Loyalty.Width
                    .Height = Lbl_Loyalty.Height
                    If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then      'OutstandingPayment
                        .Visible = True
                    Else
                        .Visible = False
                    End If
                End With
                With Cmb_PaymDays
                    .Parent = Pan_Top
                    .Name = "Cmb_PaymDays"
                    .Font = TxtCustName.Font
                    .Visible = False
                    ' Filled for every type in this branch, although the combo is only made
                    ' visible for distributor payment and approval.
                    Fill_Distributor_Pdays()
                    .Top = Cmb_Loyalty.Top
                    .Left = Lbl_PaymDays.Left + Lbl_PaymDays.Width
                    ' The width takes the remaining space up to TxtCustName's right edge. With
                    ' TxtCustName at 100..300, a shrunk combo of 90 and a label width of 80,
                    ' Cmb_PaymDays starts at 270 and gets width 30.
                    .Width = TxtCustName.Left + TxtCustName.Width - .Left
                    .Height = Cmb_Loyalty.Height
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then      'OutstandingPayment
                        .Visible = True
                    Else
                        .Visible = False
                    End If
                    .TabIndex = 1
                    Btn_Load.TabIndex = 2
                    AddHandler .KeyDown, AddressOf ComboBox_KeyDown
                    AddHandler .SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
                End With

                ' Dist Type and the purchase-return check box exist only for distributor payment
                ' and approval.
                If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then      'OutstandingPayment
                    With Lbl_DistType
                        .Parent = Pan_Top
                        .Text = "Dist Type"
                        .Font = LblSearch.Font
                        .Left = Cmb_PaymDays.Left + Cmb_PaymDays.Width + 10
                        .Top = Cmb_PaymDays.Top
                        .Width = 100
                        .TextAlign = ContentAlignment.MiddleRight
                        .Height = 20
                    End With

                    With Cmb_DistType
                        .Parent = Pan_Top
                        .Name = "Cmb_DistType"
                        .Font = TxtCustName.Font
                        .Top = Cmb_PaymDays.Top
                        .Width = Cmb_PaymDays.Width
                        .Height = Cmb_PaymDays.Height
                        .Left = Lbl_DistType.Right + 5
                        Fill_Cmb_Dist_Type()
                        .DisplayMember = "ItemData_Name"
                        .ValueMember = "ItemData_Id"
                        ' Setting SelectedIndex 0 needs Fill_Cmb_Dist_Type to have added at least
                        ' one item. On an empty list the assignment throws
                        ' ArgumentOutOfRangeException, and the outer Catch then skips all
                        ' remaining layout.
                        .SelectedIndex = 0
                        .FlatStyle = FlatStyle.System
                        .DropDownStyle = ComboBoxStyle.DropDownList
                        .TabIndex = Cmb_PaymDays.TabIndex + 1
                        AddHandler .KeyDown, AddressOf ComboBox_KeyDown
                        AddHandler .SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
                    End With
                    ' The check box sits on the search row under Lbl_DistType and spans the label
                    ' and combo widths together.
                    With chk_Return
                        .Parent = Pan_Top
                        .Name = "chk_Return"
                        .Font = Lbl_DistType.Font
                        .Top = TxtCustName.Top
                        .Width = Lbl_DistType.Width + Cmb_DistType.Width
                        .Left = Lbl_DistType.Left
                        .Text = "Purchae Return Only"
                        .TextAlign = ContentAlignment.MiddleRight
                        .CheckAlign = ContentAlignment.MiddleRight
                        .Visible = True
                        AddHandler .CheckedChanged, AddressOf Chk_StateChange
                    End With
                End If
                ' For distributor types the due-type label follows Cmb_DistType. For customer
                ' types it follows the shrunk Cmb_Loyalty. For agent payment it is hidden.
                With Lbl_DueType
                    .Parent = Pan_Top
                    .Text = "Due Type"
                    .Font = New Font("verdana", 9, FontStyle.Regular)
                    If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then      'OutstandingPayment
                        .Left = Cmb_DistType.Left + Cmb_DistType.Width + 10
                        .Top = Cmb_PaymDays.Top
                    ElseIf Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Then      'CustomerReceipt
                        .Left = Cmb_Loyalty.Left + Cmb_Loyalty.Width + 10
                        .Top = Cmb_Loyalty.Top
                    Else
                        .Visible = False
                    End If
                    .Width = 100
                    .TextAlign = ContentAlignment.MiddleRight
                    .Height = 20
                End With

                With Cmb_Duetype
                    .Parent = Pan_Top
                    .Name = "Cmb_DueType"
                    .Font = TxtCustName.Font
                    .Top = Cmb_PaymDays.Top
                    .Width = Cmb_PaymDays.Width
                    .Height = Cmb_PaymDays.Height
                    .Left = Lbl_DueType.Right + 5
                    Fill_Cmb_Duetype()
                    .DisplayMember = "ItemData_Name"
                    .ValueMember = "ItemData_Id"
                    ' The same non-empty requirement as Cmb_DistType applies: Fill_Cmb_Duetype
                    ' must add at least one item before index 0 is selected.
                    .SelectedIndex = 0
                    .FlatStyle = FlatStyle.System
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    .TabIndex = Cmb_PaymDays.TabIndex + 1
                    AddHandler .SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
                    AddHandler .KeyDown, AddressOf ComboBox_KeyDown
                End With
                ' DtpDueDate and TxtDueDays use the same slot and TabIndex right of Cmb_Duetype;
                ' DtpDueToDate follows DtpDueDate, and both pickers share
                ' Dtp_DueDate_ValueChanged.
                With DtpDueDate
                    .Parent = Pan_Top
                    .Name = "DtpDueDate"
                    .Left = Cmb_Duetype.Left + Cmb_Duetype.Width + 5
                    .Top = Cmb_Duetype.Top
                    .Width = 100
                    .Height = Cmb_Duetype.Height
                    .Font = Cmb_Duetype.Font
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = "dd/MM/yyyy"
                    .TabIndex = Cmb_Duetype.TabIndex + 1
                    AddHandler .ValueChanged, AddressOf Dtp_DueDate_ValueChanged
                End With
                With DtpDueToDate
                    .Parent = Pan_Top
                    .Name = "DtpDueToDate"
                    .Left = DtpDueDate.Left + DtpDueDate.Width + 5
                    .Top = DtpDueDate.Top
                    .Width = 100
                    .Height = DtpDueDate.Height
                    .Font = DtpDueDate.Font
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = "dd/MM/yyyy"
                    .TabIndex = DtpDueDate.TabIndex + 1
                    AddHandler .ValueChanged, AddressOf Dtp_DueDate_ValueChanged
                End With
                With TxtDueDays
                    .Parent = Pan_Top
                    .Name = "TxtDueDays"
                    .Left = Cmb_Duetype.Left + Cmb_Duetype.Width + 5
                    .Top = Cmb_Duetype.Top
                    .Width = 100
                    .Height = Cmb_Duetype.Height
                    .Font = Cmb_Duetype.Font
                    .TextAlign = HorizontalAlignment.Center
                    ' Integer format, unlike the amount format used for the loyalty range boxes.
                    .Format = Bp_TextBox.Bp_Text_Format.Integer_format
                    .TabIndex = Cmb_Duetype.TabIndex + 1
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                End With
                ' Load is placed after DtpDueToDate whether or not the due inputs are currently
                ' visible, so its position does not change when they are toggled.
                With Btn_Load
                    .Left = DtpDueToDate.Left + DtpDueToDate.Width + 5
                    .TabIndex = DtpDueToDate.TabIndex + 1
                End With
                ' When the first due type is selected, all three due inputs are hidden; any other
                ' starting index leaves their visibility unchanged here.
                If (Cmb_Duetype.SelectedIndex = 0) Then
                    DtpDueDate.Visible = False
                    TxtDueDays.Visible = False
                    DtpDueToDate.Visible = False
                End If
            End If

            With GrpFuncKey
                If Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                    .Top = Me.ClientSize.Height - .Height
                Else
                    .Top = Me.ClientSize.Height
                End If
                .Visible = False
            End With

            With Pan_Top
                .Left = 0
                ' The three panels are stacked: Pan_Top under the heading, a 60-pixel Pan_Bot
                ' ending at GrpFuncKey.Top, and Pan_Fill filling the gap. For example, with client
                ' height 700 and no function keys, Pan_Bot starts at 640; if Pan_Top ends at 110,
                ' Pan_Fill gets height 530.
                .Top = Lblformhead.Top + Lblformhead.Height
                .Width = I_Wd
            End With

            With Pan_Bot
                .Left = 0
                .Height = 60
                .Top = GrpFuncKey.Top - .Height
                .Width = I_Wd
            End With
            With Pan_Fill
                .Left = 0
                .Top = Pan_Top.Top + Pan_Top.Height
                .Height = Pan_Bot.Top - .Top
                .Width = Me.ClientSize.Width
            End With

            ' The summary grid takes the left 45% of Pan_Fill. It is read-only, selects one full
            ' row, and has no scroll bars or row headers.
            With Bp_OutSum
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False

                .ColumnHeadersHeight = 40

                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .BorderStyle = BorderStyle.None
                .Font = New Font("verdana", 9, FontStyle.Regular)
                .MultiSelect = False
                .AllowUserToAddRows = False 'True - Add Rows; False - Won't Add Rows
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 30
                .ScrollBars = ScrollBars.None
                .ReadOnly = True 'True : Non Editable mode;   False : Editable Mode
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .StandardTab = True
                .Top = 0
                .Left = 0
                .Height = Pan_Fill.ClientSize.Height - .Top
                .Width = Pan_Fill.ClientSize.Width * 0.45
                ' Only the summary grid raises SelectionChanged into this form; the detail grid is
                ' wired for DoubleClick instead.
                AddHandler Me.Bp_OutSum.SelectionChanged, AddressOf Dgv_SelectionChanged
                AddHandler Me.Bp_OutSum.CellFormatting, AddressOf Dgv_CellFormatting
            End With
            With Bp_OutDtl
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False

                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .BorderStyle = BorderStyle.None
                .Font = New Font("verdana", 9, FontStyle.Regular)
                .MultiSelect = False
                .AllowUserToAddRows = False 'True - Add Rows; False - Won't Add Rows
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 30
                .ScrollBars = ScrollBars.None
                .ReadOnly = True 'True : Non Editable mode;   False : Editable Mode
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .StandardTab = True
                .Top = Bp_OutSum.Top
                ' The detail grid starts 1 pixel after the summary grid and takes the rest of the
                ' width; with a client width of 1000 the summary gets 450 and the detail gets
                ' 451..1000 (width 549).
                .Left = Bp_OutSum.Left + Bp_OutSum.Width + 1
                .Height = Bp_OutSum.Height
                .Width = Pan_Fill.ClientSize.Width - .Left
                AddHandler .CellFormatting, AddressOf Dgv_CellFormatting
                AddHandler .DoubleClick, AddressOf Dgv_MouseDouble_Click
            End With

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
            ' The pending amount is right-aligned 5 pixels from Pan_Top's right edge on the search
            ' row.
            With LblDistPendingAmt
                .Width = 120
                .Left = Pan_Top.ClientSize.Width - .Width - 5
                .Top = TxtCustName.Top
                .Height = TxtCustName.Height
                .TextAlign = ContentAlignment.MiddleRight
                .Font = New Font("verdana", 9, FontStyle.Bold)
                .Text = ""
            End With

            With LblDistName
                .Width = 350
                ' The name label starts 30% of the way into the detail grid; with the example
                ' detail grid at Left 451, Width 549 it lands at about 616.
                .Left = Bp_OutDtl.Left + (Bp_OutDtl.Width * 0.3)
                .Top = LblDistPendingAmt.Top
                .Height = LblDistPendingAmt.Height
                .TextAlign = ContentAlignment.MiddleLeft
                .Font = New Font("verdana", 9, FontStyle.Bold)
                .Text = ""
            End With

            ' The two totals sit at the bottom of Pan_Bot. TxtPendingDtl touches Pan_Bot's right
            ' edge, and TxtPendingSum ends at the summary grid's right edge (Bp_OutSum.Left is 0),
            ' so each total sits under its own grid.
            With TxtPendingDtl
                .Height = 28
                .Top = Pan_Bot.ClientSize.Height - .Height - 5
                .Width = 250
                .Left = Pan_Bot.ClientSize.Width - .Width
                .Text = ""
                .Font = New Font("Arial", 20, FontStyle.Bold)
            End With


            With TxtPendingSum
                .Top = TxtPendingDtl.Top
                .Height = TxtPendingDtl.Height
                .Width = TxtPendingDtl.Width
                .Left = Bp_OutSum.Width - .Width
                .Text = ""
                .Font = New Font("Arial", 20, FontStyle.Bold)
                .Visible = True
            End With


            ' For approval the search row is reparented to the form itself, so its coordinates
            ' become form-relative: 32 pixels below Pan_Top's top. BringToFront draws it over
            ' Pan_Top.
            If Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                With LblSearch
                    .Parent = Me
                    .Left = Lbl_Loyalty.Left
                    .Top = Pan_Top.Top + 32
                    .BringToFront()
                End With

                With TxtCustName
                    .Parent = LblSearch.Parent
                    .Top = LblSearch.Top
                    .Left = LblSearch.Right + 5
                    .BringToFront()
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End With

                With chk_Select
                    .Parent = TxtCustName.Parent
                    .Text = "Show Selected"
                    ' The check box width is 10% of the form's client width, since its parent is
                    ' now the form.
                    .Width = .Parent.ClientSize.Width * 0.1
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Left = TxtCustName.Right + 10
                    .Top = TxtCustName.Top
                    .Font = LblSearch.Font
                    .TabStop = False
                    AddHandler .CheckedChanged, AddressOf Chk_StateChange
                End With


                With LblDistPendingAmt
                    .Parent = TxtCustName.Parent
                    .Font = New Font("verdana", 11, FontStyle.Bold)
                    .Width = 200
                    .Height = 20
                    ' The pending amount is re-laid in the form's coordinates with a larger
                    ' centred font; Pan_Top.Left is 0, so the right edge still matches.
                    .Left = Pan_Top.ClientSize.Width - .Width - 5
                    .Top = TxtCustName.Top
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BringToFront()
                End With

                ' The list panel covers 40% of the form height and ends where the function-key
                ' group begins. It starts hidden, with Approval_Lov filling it.
                With Pan_Lov
                    .Parent = Me
                    .Left = 0
                    .Width = Me.Width - 1
                    .Height = Me.Height * 0.4
                    .Top = GrpFuncKey.Top - .Height
                    .Visible = False
                    .BringToFront()
                End With

                With Approval_Lov
                    .Parent = Pan_Lov
                    .SetTheme()
                    .Left = 0
                    .Name = "App_Lov"
                    .BringToFront()
                    .Top = 0
                    .Width = Pan_Lov.Width
                    .Height = Pan_Lov.Height
                    .Show_SortingColumn = True
                    .Visible = False
                    AddHandler .Selected, AddressOf Lov_Selected
                End With
                With Lov_Search
                    .Visible = False
                    .Parent = Bp_OutDtl.Parent
                    .Name = "Lov_Search"
                    ' The caption and width lists pair by position, five entries each; the first,
                    ' unnamed column has width 0, and the widths add up to 1.
                    .Column_Caption = ",Id,Name,Inv No,Amt"
                    .Column_Width = "0,0.2,0.6,0.1,0.1"
                    .Column_Sort = ""
                    .Column_Sort_Order = "Desc"
                    .DataTableName = "Select_ItemLOV"
                    .Touch_Screen = True
                    .Show_Search = False
                    .TxtSearch.Text = ""
                End With

                ' Only the approval screen keeps the bottom panel enabled and brings the function
                ' keys back in front.
                Pan_Bot.Visible = True
                Pan_Bot.Enabled = True
                Me.GrpFuncKey.Visible = True
                Me.GrpFuncKey.BringToFront()
            End If

            If Prop_Tran_Type <> Transaction.Nt_Outstanding_Approval Then
                AddHandler TxtCustName.TextChanged, AddressOf TextBox_Changed
                AddHandler TxtCustName.KeyDown, AddressOf TextBox_KeyDown
            End If
            ' The drop-down list can reach as far as the detail grid's left edge, so it can be
            ' wider than the shrunk combo.
            Cmb_Loyalty.DropDownWidth = Bp_OutDtl.Left - Cmb_Loyalty.Left
            If Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                LblSearch.Top = Cmb_Duetype.Top
                TxtCustName.Top = LblSearch.Top
                LblDistName.Top = LblSearch.Top
                LblDistPendingAmt.Top = LblSearch.Top
                Cmb_Duetype.Visible = False
                Cmb_PaymDays.Visible = False
                Cmb_Loyalty.Visible = False
            End If
            ' Loading runs only after every control is placed and every handler is wired.
            Fill_Outstanding()
            ' For approval the tab order is reset after loading: Cmb_Loyalty 0, Cmb_PaymDays 1,
            ' Cmb_DistType 2, Cmb_Duetype 3, TxtCustName 4, Bp_OutDtl 5.
            If (Prop_Tran_Type = Transaction.Nt_Outstanding_Approval) Then
                Cmb_PaymDays.TabIndex = Cmb_Loyalty.TabIndex + 1
                Cmb_DistType.TabIndex = Cmb_PaymDays.TabIndex + 1
                Cmb_Duetype.TabIndex = Cmb_DistType.TabIndex + 1
                TxtCustName.TabIndex = Cmb_Duetype.TabIndex + 1
                Bp_OutDtl.TabIndex = TxtCustName.TabIndex + 1
                Bp_OutSum.Visible = True
                Bp_OutSum.StandardTab = True
            End If

        Catch ex As Exception
            ' Any failure in the steps above stops the layout at that point and is reported with
            ' this form's name and "DesignForm".
            ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
