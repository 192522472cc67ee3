Partial Class FrmOutAdjust
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Everything below branches on the value Prop_Tran_Type holds when this runs. Many steps
    ''' attach handlers with AddHandler. Running the routine twice on the same instance would attach
    ''' them again, and each event would then reach its handler twice. The one exception is the
    ''' voucher combo, which is guarded by a RemoveHandler.
    ''' </summary>
    Private Sub DesignForm()
        Try
            ' ScreenCode is set first because Design_Function_Key further down receives it when it
            ' builds the function-key group for this screen.
            ScreenCode = Prop_Tran_Type

            ' Picks the heading text per transaction type. A type with no branch here, such as
            ' agent payment's siblings not listed, keeps whatever text Lblformhead already had.
            If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Bill wise Receipt")
            ElseIf Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Bill wise DUE Receipt")
            ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Bill wise Payment")
            ElseIf Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Chit Receipt")
            ElseIf Prop_Tran_Type = Transaction.Nt_Expenses Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Expenses Entry")
            ElseIf Prop_Tran_Type = Transaction.Nt_Income Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Income Entry")
            ElseIf Prop_Tran_Type = Transaction.Nt_CashBook_Entry Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Cash Book Entry")
            ElseIf Prop_Tran_Type = Transaction.Nt_BankBook_Entry Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Bank Book Entry")
            ElseIf Prop_Tran_Type = Transaction.Nt_Journal_Entry Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Journal Entry")
            ElseIf Prop_Tran_Type = Transaction.Nt_voucher_Entry Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Voucher Entry")
            ElseIf Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Agent Payment Entry")
            ElseIf Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Expense(OutStanding)")
            End If
            ' This check runs after the type chain, so with Cfg_Bill_status at 1 this heading
            ' replaces the one the chain wrote. Val turns the stored setting into a number, so a
            ' blank or non-numeric value counts as 0 and the type heading stays.
            If Val(Cfg_Bill_status) = 1 Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Bill Payment Status")
            End If
            ' When the form is opened from POS, the heading is cut to 24 pixels. All four blend
            ' colours get the same text back colour, so the band shows one flat colour with black
            ' text and no border. Pan_Top is placed at Lblformhead.Top + Lblformhead.Height, so
            ' the shorter heading also moves every panel below it up.
            If Prop_FromPOS Then
                With Lblformhead
                    .Height = 24
                    .ColorFillBlend.iColor(0) = UserColourTextBackColor : .ColorFillBlend.iColor(1) = UserColourTextBackColor
                    .ColorFillBlend.iColor(2) = UserColourTextBackColor : .ColorFillBlend.iColor(3) = UserColourTextBackColor : .ForeColor = Color.Black
                    .BorderShow = False
                End With
            End If
            '///3 Design the Group Function Key
            If Val(Cfg_Bill_status) = 1 Then
            Else
                ' In bill-status mode no function-key group is built. Pan_Bot and Pan_Lov are
                ' still positioned from GrpFuncKey.Top, so they then use wherever the group
                ' already sits.
                Call Design_Function_Key(Me, GrpFuncKey, ScreenCode, False)
            End If
            ' The client size (the area inside borders and title bar) is captured once here.
            ' Pan_Top, Pan_Bot and Pan_Lov take their widths or heights from these copies, so
            ' later size changes inside this routine are not seen through them.
            Dim Formheight As Integer = ClientSize.Height : Dim Formwidth As Integer = ClientSize.Width
            If Prop_Tran_Type = Transaction.Nt_DueReceipt Then

            End If
            ' Receipt settings load only for customer and due receipts. Each Not (Val(...) = 0)
            ' turns a stored number into a Boolean: "0", a blank or non-numeric text gives False,
            ' and any other number gives True, so a stored 2 switches the feature on just as 1
            ' does.
            If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                Cfg_Sms_Receipt = Not (Val(Get_Config_Value(ConfigMasters.OtherParameters, Others.SMS_ON_DISTRIBUTOR_RECEIPT)) = 0)
                Cfg_WhatsApp_Receipt = Not (Val(Get_Config_Value(ConfigMasters.OtherParameters, 94)) = 0)
                ' These settings stay numeric, and later code compares them directly. For example,
                ' Cfg_Allow_Discount = 1 brings up the discount row, and
                ' Cfg_Allow_Refresh_Pending_Bills is used as a number of seconds for the refresh
                ' timer.
                Cfg_Print_confirmation = Val(Get_Config_Value(ConfigMasters.CollectionManagement, CollectionManagement.Print_Receipt_Only_On_Due_Receipt))
                Cfg_Collection_Management_Print_DueReceipt = Val(Get_Config_Value(ConfigMasters.CollectionManagement, CollectionManagement.Print_After_DueReceipt))
                Cfg_Allow_Multiple_Customers = Val(Get_Config_Value(ConfigMasters.CollectionManagement, CollectionManagement.Allow_Multiple_Customer_in_Due_Receipt))
                Cfg_Allow_Refresh_Pending_Bills = Val(Get_Config_Value(ConfigMasters.CollectionManagement, CollectionManagement.Allow_Refresh_Pending_Bills_in_Receipt))
                Cfg_Allow_Discount = Val(Get_Config_Value(ConfigMasters.OtherParameters, Others.Show_Discount_Button_In_Bill_wise_Receipt))
                ' Stores in Def_Due_Cust_Code the Acc_Ledger_Fk of the mast_Tender row whose
                ' tid_pk is 18. The nolock table hint lets the read go ahead without waiting for
                ' locks held by other sessions, so it can return a value another session has not
                ' yet committed.
                Def_Due_Cust_Code = Con.GetValue("Select Acc_Ledger_Fk from mast_Tender with (nolock) where tid_pk = 18")
            End If
            ' Payment flags follow the same rule as the receipt flags: any non-zero stored number
            ' turns SMS or WhatsApp on. Cfg_Payment_Confirmation is kept as a number.
            If Prop_Tran_Type = Transaction.Nt_DistributorPayment Then
                Cfg_Sms_Payment = Not (Val(Get_Config_Value(ConfigMasters.OtherParameters, Others.SMS_ON_DISTRIBUTOR_PAYMENT)) = 0)
                Cfg_WhatsApp_Payment = Not (Val(Get_Config_Value(ConfigMasters.OtherParameters, Others.WHATSAPP_ON_DISTRIBUTOR_PAYMENT)) = 0)
                Cfg_Payment_Confirmation = Val(Get_Config_Value(ConfigMasters.PaymentManagement, PaymentManagement.PROMPT_CONFIRMATION_TO_PRINT_PAYMENT))
            End If
            ' Appending "" hands Val a string even when the setting comes back as Nothing, and Val
            ' reads an empty string as 0.
            Cfg_Show_Return_First = Val(Get_Config_Value(ConfigMasters.OtherParameters, Others.SHOW_ADJUST_FORMS_RAISED_FROM_RETURN_FIRST) & "") 'Aesthetics 002
            '////Panel Top
            With Pan_Top
                ' The default Pan_Top height of 60 fits the reference-number and date rows.
                ' Expense, income and outstanding expense need 104 for a name row plus a remark
                ' row. Cash, bank and journal need 154 because their book selector sits above the
                ' ledger name, which is why LblCustname.Top becomes 61 for them further down. Top
                ' is the heading's bottom edge, so the panel starts right under Lblformhead.
                .Left = 0 : .Height = 60
                If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    .Height = 104
                ElseIf Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Then
                    .Height = 154
                End If
                .Top = Lblformhead.Top + Lblformhead.Height : .Width = Formwidth
            End With
            '////Panel Bottom
            With Pan_Bot
                ' Pan_Bot is anchored by its bottom edge. Setting Top = GrpFuncKey.Top - Height
                ' puts it directly above the function keys: with the group at 640 and the default
                ' height of 100 it starts at 540. Expense and payment types take 154 instead, so
                ' they still end at 640 but start at 486, which leaves room for the stacked
                ' payment rows laid out further down.
                .Left = 0 : .Height = 100
                If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    .Height = 154
                ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                    .Height = 154
                End If
                .Top = GrpFuncKey.Top - .Height : .Width = Formwidth
            End With
            With Pan_Fill
                ' Pan_Fill takes exactly the gap between the other two panels. With a 30-pixel
                ' heading at 0 and Pan_Top 60 tall, it starts at 90; with Pan_Bot at 540, its
                ' height is 450. This holds as long as Pan_Top's bottom edge lies above Pan_Bot's
                ' top edge.
                .Left = 0 : .Top = Pan_Top.Top + Pan_Top.Height : .Height = Pan_Bot.Top - .Top : .Width = Me.ClientSize.Width
            End With
            With Bp_Voucher
                ' Bp_Voucher is put in Pan_Fill, docked to fill it and hidden. Only voucher entry
                ' and the collection-management due receipt show it, and each of those gives it
                ' its own columns further down.
                .Parent = Pan_Fill : .Dock = DockStyle.Fill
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
                .AllowUserToAddRows = False : .AllowUserToDeleteRows = False
                ' Rows keep a fixed height with a 30-pixel minimum, with no autosizing and no user
                ' resizing.
                .AllowUserToOrderColumns = False : .AllowUserToResizeColumns = False : .AllowUserToResizeRows = False : .RowHeadersVisible = False : .RowTemplate.MinimumHeight = 30
                ' With scroll bars off, no bar appears however many rows are loaded.
                .ScrollBars = ScrollBars.None
                ' StandardTab True makes Tab leave the grid for the next control instead of
                ' stepping between cells.
                .StandardTab = True
                .Track_Current_Row = True
                .Visible = False
            End With
            With Bp_Out
                ' Docked to fill its existing parent, Bp_Out's width is the parent's width, and
                ' every column width below is a fraction of that. In the income, expense, book and
                ' bill-wise layouts the visible fractions add up to 1.
                .Dock = DockStyle.Fill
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
                .AllowUserToAddRows = False : .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False : .AllowUserToResizeColumns = False : .AllowUserToResizeRows = False : .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 30
                .ScrollBars = ScrollBars.None
                .StandardTab = True
                ' With collection management on a due receipt, the grid is undocked and keeps the
                ' left 70% of its parent at full height, read-only and skipped by Tab. The right
                ' 30% is later given to Bp_Voucher at Bp_Out.Left + Bp_Out.Width + 1. With a
                ' 1000-pixel parent, the grid is 700 wide and Bp_Voucher starts at 701 with 299
                ' pixels.
                If Val(Cfg_Collection_Management) = 1 And Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                    Pan_Fill.BackColor = UserColourBackColor
                    Pan_Fill.BackColour1 = UserColourBackColor
                    Pan_Fill.BackColour2 = UserColourTextBackColor
                    .Dock = DockStyle.None
                    .Left = 0
                    .Top = 0
                    ' The height runs from Top 0 to the parent's client bottom, so the grid fills
                    ' the parent vertically even though it is no longer docked.
                    .Height = .Parent.ClientRectangle.Height - .Top
                    .Width = .Parent.ClientRectangle.Width * 0.7
                    .TabStop = False
                    .ReadOnly = True
                End If
                ' One row exists before any column is defined. Each type branch below sets its own
                ' ColumnCount, except the bill-wise branch, which keeps these 10 and adds two
                ' more.
                .RowCount = 1
                .ColumnCount = 10
                ' The income layout has six columns and a fully read-only grid. The visible widths
                ' are 0.05 + 0.4 + 0.2 + 0.35 = 1.0 of the grid width, and LedgerCode and Select
                ' stay hidden. Here Pending holds the amount and Adjust holds the remark text, so
                ' code that reads those names gets different content than in the bill-wise layout.
                If Prop_Tran_Type = Transaction.Nt_Income Then
                    .ColumnCount = 6 : .ReadOnly = True
                    '///Column Sno : No Caption : Format : *****
                    With .Columns(0)
                        .Name = "Sno" : .HeaderText = "Sno" : .Width = Bp_Out.Width * 0.05
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column LedgerName : Ledger Name : Format : *****
                    With .Columns(1)
                        .Name = "LedgerName" : .HeaderText = "Ledger Name" : .Width = Bp_Out.Width * 0.4
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column LedgerCode : Ledger Code : Format : *****
                    With .Columns(2)
                        .Name = "LedgerCode" : .HeaderText = "Ledger Code" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Visible = False
                    End With
                    '///Column Pending : Amount : Format : *****
                    With .Columns(3)
                        .Name = "Pending" : .HeaderText = "Amount" : .Width = Bp_Out.Width * 0.2
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    '///Column Adjust : Remarks : Format : *****
                    With .Columns(4)
                        .Name = "Adjust" : .HeaderText = "Remarks" : .Width = Bp_Out.Width * 0.35
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column Select : Select : Format : *****
                    With .Columns(5)
                        .Name = "Select" : .HeaderText = "Select" : .Width = Bp_Out.Width * 0.35
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Visible = False
                    End With
                ElseIf Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    ' Expense and outstanding expense use ten read-only columns. The visible
                    ' widths are 0.05 + 0.27 + 0.21 + 0.1 + 0.07 + 0.15 + 0.15 = 1.0.
                    .ColumnCount = 10 : .ReadOnly = True
                    '///Column Sno : No Caption : Format : *****
                    With .Columns(0)
                        .Name = "Sno" : .HeaderText = "Sno" : .Width = Bp_Out.Width * 0.05
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column LedgerName : Ledger Name : Format : *****
                    With .Columns(1)
                        .Name = "LedgerName" : .HeaderText = "Ledger Name" : .Width = Bp_Out.Width * 0.27
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column LedgerCode : Ledger Code : Format : *****
                    With .Columns(2)
                        .Name = "LedgerCode" : .HeaderText = "Ledger Code" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Visible = False
                    End With
                    '///Column Adjust : Remarks : Format : *****
                    With .Columns(3)
                        .Name = "Adjust" : .HeaderText = "Remarks" : .Width = Bp_Out.Width * 0.21
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(4)
                        ' Columns 4 and 5 are named ChqDt and ChqNo for both types. Only their
                        ' captions switch to invoice date and number for outstanding expenses, so
                        ' code reading them by name serves both types.
                        If Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                            .HeaderText = "Inv Dt"
                        Else
                            .HeaderText = "Chq Dt"
                        End If
                        .Name = "ChqDt" : .Width = Bp_Out.Width * 0.1
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(5)
                        .Name = "ChqNo" : .Width = Bp_Out.Width * 0.07
                        If Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                            .HeaderText = "Inv No"
                        Else
                            .HeaderText = "Chq No"
                        End If
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column Pending : Debit : Format : *****
                    With .Columns(6)
                        .Name = "Pending" : .HeaderText = "Debit" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(7)
                        .Name = "Credit" : .HeaderText = "Credit" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(8)
                        ' Select and Vouch_No are hidden helper columns, kept at the smallest
                        ' width the grid allows.
                        .Name = "Select" : .HeaderText = "Select" : .Width = .MinimumWidth
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Visible = False
                    End With
                    With .Columns(9)
                        .Name = "Vouch_No" : .HeaderText = "Voucher No" : .Width = .MinimumWidth
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Visible = False
                    End With
                ElseIf Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Then
                    ' Cash book and journal use eight read-only columns with no cheque fields. The
                    ' visible widths are 0.05 + 0.4 + 0.25 + 0.15 + 0.15 = 1.0, with Pending
                    ' carrying the debit and Credit the credit.
                    .ColumnCount = 8 : .ReadOnly = True
                    '///Column Sno : No Caption : Format : *****
                    With .Columns(0)
                        .Name = "Sno" : .HeaderText = "Sno" : .Width = Bp_Out.Width * 0.05
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column LedgerName : Ledger Name : Format : *****
                    With .Columns(1)
                        .Name = "LedgerName" : .HeaderText = "Ledger Name" : .Width = Bp_Out.Width * 0.4
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column LedgerCode : Ledger Code : Format : *****
                    With .Columns(2)
                        .Name = "LedgerCode" : .HeaderText = "Ledger Code" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Visible = False
                    End With
                    '///Column Adjust : Remarks : Format : *****
                    With .Columns(3)
                        .Name = "Adjust" : .HeaderText = "Remarks" : .Width = Bp_Out.Width * 0.25
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column Pending : Debit : Format : *****
                    With .Columns(4)
                        .Name = "Pending" : .HeaderText = "Debit" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(5)
                        .Name = "Credit" : .HeaderText = "Credit" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(6)
                        .Name = "Select" : .HeaderText = "Select" : .Width = .MinimumWidth
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Visible = False
                    End With
                    With .Columns(7)
                        .Name = "Vouch_No" : .HeaderText = "Voucher No" : .Width = .MinimumWidth
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Visible = False
                    End With
                ElseIf Prop_Tran_Type = Transaction.Nt_BankBook_Entry Then
                    ' The bank book repeats the expense column set, with cheque captions in every
                    ' case. Its visible widths again add up to 0.05 + 0.27 + 0.21 + 0.1 + 0.07 +
                    ' 0.15 + 0.15 = 1.0.
                    .ColumnCount = 10 : .ReadOnly = True
                    '///Column Sno : No Caption : Format : *****
                    With .Columns(0)
                        .Name = "Sno" : .HeaderText = "Sno" : .Width = Bp_Out.Width * 0.05
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column LedgerName : Ledger Name : Format : *****
                    With .Columns(1)
                        .Name = "LedgerName" : .HeaderText = "Ledger Name" : .Width = Bp_Out.Width * 0.27
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column LedgerCode : Ledger Code : Format : *****
                    With .Columns(2)
                        .Name = "LedgerCode" : .HeaderText = "Ledger Code" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Visible = False
                    End With
                    '///Column Adjust : Remarks : Format : *****
                    With .Columns(3)
                        .Name = "Adjust" : .HeaderText = "Remarks" : .Width = Bp_Out.Width * 0.21
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(4)
                        .Name = "ChqDt" : .HeaderText = "Chq Dt" : .Width = Bp_Out.Width * 0.1
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(5)
                        .Name = "ChqNo" : .HeaderText = "Chq No" : .Width = Bp_Out.Width * 0.07
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column Pending : Debit : Format : *****
                    With .Columns(6)
                        .Name = "Pending" : .HeaderText = "Debit" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(7)
                        .Name = "Credit" : .HeaderText = "Credit" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(8)
                        .Name = "Select" : .HeaderText = "Select" : .Width = .MinimumWidth
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Visible = False
                    End With
                    With .Columns(9)
                        .Name = "Vouch_No" : .HeaderText = "Voucher No" : .Width = .MinimumWidth
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Visible = False
                    End With
                Else
                    '///Column Sno : No Caption : Format : *****
                    With .Columns(0)
                        ' The bill-wise layout serves every type not matched above: customer, due,
                        ' chit, distributor and agent, and also voucher entry, whose Bp_Out is
                        ' hidden later. Every column except Adjust is made read-only here, so the
                        ' adjusted amount and the checkbox inserted below are the only cells a
                        ' user can edit. The exception is chit receipts, which lock the whole grid
                        ' further down.
                        .Name = "Sno" : .HeaderText = "Sno" : .Width = Bp_Out.Width * 0.05
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : .ReadOnly = True
                    End With
                    '///Column RefType : RefType : Format : *****
                    With .Columns(1)
                        ' TranType and TranNo carry data without being shown. For chit receipts,
                        ' TranType is captioned Period and made visible further down.
                        .Name = "TranType"
                        If Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
                            .HeaderText = "Period"
                        Else
                            .HeaderText = "TranType"
                        End If
                        .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : .ReadOnly = True
                        .Visible = False
                    End With
                    '///Column RefNo : RefNo : Format : *****
                    With .Columns(2)
                        .Name = "TranNo" : .HeaderText = "TranNo" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : .ReadOnly = True : .Visible = False
                    End With
                    '///Column RefDate : Date : Format : *****
                    With .Columns(3)
                        .Name = "RefDate" : .HeaderText = "Date" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : .ReadOnly = True
                    End With
                    '///Column RefNo : No : Format : *****
                    With .Columns(4)
                        .Name = "RefNo" : .HeaderText = "No" : .Width = Bp_Out.Width * 0.17
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : .ReadOnly = True
                    End With
                    With .Columns(5)
                        ' Due date and days start hidden. Only distributor and agent payments show
                        ' them, in the block after the columns.
                        .Name = "DueDate" : .HeaderText = "Due Date" : .Width = Bp_Out.Width * 0.1
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : .Visible = False
                        .ReadOnly = True
                    End With
                    With .Columns(6)
                        .Name = "Days" : .HeaderText = "Days" : .Width = Bp_Out.Width * 0.05
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter : .Visible = False
                        .ReadOnly = True
                    End With
                    '///Column RefAmt : Amount : Format : *****
                    With .Columns(7)
                        .Name = "RefAmt" : .HeaderText = "Amount" : .Width = Bp_Out.Width * 0.2
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' NotSortable on the amount columns stops a header click from reordering
                        ' the rows.
                        .SortMode = DataGridViewColumnSortMode.NotSortable : .ReadOnly = True
                    End With
                    '///Column Pending : Pending : Format : *****
                    With .Columns(8)
                        .Name = "Pending" : .HeaderText = "Pending" : .Width = Bp_Out.Width * 0.2
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .SortMode = DataGridViewColumnSortMode.NotSortable : .ReadOnly = True
                    End With
                    '///Column Adjust : Adjusted : Format : *****
                    With .Columns(9)
                        .Name = "Adjust"
                        If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Or Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
                            .HeaderText = "Receipt"
                        ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Then
                            .HeaderText = "Payment"
                        ElseIf Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                            .HeaderText = "Agent Commision Payment"
                        End If
                        .Width = Bp_Out.Width * 0.2
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    ' Payments show due date and days and shrink the three amount columns from 0.2
                    ' to 0.15. The total is then 0.05 + 0.17 + 0.1 + 0.05 + 3 × 0.15, plus 0.03
                    ' for the checkbox, = 0.85 + 0.15 hidden TranType excluded; put as visible
                    ' columns, 0.05 + 0.15 + 0.17 + 0.1 + 0.05 + 0.45 + 0.03 = 1.0. That matches
                    ' the receipt layout's 0.05 + 0.15 + 0.17 + 0.6 + 0.03.
                    If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                        Bp_Out.Columns("DueDate").Visible = True : Bp_Out.Columns("Days").Visible = True
                        Bp_Out.Columns("RefAmt").Width = Bp_Out.Width * 0.15 : Bp_Out.Columns("Pending").Width = Bp_Out.Width * 0.15 : Bp_Out.Columns("Adjust").Width = Bp_Out.Width * 0.15
                    End If

                    ' The checkbox column is also named Select and is inserted at index 9, in
                    ' front of Adjust. After the insert, Adjust sits at index 10, and
                    ' VoucherRemarks, appended next, sits at 11. Lookups by name are unaffected,
                    ' but any fixed index above 8 has to allow for this shift.
                    Dim Chks As New DataGridViewCheckBoxColumn
                    With Chks
                        ' Only chit receipts use a three-state checkbox, whose cell can also hold
                        ' the indeterminate state. Every other bill-wise type gets a plain checked
                        ' or unchecked box.
                        .Name = "Select" : .HeaderText = "" : If Prop_Tran_Type = Transaction.Nt_ChitReceipt Then .ThreeState = True
                        .Width = Bp_Out.Width * 0.03
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    .Columns.Insert(9, Chks)

                    ' VoucherRemarks is a hidden text column at the end of the row. It gives each
                    ' bill line a place to hold remark text without showing it.
                    Dim Txts As New DataGridViewTextBoxColumn
                    With Txts
                        .Name = "VoucherRemarks" : .HeaderText = ""
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .Visible = False
                    End With
                    .Columns.Add(Txts)

                    ' Chit receipts make the whole grid read-only, so not even Adjust or the
                    ' checkbox can be typed into. The Period column is widened to 0.2 and shown,
                    ' the date column gets 0.15, and RefNo keeps its 0.17.
                    If Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
                        .ReadOnly = True
                        With .Columns(0)
                            .Width = Bp_Out.Width * 0.05
                        End With
                        With .Columns(1)
                            .Width = Bp_Out.Width * 0.2
                            ' These format strings only affect cells whose values are dates. "MMMM
                            ' yyyy" shows the full month name and year, and "dd/MM/yyyy" shows
                            ' day, month and year.
                            .DefaultCellStyle.Format = "MMMM yyyy"
                            .Visible = True
                        End With
                        With .Columns(2)
                        End With
                        With .Columns(3)
                            .Width = Bp_Out.Width * 0.15
                            .DefaultCellStyle.Format = "dd/MM/yyyy"
                        End With
                        With .Columns(4)
                            .Width = Bp_Out.Width * 0.17
                        End With
                        With .Columns(5)
                            .Width = Bp_Out.Width * 0.2
                        End With
                        With .Columns(6)
                            .Width = Bp_Out.Width * 0.2
                            .Visible = False
                        End With
                        With .Columns(7)
                        End With
                        With .Columns(8)
                            .Width = Bp_Out.Width * 0.2
                            .ReadOnly = True
                        End With
                    End If
                    ' These five handlers serve only the bill-wise layout. The income, expense and
                    ' book layouts get just the row enter and leave handlers attached after this
                    ' If.
                    AddHandler .SelectionChanged, AddressOf Dgv_SelectionChanged
                    AddHandler .CurrentCellDirtyStateChanged, AddressOf Dgv_CurrentCellDirtyStateChanged
                    AddHandler .CellValueChanged, AddressOf Dgv_CellValueChanged
                    AddHandler .CellEndEdit, AddressOf Dgv_CellEndEdit
                    AddHandler .EditingControlShowing, AddressOf Dgv_EditingControlShowing
                End If

                ' RowLeave and RowEnter are attached whatever the layout, so Dgv_RowLeave and
                ' Dgv_Rowenter receive events from every Bp_Out variant.
                AddHandler .RowLeave, AddressOf Dgv_RowLeave
                AddHandler .RowEnter, AddressOf Dgv_Rowenter
                ' With no current cell, the grid opens with nothing selected. The ClearSelection
                ' further down also clears any highlighted rows.
                .CurrentCell = Nothing
            End With

            ' Voucher entry swaps Bp_Out for Bp_Voucher. Its widths are fractions of Bp_Out.Width,
            ' not of Bp_Voucher's own width: 0.05 + 0.05 + 0.4 + 0.2 + 0.15 + 0.15 = 1.0 of that
            ' width, with the ledger code hidden.
            If Prop_Tran_Type = Transaction.Nt_voucher_Entry Then
                Bp_Out.Visible = False
                With Bp_Voucher
                    .Visible = True
                    .ColumnCount = FlexVou_Cols
                    '///Column Sno : No Caption : Format : *****
                    With .Columns(0)
                        .Name = FlexVou_Sno : .HeaderText = "Sno" : .Tag = "DISABLED" : .Width = Bp_Out.Width * 0.05
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column Dr Cr : No Caption : Format : *****
                    With .Columns(1)
                        .Name = FlexVou_DrCr : .HeaderText = "" : .Tag = "TABSTOPREADONLY" : .Width = Bp_Out.Width * 0.05
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(2)
                        .Name = FlexVou_LedgerCode : .HeaderText = "Ledger Code" : .Tag = "DISABLED"
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : .Visible = False
                    End With
                    '///Column Ledger Name : No Caption : Format : *****
                    With .Columns(3)
                        .Name = FlexVou_LedgerName : .HeaderText = "Ledger Name" : .Tag = "TABSTOPALPHA" : .Width = Bp_Out.Width * 0.4
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    '///Column Balance : No Caption : Format : *****
                    With .Columns(4)
                        .Name = FlexVou_LedgerBalance : .HeaderText = "Balance" : .Tag = "DISABLED" : .Width = Bp_Out.Width * 0.2
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Italic)
                    End With
                    '///Column Debit : Debit : Format : 0.00
                    With .Columns(5)
                        .Name = FlexVou_Debit : .HeaderText = "Debit" : .Tag = "TABSTOPMONEY" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    '///Column Credit : Credit : Format : 0.00
                    With .Columns(6)
                        .Name = FlexVou_Credit : .HeaderText = "Credit" : .Tag = "TABSTOPMONEY" : .Width = Bp_Out.Width * 0.15
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    ' Sno_Name and First_Column receive the Sno and ledger-name column names. The
                    ' current cell is then placed on the ledger name of row 0, so the first
                    ' keystroke lands there.
                    .Sno_Name = FlexVou_Sno : .First_Column = FlexVou_LedgerName : .CurrentCell = .Item(FlexVou_LedgerName, 0)
                    ' Dgv_CellValueChanged is the same handler the bill-wise Bp_Out uses, so it
                    ' receives value changes from both grids.
                    AddHandler .CellFormatting, AddressOf Dgv_CellFormatting
                    AddHandler .CellValueChanged, AddressOf Dgv_CellValueChanged
                    AddHandler .KeyDown, AddressOf Dgv_KeyDown
                    AddHandler .CellValidating, AddressOf Dgv_CellValidating
                    AddHandler .CellValidated, AddressOf Dgv_CellValidated
                    AddHandler .CellBeginEdit, AddressOf Dgv_CellBeginEdit
                    AddHandler .CellEnter, AddressOf Dgv_CellEnter
                End With
            End If

            With Pan_Lov
                ' Pan_Lov spans the form width, takes 40% of the client height, ends at the
                ' function keys, is brought to the front and starts hidden. With a 700-pixel
                ' client and the keys at 640, it is 280 tall and starts at 360, so while shown it
                ' covers Pan_Bot and the lower part of Pan_Fill.
                .Left = 0 : .Width = Formwidth : .Height = Formheight * 0.4 : .Top = GrpFuncKey.Top - (.Height) : .BringToFront() : .Visible = False
            End With
            With Pan_Top
                ' Pan_Top uses one colour for all three colour properties.
                .BackColor = UserColourBackColor : .BackColour1 = UserColourBackColor : .BackColour2 = UserColourBackColor
            End With
            With Pan_Bot
                ' Pan_Bot uses the text back colour as its first colour and the normal back colour
                ' as its second.
                .BackColor = UserColourBackColor : .BackColour1 = UserColourTextBackColor : .BackColour2 = UserColourBackColor
            End With

            '////////////////////VARIABLES SECTION////////////////////////////////
            '////TxtAdjust  Name : TxtAdjust  caption : LblAdjust
            With TxtAdjust
                ' TxtAdjust sits 5 pixels above Pan_Bot's bottom edge: with Pan_Bot 100 tall, its
                ' Top is 100 - 28 - 5 = 67. For the 154-pixel panels it is 121.
                .Height = 28 : .Top = Pan_Bot.ClientSize.Height - .Height - 5
                .Text = "" : .Font = New Font("Arial", 20, FontStyle.Bold)
                Dim Rect As Rectangle
                If Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Then
                    ' GetColumnDisplayRectangle with cutOverflow False returns the column's full
                    ' rectangle in the grid's own coordinates, or an empty rectangle if the column
                    ' is not displayed. Copying its Left therefore puts the box under the column
                    ' only while the grid's left edge and the box container's left edge line up.
                    ' Cash, bank and journal put it under Credit. Every other layout uses Adjust,
                    ' which exists in each Bp_Out layout.
                    Rect = Bp_Out.GetColumnDisplayRectangle(Bp_Out.Columns("Credit").Index, False)
                Else
                    Rect = Bp_Out.GetColumnDisplayRectangle(Bp_Out.Columns("Adjust").Index, False)
                End If
                .Left = Rect.Left : .Width = Rect.Width
            End With
            With LblAdjust
                ' LblAdjust's right edge meets TxtAdjust's left edge on the same row. It gets a
                ' caption only for receipts and payments and then stays hidden.
                .Top = TxtAdjust.Top : .Left = TxtAdjust.Left - .Width
                If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Or Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
                    .Text = "Receipt :"
                ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                    .Text = "Payment :"
                End If
                .Visible = False
            End With
            '////TxtPending  Name : TxtPending  caption : LblPending : Format : *****
            With TxtPending
                ' TxtPending takes TxtAdjust's row and height, then moves under the Pending
                ' column. Pending exists in every Bp_Out layout, holding the debit in the expense
                ' and book layouts and the amount for income.
                .Top = TxtAdjust.Top : .Height = TxtAdjust.Height
                .Width = TxtAdjust.Width : .Text = "" : .Font = New Font("Arial", 20, FontStyle.Bold)
                Dim Rect As Rectangle = Bp_Out.GetColumnDisplayRectangle(Bp_Out.Columns("Pending").Index, False)
                .Left = Rect.Left : .Width = Rect.Width
            End With
            With LblPending
                ' LblPending's Left is read later by the distributor and agent layout, which ends
                ' CmbPaymType 10 pixels before it, so this placement has to come first.
                .Top = TxtPending.Top : .Left = TxtPending.Left - .Width : .Text = "Pending :" : .Visible = False
            End With
            '/////////////////////////LOV DESIGN////////////////////
            With Lov_Cust
                ' Lov_Cust fills Pan_Lov's client area from its top-left corner and starts hidden.
                .Visible = False : .Left = 0 : .Top = 0
                If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Or Prop_Tran_Type = Transaction.Nt_ChitReceipt Then .ChildLOV_AlignLeft = True
                .Width = Pan_Lov.ClientSize.Width : .Height = Pan_Lov.ClientSize.Height
                If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Or Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
                    ' Sql_Query, Column_Caption and Column_Width are matched by position. The
                    ' first query column, the code, gets an empty caption and width 0, so each row
                    ' carries it without showing it. The other widths are fractions of the list
                    ' width: here Id 0.1, Name 0.65, Mobile 0.15 and Phone 0.15, with the address
                    ' and place columns at 0.
                    .Sql_Query = "select Cust_Code, Cust_Id, Cust_Name, Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place, Cust_City, Cust_Mobile, Cust_Phone_Res from Mast_Customer where Cust_Status = 1" : .Column_Caption = ", Id, Name, Address 1, Address 2, Address 3, Place, City, Mobile, Phone" : .Column_Width = "0, 0.1, 0.65, 0, 0, 0, 0, 0, 0.15, 0.15"
                ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Then
                    .Sql_Query = "select Dist_Code, Dist_Id, Dist_Name, Dist_Gst_Number from Mast_Distributor where Dist_Status = 1" : .Column_Caption = ", Id, Name, GST Number" : .Column_Width = "0, 0.15, 0.65, 0.20"
                ElseIf Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                    ' Agent columns are aliased to Dist_code, Dist_Id and Dist_Name. The shared
                    ' Column_Sort "Dist_Name" set below therefore works for agents too, as does
                    ' any code that reads distributor column names from the selected row.
                    .Sql_Query = "Select Agent_code as Dist_code,Agent_id as Dist_Id,Agent_Name as Dist_Name,Agent_Mobile From Mast_Agent Where Agent_Status=1" : .Column_Caption = ", Id, Name, Tin Number," : .Column_Width = "0, 0.15, 0.65, 0.20,0"
                ElseIf Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    ' Ledger lists take active ledgers (Ledger_Status = 1) of Ledger_Type 1. Each
                    ' LIKE '%.-N.%' filter matches when the Ledger_Parent text contains the
                    ' segment .-N. anywhere in it.
                    .Sql_Query = "select Ledger_Code, '', Ledger_Name from Mast_Acc_Ledger where Ledger_Status = 1 and Ledger_Type = 1"
                    ' With integrated accounts, the expense list keeps every matching ledger
                    ' except those whose parent text holds one of the listed segments, and except
                    ' ledger 10000001.
                    If Inst_Module_Integrated_Accounts Then
                        .Sql_Query &= " and Ledger_Parent not like '%.-17.%'" ': PO,PR ,SR,Dist Retun
                        .Sql_Query &= " and Ledger_Parent not like '%.-18.%'" ': DR 
                        .Sql_Query &= " and Ledger_code not in (10000001) " ': despatch conveynce
                        .Sql_Query &= " and Ledger_Parent not like '%.-26.%'" : ' Reimbursment
                        .Sql_Query &= " and Ledger_Parent not like '%.-31.%'" 'outlet expenses - outlet bill sale
                    Else
                        ' Without integrated accounts, the list is narrowed to ledgers whose
                        ' parent text holds the .-5. or .-8. segment.
                        .Sql_Query &= " and (Ledger_Parent like '%.-5.%' or Ledger_Parent like '%.-8.%')"
                    End If
                    .Column_Caption = ", , Name" : .Column_Width = "0, 0, 1"
                ElseIf Prop_Tran_Type = Transaction.Nt_Income Then
                    .Sql_Query = "select Ledger_Code, '', Ledger_Name from Mast_Acc_Ledger where Ledger_Status = 1 and Ledger_Type = 1"
                    .Sql_Query &= " and (Ledger_Parent like '%.-6.%' or Ledger_Parent like '%.-9.%')"
                    .Column_Caption = ", , Name" : .Column_Width = "0, 0, 1"
                ElseIf Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Then
                    .Sql_Query = "select Ledger_Code, '', Ledger_Name from Mast_Acc_Ledger where Ledger_Status = 1 and Ledger_Type = 1"
                    If Prop_Tran_Type = Transaction.Nt_CashBook_Entry Then
                        ' The cash book also accepts ledgers under the .-14. and .-15. segments
                        ' besides codes below 10000001. Bank and journal accept only codes below
                        ' 10000001.
                        .Sql_Query &= " and (Ledger_Code < 10000001 or Ledger_Parent like '%.-14.%' or Ledger_Parent like '%.-15.%')"
                    Else
                        .Sql_Query &= " and Ledger_Code < 10000001"
                    End If
                    .Column_Caption = ", , Name" : .Column_Width = "0, 0, 1"
                End If
                If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Then
                    ' Each type gets its own DataTableName; expenses and outstanding expenses
                    ' share one. Voucher entry gets none, matching the fact that it skips Display
                    ' below.
                    .DataTableName = "OutAdjust_Cust_Lov"
                ElseIf Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                    .DataTableName = "OutAdjust_DueRecp_Lov"
                ElseIf Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
                    .DataTableName = "OutAdjust_ChirRecp_Lov"
                ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Then
                    .DataTableName = "OutAdjust_Dist_Lov"
                ElseIf Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                    .DataTableName = "OutAdjust_Agent_Lov"
                ElseIf Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    .DataTableName = "OutAdjust_Expenses_Lov"
                ElseIf Prop_Tran_Type = Transaction.Nt_Income Then
                    .DataTableName = "OutAdjust_Income_Lov"
                ElseIf Prop_Tran_Type = Transaction.Nt_CashBook_Entry Then
                    .DataTableName = "OutAdjust_CashBook_Lov"
                ElseIf Prop_Tran_Type = Transaction.Nt_BankBook_Entry Then
                    .DataTableName = "OutAdjust_BankBook_Lov"
                ElseIf Prop_Tran_Type = Transaction.Nt_Journal_Entry Then
                    .DataTableName = "OutAdjust_JournalBook_Lov"
                End If
                If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Or Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
                    .Column_Sort = "Cust_Name"
                ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                    .Column_Sort = "Dist_Name"
                ElseIf Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    .Column_Sort = "Ledger_Name"
                ElseIf Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Then
                    .Column_Sort = "Ledger_Name"
                End If
                .Display_SearchFilter = True
                ' SetTheme and Display run for every type except voucher entry, which never set a
                ' query on this list.
                If Prop_Tran_Type = Transaction.Nt_voucher_Entry Then
                Else
                    .SetTheme()
                    .Display()
                End If
                ' Lov_Reprint is wired to the same Lov_Selected handler below, so that handler
                ' receives selections from both lists.
                AddHandler .Selected, AddressOf Lov_Selected
            End With

            '/////////////////////////Reprint
            With Lov_Reprint
                ' Lov_Reprint takes the left 70% of the list area at the same top and height.
                .Left = Lov_Cust.Left : .Width = Lov_Cust.Width * 0.7
                .Top = Lov_Cust.Top : .Height = Lov_Cust.Height : .DisplayFormat = False : .SetTheme()
                .Visible = False : AddHandler .Selected, AddressOf Lov_Selected
            End With
            With Rtb_Reprint
                ' Rtb_Reprint runs from the list's right edge to the form's right client edge.
                ' With Lov_Cust 1000 wide, the list is 700 wide and the text box starts at 700.
                .Left = Lov_Reprint.Left + Lov_Reprint.Width : .Top = Lov_Reprint.Top : .Width = Me.ClientRectangle.Width - .Left
                ' Courier New is monospaced, so fixed-width text keeps its columns aligned in this
                ' box.
                .Height = Lov_Reprint.Height : .Font = New Font("Courier new", 9, FontStyle.Regular) : .BackColor = UserColourTextBackColor
                .Visible = False
            End With
            '//////////////////////////
            With LblCustname
                ' For ledger types the name label reads "Ledger Name". Expense, income and
                ' outstanding expense put it at the top of Pan_Top (6). Cash, bank and journal
                ' start it at 61, leaving the upper rows for the book label at 6 and its combo
                ' just below.
                If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    .Top = 61 : If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then .Top = 6
                    .Width = TxtCustName.Width : .TextAlign = ContentAlignment.MiddleLeft : .Text = "Ledger Name"
                End If
            End With
            With TxtCustName
                If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    ' For ledger types the name box sits directly under its label.
                    .Top = LblCustname.Top + LblCustname.Height : .Left = LblCustname.Left
                End If
                ' TextChanged and KeyDown are attached to the name box for every type, so
                ' TextBox_Changed and TextBox_KeyDown serve it in all layouts.
                AddHandler .TextChanged, AddressOf TextBox_Changed : AddHandler .KeyDown, AddressOf TextBox_KeyDown
            End With
            ' Enter on the amount, remark and cheque boxes moves on or adds the ledger line (TextBox_KeyDown).
            For Each Box As Control In New Control() {TxtAmtRecd, TxtAmtCredit, TxtRemark, TxtChqNo}
                AddHandler Box.KeyDown, AddressOf TextBox_KeyDown
            Next

            With LblBookEntry
                If Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Or Prop_Tran_Type = Transaction.Nt_voucher_Entry Then
                    ' The book label takes LblCustname's column and width and shows Cash, Bank or
                    ' Type. Its combo goes 5 pixels under it.
                    .Parent = LblCustname.Parent : .Left = LblCustname.Left : .Width = LblCustname.Width : .Text = "Cash"
                    If Prop_Tran_Type = Transaction.Nt_BankBook_Entry Then .Text = "Bank"
                    If Prop_Tran_Type = Transaction.Nt_Journal_Entry Then .Text = "Type"
                    If Prop_Tran_Type = Transaction.Nt_voucher_Entry Then .Text = "Type"
                    .TextAlign = ContentAlignment.MiddleLeft : .Top = 6 : .Visible = True
                End If
            End With
            With CmbBookEntry
                If Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Or Prop_Tran_Type = Transaction.Nt_voucher_Entry Then
                    .Parent = LblBookEntry.Parent : .Left = LblBookEntry.Left : .Width = LblBookEntry.Width
                    .Top = LblBookEntry.Top + LblBookEntry.Height + 5
                    .Visible = True
                    ' For voucher entry the book label drops under the name box, and the combo
                    ' sits beside it with the name box's width. The name and amount fields are
                    ' hidden, since voucher lines are typed into Bp_Voucher.
                    If Prop_Tran_Type = Transaction.Nt_voucher_Entry Then
                        LblBookEntry.Top = TxtCustName.Top + TxtCustName.Height + 5
                        .Left = LblBookEntry.Left + LblBookEntry.Width
                        .Width = TxtCustName.Width
                        .Top = LblBookEntry.Top
                        LblCustname.Visible = False : TxtCustName.Visible = False
                        LblAmtRecd.Visible = False : TxtAmtRecd.Visible = False
                    End If
                    ' Fill_Book(1) fills the combo before its handlers attach.
                    Fill_Book(1)
                    AddHandler .KeyDown, AddressOf TextBox_KeyDown
                    If Prop_Tran_Type = Transaction.Nt_voucher_Entry Then
                        ' RemoveHandler before AddHandler leaves exactly one subscription even if
                        ' this block runs again; removing a handler that is not attached does
                        ' nothing.
                        RemoveHandler .SelectedValueChanged, AddressOf Obj_SelectedValueChanged
                        AddHandler .SelectedValueChanged, AddressOf Obj_SelectedValueChanged
                    End If
                End If
            End With

            With LblAmtRecd
                ' Amount-label captions per type. Types with no branch here, such as outstanding
                ' expense and voucher entry, keep the label's existing text.
                If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Or Prop_Tran_Type = Transaction.Nt_ChitReceipt Or Prop_Tran_Type = Transaction.Nt_Income Then
                    .Text = "Amount Received"
                ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                    .Text = "Amount Paid"
                ElseIf Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Then
                    .Text = "Debit (Payment)"
                ElseIf Prop_Tran_Type = Transaction.Nt_Journal_Entry Then
                    .Text = "Debit"
                End If
            End With
            With LblAmtRecd
                If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    ' For ledger types the amount label sits 5 pixels right of the name label on
                    ' the same row, takes the amount box's width and is right-aligned.
                    .Top = LblCustname.Top : .Left = LblCustname.Left + LblCustname.Width + 5 : .Height = LblCustname.Height : .Width = TxtAmtRecd.Width : .TextAlign = ContentAlignment.MiddleRight
                    If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    Else
                        ' Cash, bank and journal add a credit label another 5 pixels to the right,
                        ' the same size as the amount label; journal captions it "Credit
                        ' (Purchase)".
                        With LblAmtCredit
                            .Parent = LblAmtRecd.Parent : .Top = LblAmtRecd.Top : .Left = LblAmtRecd.Left + LblAmtRecd.Width + 5 : .Height = LblAmtRecd.Height : .Width = LblAmtRecd.Width
                            .Text = "Credit" : If Prop_Tran_Type = Transaction.Nt_Journal_Entry Then .Text = "Credit (Purchase)"
                            .TextAlign = ContentAlignment.MiddleRight : .Visible = True
                        End With
                    End If
                End If
            End With
            With TxtAmtRecd
                If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    ' The amount box sits on the name box's row under its label. Cash, bank and
                    ' journal get the credit box under the credit label.
                    .Top = TxtCustName.Top : .Left = LblAmtRecd.Left : .Height = TxtCustName.Height
                    If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    Else
                        With TxtAmtCredit
                            .Parent = TxtAmtRecd.Parent : .Top = TxtAmtRecd.Top : .Left = LblAmtCredit.Left : .Height = TxtAmtRecd.Height : .Width = TxtAmtRecd.Width : .Visible = True
                            AddHandler .TextChanged, AddressOf TextBox_Changed
                        End With
                    End If
                End If
                ' TextBox_Changed is attached to the amount box for every type, not only the
                ' ledger types placed above.
                AddHandler .TextChanged, AddressOf TextBox_Changed
            End With

            With LblRemark
                If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    ' The remark label goes 5 pixels under the name box, in the name's column.
                    .Top = TxtCustName.Top + TxtCustName.Height + 5 : .Left = TxtCustName.Left : .Height = LblCustname.Height : .TextAlign = ContentAlignment.MiddleLeft
                    .Visible = True
                End If
            End With
            With LblBalance
                If Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Then
                    ' LblBalance sits under the name box with its right edge on the box's right
                    ' edge: Left = TxtCustName.Left + TxtCustName.Width - Width. A 300-wide box at
                    ' 10 with a 120-wide label puts the label at 190.
                    .Parent = TxtCustName.Parent : .Top = TxtCustName.Top + TxtCustName.Height : .Left = TxtCustName.Left + TxtCustName.Width - .Width
                    .TextAlign = ContentAlignment.MiddleRight : .Visible = True
                End If
            End With
            With TxtRemark
                If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    .Top = LblRemark.Top + LblRemark.Height : .Left = LblRemark.Left : .Height = 20
                    ' The remark box runs from the name's left edge to the right edge of the
                    ' credit box. Expense, income and outstanding expense have no credit box there,
                    ' so they stop at the amount box instead.
                    .Width = TxtAmtCredit.Left + TxtAmtCredit.Width - .Left
                    If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                        .Width = TxtAmtRecd.Left + TxtAmtRecd.Width - .Left
                    End If
                    .MaxLength = 100
                    .Visible = True
                ElseIf Prop_Tran_Type = Transaction.Nt_BankBook_Entry Then
                    ' The bank book's remark box spans only the name box width, because cheque
                    ' date and number take the rest of that row under the amount and credit
                    ' labels.
                    .Top = LblRemark.Top + LblRemark.Height : .Left = LblRemark.Left : .Height = 20
                    .Width = TxtCustName.Width
                    .MaxLength = 100
                    .Visible = True
                End If
            End With
            With LblChqDt
                If Prop_Tran_Type = Transaction.Nt_BankBook_Entry Then
                    .Parent = TxtCustName.Parent : .Top = LblRemark.Top : .Left = LblAmtRecd.Left : .Width = LblAmtRecd.Width : .Height = LblAmtRecd.Height : .Text = "Chq Date"
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Visible = True
                End If
            End With
            With DtpChqDt
                If Prop_Tran_Type = Transaction.Nt_BankBook_Entry Then
                    .Parent = TxtCustName.Parent : .Top = TxtRemark.Top
                    .Left = LblChqDt.Left : .Width = LblChqDt.Width
                    .Height = LblChqDt.Height
                    .Value = Prop_SystemDate
                    ' Cheque dates are limited from Prop_SystemDate to 60 days after it. The value
                    ' is set to the system date before the limits, so it already lies inside the
                    ' new range.
                    .MaxDate = Prop_SystemDate.AddDays(60) : .MinDate = Prop_SystemDate : .Visible = True : AddHandler .KeyDown, AddressOf TextBox_KeyDown
                End If
            End With
            With LblChqNo
                If Prop_Tran_Type = Transaction.Nt_BankBook_Entry Then
                    .Parent = TxtCustName.Parent : .Top = LblRemark.Top : .Left = LblAmtCredit.Left : .Width = LblAmtCredit.Width : .Height = LblAmtCredit.Height : .Text = "Chq No"
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Visible = True
                End If
            End With
            With TxtChqNo
                If Prop_Tran_Type = Transaction.Nt_BankBook_Entry Then
                    .Parent = TxtCustName.Parent : .Top = TxtRemark.Top : .Left = LblChqNo.Left : .Width = LblChqNo.Width : .Height = LblChqNo.Height : .Text = ""
                    .TextAlign = HorizontalAlignment.Left
                    .Visible = True
                End If
            End With
            With TxtAdjustRefNo
                ' The reference box takes the entry-date picker's width and sits 5 pixels from
                ' Pan_Top's right edge on the name row. With Pan_Top 1000 wide and a 120-pixel
                ' picker, it starts at 875. Every type except expense, income and outstanding
                ' expense gets a 3D border.
                .Width = DtpEntryDate.Width : .Left = Pan_Top.ClientSize.Width - .Width - 5 : .Top = TxtCustName.Top : .Height = TxtCustName.Height : .Text = String.Empty
                If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                Else
                    .BorderStyle = BorderStyle.Fixed3D
                End If
            End With

            With LblAdjustNo
                ' The number label's right edge meets the reference box. Cash, bank and journal
                ' have no branch here and keep the label's existing text.
                .Left = TxtAdjustRefNo.Left - .Width : .Top = TxtAdjustRefNo.Top : .Height = TxtAdjustRefNo.Height
                If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Then
                    .Text = "Receipt No :"
                ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Then
                    .Text = "Payment No :"
                ElseIf Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                    .Text = "Agent Payment No :"
                ElseIf Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                    .Text = "DueReceipt No :"
                ElseIf Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
                    .Text = "ChitReceipt No :"
                ElseIf Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    .Text = "Voucher No :"
                ElseIf Prop_Tran_Type = Transaction.Nt_voucher_Entry Then
                    .Text = "Voucher No :"
                End If
            End With
            With LblEntryDate
                ' The entry-date label goes 6 pixels under the number label, in the same column
                ' and size.
                .Parent = Pan_Top : .Visible = True : .Top = LblAdjustNo.Top + LblAdjustNo.Height + 6 : .Left = LblAdjustNo.Left : .Width = LblAdjustNo.Width : .Height = LblAdjustNo.Height
            End With
            With DtpEntryDate
                .Parent = Pan_Top : .Visible = True : .Top = LblEntryDate.Top : .Left = TxtAdjustRefNo.Left : .Width = TxtAdjustRefNo.Width : .Height = TxtAdjustRefNo.Height
                ' The entry-date picker sits under the reference box and is left out of the Tab
                ' order. Its date changes go to Dtp_ValueChanged.
                .TabStop = False : AddHandler .ValueChanged, AddressOf Dtp_ValueChanged : AddHandler .KeyDown, AddressOf TextBox_KeyDown
            End With
            ' Bill-wise types move the name row (label, box, amount label and amount box) down to
            ' the entry-date row.
            If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Or Prop_Tran_Type = Transaction.Nt_ChitReceipt Or Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                If Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
                    ' The chit label and combo take the name row's old position. That is why they
                    ' run before LblCustname.Top is changed just below.
                    With LblChit
                        .Parent = Pan_Top : .Visible = True : .Top = LblCustname.Top : .Left = LblCustname.Left : .Width = LblCustname.Width : .Height = LblCustname.Height
                    End With
                    With CmbChit
                        .Parent = Pan_Top : .Visible = True : .Top = TxtCustName.Top : .Left = TxtCustName.Left : .Width = TxtCustName.Width : .Height = TxtCustName.Height
                        AddHandler .KeyDown, AddressOf TextBox_KeyDown
                    End With
                End If
                With LblCustname
                    .Top = LblEntryDate.Top
                End With
                With TxtCustName
                    .Top = LblCustname.Top
                End With
                With LblAmtRecd
                    .Top = LblCustname.Top
                End With
                With TxtAmtRecd
                    .Top = LblCustname.Top
                End With
                ' Customer and due receipts may get a discount row at the bottom of Pan_Bot, but
                ' only without collection management and with Cfg_Allow_Discount at 1. The row is
                ' a 60-pixel label with a 200-pixel amount box 2 pixels to its right.
                If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                    If Cfg_Collection_Management = 0 Then
                        If Cfg_Allow_Discount = 1 Then
                            With LblAmtCredit : .Parent = Pan_Bot
                                ' Top uses the label's current height before it is replaced: with
                                ' Pan_Bot 100 tall and a 20-pixel label, Top = 100 - 25 = 75.
                                .Top = .Parent.ClientSize.Height - (.Height + 5) : .Left = LblCustname.Left
                                .Height = LblCustname.Height : .Width = 60
                                .Text = "Dis Amt"
                                .Visible = True : .BringToFront()
                            End With
                            With TxtAmtCredit
                                .Parent = LblAmtCredit.Parent : .Top = LblAmtCredit.Top : .Left = LblAmtCredit.Left + LblAmtCredit.Width + 2 : .Height = LblAmtCredit.Height : .Width = 200 : .Text = "" : .Format = Bp_TextBox.Bp_Text_Format.Amount : .Visible = True : .BringToFront() : AddHandler .TextChanged, AddressOf TextBox_Changed
                            End With
                        End If
                    End If
                    With LblRemark
                        ' When the discount inputs are shown the remark follows the discount box,
                        ' 10 px to its right. Otherwise it takes the bottom-left spot in Pan_Bot.
                        If Val(Cfg_Collection_Management) = 0 And Val(Cfg_Allow_Discount) = 1 Then
                            .Parent = LblAmtCredit.Parent : .Top = LblAmtCredit.Top : .Left = TxtAmtCredit.Right + 10
                        Else
                            .Parent = Pan_Bot : .Top = .Parent.ClientSize.Height - (.Height + 5) : .Left = LblCustname.Left
                        End If
                        ' The remark label copies LblAmtCredit's size in both branches, so it
                        ' follows that label's size even when no discount row is shown.
                        .Height = LblAmtCredit.Height : .Width = LblAmtCredit.Width : .Text = "Remark" : .Visible = True : .BringToFront()
                    End With
                    With TxtRemark
                        ' The remark box sits 5 pixels right of its label, is 300 wide and matches
                        ' the credit box's height.
                        .Parent = LblRemark.Parent : .Top = LblRemark.Top : .Left = LblRemark.Right + 5 : .Height = TxtAmtCredit.Height : .Width = 300
                        .Text = "" : .MaxLength = 100 : .Format = Bp_TextBox.Bp_Text_Format.All : .Visible = True : .BringToFront()
                    End With

                    ' TxtClosing is right-aligned against Me.Width, the outer form width including
                    ' borders. Its font is TxtAdjust's with 10 more points, and Not (True) leaves
                    ' it hidden.
                    With TxtClosing : .Parent = LblAmtCredit.Parent : .Top = 10 : .Width = 180 : .Left = Me.Width - TxtClosing.Width : .Height = 50 : .Font = New Font(TxtAdjust.Font.Name, TxtAdjust.Font.Size + 10, TxtAdjust.Font.Style) : .ForeColor = UserColourBoldBackColor : .TextAlign = ContentAlignment.MiddleLeft : .Visible = Not (True) : End With
                End If
            End If
            If Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                With LblPaymType
                    ' Expense and outstanding expense stack four rows at the bottom of Pan_Bot:
                    ' payment type, ledger, cheque date and cheque number, each one label height
                    ' plus 5 below the last. With Pan_Bot 154 and 20-pixel labels, the rows start
                    ' at 54, 79, 104 and 129, and the last ends 5 pixels above the bottom.
                    .Parent = Pan_Bot : .Top = .Parent.ClientSize.Height - (.Height + 5) * 4 : .Left = LblCustname.Left : .Height = LblCustname.Height : .Width = 60 : .Visible = True
                End With
                With CmbPaymType
                    ' The payment combo runs from 2 pixels right of its label to TxtRemark's right
                    ' edge. For these types that edge was set earlier to the amount box's right
                    ' edge.
                    .Parent = LblPaymType.Parent : .Top = LblPaymType.Top : .Left = LblPaymType.Left + LblPaymType.Width + 2 : .Height = LblPaymType.Height : .Width = TxtRemark.Left + TxtRemark.Width - .Left : .Font = New Font(LblPaymType.Font.Name, LblPaymType.Font.Size, FontStyle.Regular) : .Visible = True
                    ' The payment-type combo is filled before its handlers attach. Its selection
                    ' changes go to Obj_SelectedValueChanged, the same handler the ledger combo
                    ' uses just below.
                    Fill_PaymType() : AddHandler .KeyDown, AddressOf TextBox_KeyDown : AddHandler .GotFocus, AddressOf Obj_GotFocus : AddHandler .SelectedValueChanged, AddressOf Obj_SelectedValueChanged
                End With
                With LblBookEntry : .Parent = LblPaymType.Parent : .Left = LblPaymType.Left : .Top = LblPaymType.Top + LblPaymType.Height + 5 : .Height = LblPaymType.Height : .Width = LblPaymType.Width : .Text = "Ledger" : .Visible = True : End With
                With CmbBookEntry : .Parent = LblBookEntry.Parent : .Left = CmbPaymType.Left : .Top = LblBookEntry.Top : .Height = CmbPaymType.Height : .Width = CmbPaymType.Width : .Font = New Font(LblPaymType.Font.Name, LblPaymType.Font.Size, FontStyle.Regular) : .Visible = True
                    Fill_Book(1) : AddHandler .KeyDown, AddressOf TextBox_KeyDown : AddHandler .GotFocus, AddressOf Obj_GotFocus : AddHandler .SelectedValueChanged, AddressOf Obj_SelectedValueChanged
                End With
                ' The cheque date and number rows are placed here but left hidden for expense
                ' types.
                With LblChqDt : .Parent = LblPaymType.Parent : .Left = LblPaymType.Left : .Top = LblBookEntry.Top + LblBookEntry.Height + 5 : .Height = LblPaymType.Height : .Width = LblPaymType.Width : .Text = "Chq Dt" : .Visible = False : End With
                With DtpChqDt : .Parent = LblChqDt.Parent : .Left = CmbPaymType.Left : .Top = LblChqDt.Top : .Height = CmbPaymType.Height : .Width = 120 : .Visible = False : AddHandler .KeyDown, AddressOf TextBox_KeyDown : AddHandler .GotFocus, AddressOf Obj_GotFocus : AddHandler .ValueChanged, AddressOf Obj_ValueChanged : .Value = Prop_SystemDate : End With
                ' LblChqIssueAmt, in red bold, fills the row from 5 pixels right of the date
                ' picker to the payment combo's right edge.
                With LblChqIssueAmt : .Parent = LblChqDt.Parent : .Left = DtpChqDt.Left + DtpChqDt.Width + 5 : .Top = DtpChqDt.Top : .Height = DtpChqDt.Height : .Width = CmbPaymType.Left + CmbPaymType.Width - .Left : .TextAlign = ContentAlignment.MiddleLeft : .Font = New Font("verdana", 10, FontStyle.Bold) : .ForeColor = Color.Red : End With
                With LblChqNo : .Parent = LblPaymType.Parent : .Left = LblPaymType.Left : .Top = LblChqDt.Top + LblChqDt.Height + 5 : .Height = LblPaymType.Height : .Width = LblPaymType.Width : .Text = "Chq No" : .Visible = False : End With
                With TxtChqNo : .Parent = LblChqNo.Parent : .Left = CmbPaymType.Left : .Top = LblChqNo.Top : .Height = CmbPaymType.Height : .Width = DtpChqDt.Width : .Visible = False : End With

                ' For outstanding expenses, invoice number and date take the space right of the
                ' amount box. That is the same spot GST number uses for expenses, since both start
                ' at TxtAmtRecd.Right + 10.
                If Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    With Lbl_Invno
                        .Parent = Pan_Top
                        ' The invoice label starts 10 pixels right of the amount box and takes 8%
                        ' of Pan_Top's width, 80 pixels of 1000.
                        .Left = TxtAmtRecd.Right + 10
                        .Text = "Inv Number  "
                        .Top = LblAmtRecd.Top : .Font = LblAmtRecd.Font
                        .Width = (.Parent.ClientSize.Width) * 0.08
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Visible = True
                    End With
                    With Txt_Invno
                        .Parent = Pan_Top
                        .Left = Lbl_Invno.Left
                        .Font = TxtAmtRecd.Font
                        .Top = TxtAmtRecd.Top
                        .Width = Lbl_Invno.Width
                        ' CharacterCasing.Upper converts typed letters to capitals as they are
                        ' entered.
                        .CharacterCasing = CharacterCasing.Upper
                        .BringToFront()
                        .Visible = True
                    End With
                    With Lbl_Invdate
                        .Parent = Pan_Top
                        .Left = Lbl_Invno.Right + 5
                        .Text = "Inv Date"
                        .Top = Lbl_Invno.Top
                        .Font = Lbl_Invno.Font
                        .Width = .Parent.ClientSize.Width * 0.08
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Visible = True
                    End With
                    With Dtp_Invdate
                        .Parent = Pan_Top
                        .Name = "Dtp_Invdate"
                        .AutoSize = False
                        .Left = Lbl_Invdate.Left
                        .Font = New Font("verdana", 9, FontStyle.Regular)
                        .Top = Txt_Invno.Top
                        .Width = Lbl_Invdate.Width
                        .Format = DateTimePickerFormat.Custom
                        ' The invoice date shows as day/month/year.
                        .CustomFormat = "dd/MM/yyyy"
                        .BringToFront()
                        .Visible = True
                        AddHandler .KeyDown, AddressOf TextBox_KeyDown
                    End With
                    ' Outstanding expenses hide the payment type, ledger and GST claim controls
                    ' placed above.
                    CmbPaymType.Visible = False : LblPaymType.Visible = False
                    CmbBookEntry.Visible = False : LblBookEntry.Visible = False
                    Chk_GstClaim.Visible = False : Lbl_Gstclaim.Visible = False

                End If

                ' The GST claim label uses the entry-date label's column and width, right-aligned.
                ' It takes the checkbox's current top, so the two share a row.
                With Lbl_Gstclaim
                    .Parent = Pan_Top
                    .Left = LblEntryDate.Left
                    .Text = "Claim GST  "
                    .Top = Chk_GstClaim.Top : .Font = New Font("verdana", 8, FontStyle.Bold)
                    .Width = LblEntryDate.Width : .TextAlign = ContentAlignment.MiddleRight
                End With
                With Chk_GstClaim
                    .Parent = Pan_Top
                    .Left = TxtAdjustRefNo.Left
                    .Text = "" : .Top = Lbl_Gstclaim.Top
                    .Width = 20
                    ' The checkbox sits in the reference-number column, 20 pixels wide, and its
                    ' changes go to Chk_checkState_Changed.
                    AddHandler .CheckedChanged, AddressOf Chk_checkState_Changed
                End With
                ' The amount label switches to left alignment for both expense types.
                LblAmtRecd.TextAlign = ContentAlignment.MiddleLeft
                With Lbl_Gstnum
                    .Parent = Pan_Top
                    ' GST number starts 10 pixels right of the amount box and takes 15% of
                    ' Pan_Top's width. The rate field follows 5 pixels further at 11%.
                    .Left = TxtAmtRecd.Right + 10
                    .Text = "GST Number  "
                    .Top = LblAmtRecd.Top : .Font = LblAmtRecd.Font
                    .Width = (.Parent.ClientSize.Width) * 0.15
                    .TextAlign = ContentAlignment.MiddleLeft
                End With
                With Txt_GstNum
                    .Parent = Pan_Top
                    .Left = Lbl_Gstnum.Left
                    .Font = TxtAmtRecd.Font
                    .Top = TxtAmtRecd.Top
                    .Width = Lbl_Gstnum.Width
                    .CharacterCasing = CharacterCasing.Upper
                    .BringToFront()
                End With
                With Lbl_GstPerc
                    .Parent = Pan_Top
                    .Left = Lbl_Gstnum.Right + 5
                    .Text = "Gst % "
                    .Top = Lbl_Gstnum.Top : .Font = Lbl_Gstnum.Font
                    .Width = .Parent.ClientSize.Width * 0.11
                    .TextAlign = ContentAlignment.MiddleLeft
                End With
                With Txt_GstPerc
                    .Parent = Pan_Top
                    .Left = Lbl_GstPerc.Left
                    .Font = Txt_GstNum.Font
                    .Top = Txt_GstNum.Top
                    .Width = Lbl_GstPerc.Width
                    .BringToFront()
                End With
                With Lbl_sgst
                    .Parent = Pan_Top
                    .Left = Lbl_Gstnum.Left
                    .Text = "SGST Amt"
                    .Top = LblRemark.Top
                    .Font = Lbl_Gstclaim.Font
                    ' SGST, CGST and IGST share the remark row. Each is one third of the span from
                    ' Lbl_Gstnum.Left to Txt_GstPerc.Right, less 5. With GST number at 400 and 150
                    ' wide, and the rate at 555 and 110 wide, the span is 265: each field is 83
                    ' wide, and they start at 400, 488 and 576.
                    .Width = ((Txt_GstPerc.Right - .Left) / 3) - 5
                    .TextAlign = ContentAlignment.MiddleLeft
                End With
                With Txt_Sgst
                    .Parent = Pan_Top
                    .Left = Lbl_sgst.Left
                    .Font = Lbl_Gstclaim.Font
                    .Top = TxtRemark.Top
                    .Width = Lbl_sgst.Width
                    .BringToFront()
                End With
                With Lbl_Cgst
                    .Parent = Pan_Top
                    .Left = Lbl_sgst.Right + 5
                    .Text = "CGST Amt"
                    .Top = Lbl_sgst.Top
                    .Font = Lbl_Gstclaim.Font
                    .Width = Lbl_sgst.Width
                    .TextAlign = ContentAlignment.MiddleLeft
                End With
                With Txt_cgst
                    .Parent = Pan_Top
                    .Left = Lbl_Cgst.Left
                    .Font = Lbl_Gstclaim.Font
                    .Top = Txt_Sgst.Top
                    .Width = Txt_Sgst.Width
                    .BringToFront()
                End With

                With Lbl_Igst
                    .Parent = Pan_Top
                    .Left = Lbl_Cgst.Right + 5
                    .Text = "IGST Amt"
                    .Top = Lbl_sgst.Top
                    .Font = Lbl_Gstclaim.Font
                    .Width = Lbl_sgst.Width
                    .TextAlign = ContentAlignment.MiddleLeft
                End With
                With Txt_Igst
                    .Parent = Pan_Top
                    .Left = Lbl_Igst.Left
                    .Font = Lbl_Gstclaim.Font
                    .Top = Txt_Sgst.Top
                    .Width = Txt_Sgst.Width
                    .BringToFront()
                End With
                ' Every GST number, rate and tax field starts hidden.
                Lbl_Gstnum.Visible = False
                Lbl_GstPerc.Visible = False
                Lbl_sgst.Visible = False
                Lbl_Cgst.Visible = False
                Lbl_Igst.Visible = False
                Txt_GstNum.Visible = False
                Txt_GstPerc.Visible = False
                Txt_Sgst.Visible = False
                Txt_cgst.Visible = False
                Txt_Igst.Visible = False

                ' TabIndex orders controls among siblings of the same parent. Here it gives
                ' Pan_Bot the order payment type, ledger, cheque date, cheque number.
                CmbPaymType.TabIndex = 0
                CmbBookEntry.TabIndex = 1
                DtpChqDt.TabIndex = 2
                TxtChqNo.TabIndex = 3
                ' For outstanding expenses, invoice number and date follow the amount box in Tab
                ' order, and the remark comes after them.
                If Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Then
                    Txt_Invno.TabIndex = TxtAmtRecd.TabIndex + 1
                    Dtp_Invdate.TabIndex = Txt_Invno.TabIndex + 1
                    TxtRemark.TabIndex = Dtp_Invdate.TabIndex + 1
                End If
            End If
            ' Distributor payment, agent payment and expenses share the bank grid built below.
            ' Only the two payment types also rebuild the discount and remark area.
            If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Agent_Payment Or Prop_Tran_Type = Transaction.Nt_Expenses Then
                If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                    With Lbl_Vouch_Remarks
                        .Parent = Pan_Bot : .Top = 10 : .Left = LblCustname.Left
                        ' The voucher-remarks label spans Pan_Bot with equal margins: Width =
                        ' client width - 2 × Left. With Left 10 and a 1000-pixel panel, it is 980
                        ' wide.
                        .Width = .Parent.ClientSize.Width - (.Left * 2)
                        .Height = 35 : .TextAlign = ContentAlignment.BottomLeft
                        .Font = New Font("Verdana", 10, FontStyle.Bold Or FontStyle.Italic)
                        .Text = ""
                        ' An alpha of 226 makes the text colour slightly transparent.
                        .ForeColor = Color.FromArgb(226, 102, 15, 46)
                        .Visible = True
                    End With

                    With LblAmtCredit : .Parent = Pan_Bot
                        ' The discount row starts four rows up: with Pan_Bot 154 and a 20-pixel
                        ' label, Top = 154 - 100 = 54.
                        .Top = .Parent.ClientSize.Height - (.Height + 5) * 4 : .Left = LblCustname.Left
                        .Height = LblCustname.Height : .Width = 60
                        .Text = "Dis Amt"
                        .Visible = True
                    End With
                    With TxtAmtCredit
                        .Parent = LblAmtCredit.Parent : .Top = LblAmtCredit.Top : .Left = LblAmtCredit.Left + LblAmtCredit.Width + 2 : .Height = LblAmtCredit.Height : .Width = 250 : .Text = "" : .Format = Bp_TextBox.Bp_Text_Format.Amount : .Visible = True : AddHandler .TextChanged, AddressOf TextBox_Changed
                    End With
                    With LblRemark
                        ' The remark label goes 5 pixels under the discount label. Its box is
                        ' three credit-box heights plus 10 tall, 3 × 20 + 10 = 70, so from 79 it
                        ' ends at 149, 5 pixels above the panel's bottom.
                        .Parent = LblAmtCredit.Parent : .Top = LblAmtCredit.Top + LblAmtCredit.Height + 5 : .Left = LblAmtCredit.Left : .Height = LblAmtCredit.Height : .Width = LblAmtCredit.Width
                        .Text = "Remark" : .Visible = True
                    End With
                    With TxtRemark
                        .Parent = LblAmtCredit.Parent : .Top = LblRemark.Top : .Left = TxtAmtCredit.Left : .Height = TxtAmtCredit.Height * 3 + 10 : .Width = 250
                        .Text = "" : .MaxLength = 100 : .Format = Bp_TextBox.Bp_Text_Format.All : .Visible = True
                    End With
                    With LblPaymType
                        ' The payment column starts 10 pixels right of the remark box, on the
                        ' discount row.
                        .Parent = LblAmtCredit.Parent : .Top = .Parent.ClientSize.Height - (.Height + 5) * 4 : .Left = TxtRemark.Left + TxtRemark.Width + 10 : .Height = LblCustname.Height : .Width = 60 : .Visible = True
                    End With
                    With CmbPaymType
                        ' The payment combo ends 10 pixels before LblPending's left edge, which
                        ' was fixed next to TxtPending earlier.
                        .Parent = LblPaymType.Parent : .Top = LblPaymType.Top : .Left = LblPaymType.Left + LblPaymType.Width + 2 : .Height = LblPaymType.Height : .Width = LblPending.Left - .Left - 10 : .Font = New Font(LblPaymType.Font.Name, LblPaymType.Font.Size, FontStyle.Regular) : .Visible = True
                        Fill_PaymType() : AddHandler .KeyDown, AddressOf TextBox_KeyDown : AddHandler .GotFocus, AddressOf Obj_GotFocus : AddHandler .SelectedValueChanged, AddressOf Obj_SelectedValueChanged
                    End With
                    With LblBookEntry : .Parent = LblPaymType.Parent : .Left = LblPaymType.Left : .Top = LblPaymType.Top + LblPaymType.Height + 5 : .Height = LblPaymType.Height : .Width = LblPaymType.Width : .Text = "Ledger" : .Visible = True : End With
                    With CmbBookEntry : .Parent = LblBookEntry.Parent : .Left = CmbPaymType.Left : .Top = LblBookEntry.Top : .Height = CmbPaymType.Height : .Width = CmbPaymType.Width : .Font = New Font(LblPaymType.Font.Name, LblPaymType.Font.Size, FontStyle.Regular) : .Visible = True
                        Fill_Book(1) : AddHandler .KeyDown, AddressOf TextBox_KeyDown : AddHandler .GotFocus, AddressOf Obj_GotFocus : AddHandler .SelectedValueChanged, AddressOf Obj_SelectedValueChanged
                    End With
                End If
                With Dgv_Bank
                    ' The bank grid sits 5 pixels right of the payment combo, just under the
                    ' ledger combo. It takes a quarter of its parent's width and 58 pixels of
                    ' height: a 20-pixel header plus two rows of at least 18 makes 56.
                    .Parent = LblPaymType.Parent : .Left = CmbPaymType.Right + 5 : .Top = CmbBookEntry.Top + CmbBookEntry.Height : .Width = .Parent.Width * 0.25 : .Height = 58

                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    .EnableHeadersVisualStyles = False : .ColumnHeadersHeight = 20
                    .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                    .Font = New Font("verdana", 9, FontStyle.Regular)

                    .MultiSelect = False
                    .AllowUserToAddRows = False : .AllowUserToDeleteRows = False
                    .AllowUserToOrderColumns = False : .AllowUserToResizeColumns = False : .AllowUserToResizeRows = False : .RowHeadersVisible = False
                    ' Rows keep an 18-pixel minimum and scroll bars are off, so only the rows that
                    ' fit the 58-pixel height are shown.
                    .RowTemplate.MinimumHeight = 18
                    .ScrollBars = ScrollBars.None
                    .Restrict_New_Rows = True
                    .Track_Current_Row = True

                    .StandardTab = True
                    .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                    .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                    .CellBorderStyle = DataGridViewCellBorderStyle.Single
                    .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                    .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor
                    .RowHeadersDefaultCellStyle.BackColor = UserColourLabelBackColor
                    .RowHeadersDefaultCellStyle.ForeColor = UserColourLabelForeColor
                    .RowHeadersDefaultCellStyle.SelectionBackColor = UserColourLabelBackColor
                    .RowHeadersDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor
                    .RowsDefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                    .RowsDefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor
                    .BackgroundColor = Pan_Bot.BackColor
                    .GridColor = UserColourGridLineColor
                    .BorderStyle = BorderStyle.None
                    ' Flex_Bank_Cols columns and one row. BringToFront draws the grid over any
                    ' sibling it overlaps.
                    .ColumnCount = Flex_Bank_Cols : .RowCount = 1 : .BringToFront()
                    .ReadOnly = True : .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .Visible = False : .DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Regular)

                    '///Column Bank Name : Bank Name : Format : *****
                    With .Columns(0)
                        ' The bank name and amount columns each take half the grid width. The
                        ' third column, Sno, is hidden at minimum width.
                        .Name = "Flex_Bank_Name" : .HeaderText = "Bank" : .Width = Dgv_Bank.Width / 2 : .Tag = "READONLY"
                    End With

                    '///Column Amount : Amount : Format : *****
                    With .Columns(1)
                        .Name = "Flex_Bank_Amt" : .HeaderText = "Amount" : .Width = Dgv_Bank.Width / 2 : .Tag = "READONLY"
                    End With
                    With .Columns(2)
                        .HeaderText = "Sno" : .Name = "Flex_Bank_Sno" : .Width = .MinimumWidth : .Tag = "DISABLED" : .Visible = False
                    End With
                    ' The names are read back from Columns(Flex_Bank_Sno) and
                    ' Columns(Flex_Bank_Name), so both values must point at columns that exist
                    ' once ColumnCount = Flex_Bank_Cols.
                    .Sno_Name = .Columns(Flex_Bank_Sno).Name : .First_Column = .Columns(Flex_Bank_Name).Name
                End With

                If Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                    ' Payments show the cheque date and number rows under the ledger row, which
                    ' expenses leave hidden.
                    With LblChqDt : .Parent = LblPaymType.Parent : .Left = LblPaymType.Left : .Top = LblBookEntry.Top + LblBookEntry.Height + 5 : .Height = LblPaymType.Height : .Width = LblPaymType.Width : .Text = "Chq Dt" : .Visible = True : End With
                    With DtpChqDt : .Parent = LblChqDt.Parent : .Left = CmbPaymType.Left : .Top = LblChqDt.Top : .Height = CmbPaymType.Height : .Width = 120 : .Visible = True : AddHandler .KeyDown, AddressOf TextBox_KeyDown : AddHandler .GotFocus, AddressOf Obj_GotFocus : AddHandler .ValueChanged, AddressOf Obj_ValueChanged : .Value = Prop_SystemDate : End With
                    With LblChqIssueAmt : .Parent = LblChqDt.Parent : .Left = DtpChqDt.Left + DtpChqDt.Width + 5 : .Top = DtpChqDt.Top : .Height = DtpChqDt.Height : .Width = CmbPaymType.Left + CmbPaymType.Width - .Left : .TextAlign = ContentAlignment.MiddleLeft : .Font = New Font("verdana", 10, FontStyle.Bold) : .ForeColor = Color.Red : End With
                    With LblChqNo : .Parent = LblPaymType.Parent : .Left = LblPaymType.Left : .Top = LblChqDt.Top + LblChqDt.Height + 5 : .Height = LblPaymType.Height : .Width = LblPaymType.Width : .Text = "Chq No" : .Visible = True : End With
                    With TxtChqNo : .Parent = LblChqNo.Parent : .Left = CmbPaymType.Left : .Top = LblChqNo.Top : .Height = CmbPaymType.Height : .Width = DtpChqDt.Width : .Visible = True : End With
                    ' For payments TxtClosing fills the block from TxtPending's left to
                    ' TxtAdjust's right edge, and from the payment row down to TxtAdjust's top.
                    ' With the combo at 54 and TxtAdjust at 121, it is 67 tall. It starts hidden.
                    With TxtClosing : .Parent = LblPaymType.Parent : .Top = CmbPaymType.Top : .Left = TxtPending.Left : .Width = TxtAdjust.Left + TxtAdjust.Width - .Left : .Height = TxtAdjust.Top - .Top : .Font = New Font(TxtAdjust.Font.Name, TxtAdjust.Font.Size + 10, TxtAdjust.Font.Style) : .ForeColor = UserColourBoldBackColor : .TextAlign = ContentAlignment.MiddleCenter : .Visible = False : End With
                    ' The Tab order in Pan_Bot for payments runs discount, remark, payment type,
                    ' ledger, cheque date, cheque number.
                    TxtAmtCredit.TabIndex = 0 : TxtRemark.TabIndex = 1 : CmbPaymType.TabIndex = 2 : CmbBookEntry.TabIndex = 3 : DtpChqDt.TabIndex = 4 : TxtChqNo.TabIndex = 5
                End If
            End If
            If Prop_Tran_Type = Transaction.Nt_voucher_Entry Then
                With TxtAdjust
                    ' Voucher entry moves the two total boxes under Bp_Voucher's Debit and Credit
                    ' columns, with an 18-point font in place of 20.
                    .Height = 28 : .Top = Pan_Bot.ClientSize.Height - .Height - 5
                    .Text = "" : .Font = New Font("Arial", 18, FontStyle.Bold)
                    Dim Rect As Rectangle = Bp_Voucher.GetColumnDisplayRectangle(Bp_Voucher.Columns(FlexVou_Debit).Index, False)
                    .Left = Rect.Left : .Width = Rect.Width
                End With
                With TxtPending
                    .Top = TxtAdjust.Top : .Height = TxtAdjust.Height
                    .Width = TxtAdjust.Width : .Text = "" : .Font = New Font("Arial", 18, FontStyle.Bold)
                    Dim Rect As Rectangle = Bp_Voucher.GetColumnDisplayRectangle(Bp_Voucher.Columns(FlexVou_Credit).Index, False)
                    .Left = Rect.Left : .Width = Rect.Width
                End With

                With LblRemark
                    ' The remark row starts three rows up: with Pan_Bot 100 and a 20-pixel label,
                    ' Top = 100 - 75 = 25.
                    .Parent = Pan_Bot : .Top = .Parent.ClientSize.Height - (.Height + 5) * 3 : .Left = LblCustname.Left
                    .Height = LblCustname.Height : .Width = 60
                    .Text = "Remark"
                    .Visible = True
                End With
                With TxtRemark
                    ' The box is three name-box heights plus 10 tall, 70 pixels for a 20-pixel
                    ' name box, so it ends at 95.
                    .Parent = LblRemark.Parent : .Top = LblRemark.Top : .Left = LblRemark.Left + LblRemark.Width + 2 : .Height = TxtCustName.Height * 3 + 10
                    Dim rect As Rectangle = Bp_Voucher.GetColumnDisplayRectangle(Bp_Voucher.Columns(FlexVou_LedgerName).Index, False)
                    .Width = rect.Left + rect.Width - .Left
                    ' The box's width ends at the ledger name column's right edge. Enter and the
                    ' up and down keys no longer move focus to another control from this box.
                    .Text = "" : .MaxLength = 100 : .Format = Bp_TextBox.Bp_Text_Format.All : .EnterKey_Move_NextControl = False : .DownKey_Move_NextControl = False : .UpKey_Move_NextControl = False : .Visible = True
                End With
            End If

            ' Clears any row the grid shows as selected after its setup.
            Bp_Out.ClearSelection()
            With DtpBillDt : .Value = Prop_SystemDate : End With
            ' MaxDate at the system date blocks entry dates after it; earlier dates stay allowed.
            With DtpEntryDate : .Value = Prop_SystemDate : .MaxDate = Prop_SystemDate : End With
            ' Fill_Chit runs for every transaction type, not only chit receipts.
            Call Fill_Chit()

            If Val(Cfg_Scan_BillNo) = 1 Then
                With TxtScan
                    .Parent = TxtCustName.Parent : .Top = TxtCustName.Top : .Height = TxtCustName.Height : .Font = TxtCustName.Font
                    ' The scan box takes the right quarter of the name box. A 400-pixel name box
                    ' becomes 300 wide, and the scan box is 100 wide at the name's left plus 300.
                    .Width = TxtCustName.Width * 0.25
                    TxtCustName.Width = TxtCustName.Width - .Width
                    .Left = TxtCustName.Left + TxtCustName.Width
                    ' For a collection-management due receipt, the scan box moves to the name's
                    ' left edge instead. The name box shifts 10 pixels right of it, disabled and
                    ' borderless, in 14-point bold on the panel colour, and the remark box is
                    ' hidden.
                    If Val(Cfg_Collection_Management) = 1 And Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                        LblCustname.Text = "Scan :"
                        .Left = TxtCustName.Left
                        TxtCustName.Left = TxtScan.Left + TxtScan.Width + 10
                        TxtCustName.Enabled = False
                        TxtCustName.BorderStyle = BorderStyle.None
                        TxtCustName.BackColor = UserColourBackColor
                        TxtCustName.Font = New Font("Verdana", 14, FontStyle.Bold)
                        TxtRemark.Visible = False
                    End If
                    ' The scan box takes the name box's TabIndex, and the name box leaves the Tab
                    ' order, so Tab reaches the scan box where it used to reach the name.
                    TxtCustName.TabStop = False
                    .TabIndex = TxtCustName.TabIndex
                    .Visible = True : AddHandler .KeyDown, AddressOf TextBox_KeyDown
                    ' TextChanged on the scan box is attached only in bill-status mode.
                    If Val(Cfg_Bill_status) = 1 Then AddHandler .TextChanged, AddressOf TextBox_Changed
                End With
                If Val(Cfg_Bill_status) = 1 Then
                    ' Bill-status mode hides the grid and the amount, reference, date and name
                    ' fields, leaving just the scan box and the status labels.
                    Bp_Out.Visible = False
                    LblAmtRecd.Visible = False : TxtAmtRecd.Visible = False
                    LblAdjustNo.Visible = False : TxtAdjustRefNo.Visible = False : LblEntryDate.Visible = False : DtpEntryDate.Visible = False : TxtCustName.Visible = False
                    With Pan_Top
                        ' Pan_Top grows to 40% of the client height, so Pan_Fill is refitted into
                        ' the gap down to Pan_Bot.
                        .Height = ClientSize.Height * 0.4
                    End With
                    With Pan_Fill
                        .Top = Pan_Top.Top + Pan_Top.Height
                        .Height = Pan_Bot.Top - .Top
                    End With
                    With LblCustname
                        ' The SCAN label fills Pan_Top's width from 20% to 60% of its height. With
                        ' a 300-pixel panel, it runs from 60 to 180.
                        .Top = .Parent.ClientSize.Height * 0.2
                        .Height = .Parent.ClientSize.Height * 0.4
                        .Width = .Parent.ClientSize.Width
                        .Font = New Font("Arial", 50, FontStyle.Regular)
                        .Text = "SCAN"
                        .TextAlign = ContentAlignment.MiddleCenter
                    End With
                    With TxtScan
                        ' The scan box starts under the label, a quarter of the panel wide and
                        ' centred, and keeps 10% of the height free at the bottom. With 300 by
                        ' 1000, it is 250 wide at 375, starts at 180 and is (300 - 180) - 30 = 90
                        ' tall.
                        .Top = LblCustname.Top + LblCustname.Height
                        .Width = .Parent.ClientSize.Width * 0.25
                        .Left = (.Parent.ClientSize.Width - .Width) / 2
                        .Height = (.Parent.ClientSize.Height - .Top) - (.Parent.ClientSize.Height * 0.1)
                        .Font = New Font("Arial", 50, FontStyle.Regular)
                    End With
                    With Lbl_BillStatus_Details
                        .Parent = Pan_Fill
                        .Width = .Parent.ClientSize.Width
                        .Height = 48 : .Left = 0
                        ' The status labels stack upward from Pan_Fill's bottom, each ending where
                        ' the next begins. With a 400-pixel panel, details sits at 352, customer
                        ' name at 304 and sub-status at 256.
                        .Top = .Parent.ClientSize.Height - .Height
                        .TextAlign = ContentAlignment.TopCenter
                        .Font = New Font("Verdana", 24, FontStyle.Bold)
                        .Text = ""
                        .BackColor = Color.Transparent
                    End With
                    With Lbl_BillStatus_CustName
                        .Parent = Pan_Fill
                        .Width = .Parent.ClientSize.Width
                        .Height = 48 : .Left = 0
                        .Top = Lbl_BillStatus_Details.Top - .Height
                        .TextAlign = ContentAlignment.TopCenter
                        .Font = New Font("Verdana", 14, FontStyle.Bold)
                        .Text = ""
                        .BackColor = Color.Transparent
                    End With
                    With Lbl_BillStatus_SubStatus
                        .Parent = Pan_Fill
                        .Width = .Parent.ClientSize.Width
                        .Height = 48 : .Left = 0
                        .Top = Lbl_BillStatus_CustName.Top - .Height
                        .TextAlign = ContentAlignment.TopCenter
                        .Font = New Font("Arial", 20, FontStyle.Bold)
                        .Text = ""
                        .BackColor = Color.Transparent
                    End With
                    With Lbl_BillStatus_Status
                        .Parent = Pan_Fill
                        .Width = .Parent.ClientSize.Width
                        ' The main status label is as tall as the distance from sub-status to the
                        ' panel bottom and ends at sub-status's top. With the numbers above, it is
                        ' 400 - 256 = 144 tall and starts at 112, as tall as the three labels
                        ' under it together.
                        .Height = .Parent.ClientSize.Height - Lbl_BillStatus_SubStatus.Top
                        .Left = 0
                        .Top = Lbl_BillStatus_SubStatus.Top - .Height
                        .TextAlign = ContentAlignment.TopCenter
                        .Font = New Font("Verdana", 70, FontStyle.Bold)
                        .Text = ""
                        .BackColor = Color.Transparent
                        .ForeColor = Color.Blue
                    End With
                Else
                    If Val(Cfg_Collection_Management) = 1 And Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                        ' Without bill-status mode, a collection-management due receipt hides the
                        ' amount box and reuses existing labels as caption and value pairs on the
                        ' header rows.
                        TxtAmtRecd.Visible = False
                        With LblAmtRecd
                            ' "Date :" is followed by LblRemark as its value, "No :" (LblChit) by
                            ' LblEntryDate, and "Amount :" (LblBookEntry) by LblPaymType in
                            ' 20-point Arial.
                            .Top = LblAdjustNo.Top : .Left = TxtCustName.Left + TxtCustName.Width + 10
                            .Width = 100
                            .Text = "Date :"
                            .TextAlign = ContentAlignment.MiddleRight
                            .Font = New Font("Verdana", 8, FontStyle.Bold)
                        End With
                        With LblRemark
                            .Visible = True : .Parent = LblAmtRecd.Parent : .Top = LblAmtRecd.Top : .Height = LblAmtRecd.Height : .Left = LblAmtRecd.Left + LblAmtRecd.Width : .Width = 200
                            .TextAlign = ContentAlignment.MiddleLeft : .Text = "" : .Font = New Font("Verdana", 10, FontStyle.Regular)
                        End With
                        With LblChit
                            .Visible = True : .Parent = LblAmtRecd.Parent : .Top = LblAmtRecd.Top : .Height = LblAmtRecd.Height : .Left = LblRemark.Left + LblRemark.Width + 10 : .Width = 80
                            .TextAlign = ContentAlignment.MiddleRight : .Text = "No :" : .Font = New Font("Verdana", 8, FontStyle.Bold)
                        End With
                        With LblEntryDate
                            .Visible = True : .Parent = LblAmtRecd.Parent : .Top = LblAmtRecd.Top : .Height = LblAmtRecd.Height : .Left = LblChit.Left + LblChit.Width : .Width = 180
                            .TextAlign = ContentAlignment.MiddleLeft : .Text = "" : .Font = New Font("Verdana", 10, FontStyle.Regular)
                        End With

                        With LblBookEntry
                            .Visible = True : .Parent = LblAmtRecd.Parent : .Top = LblCustname.Top : .Height = LblAmtRecd.Height : .Left = LblAmtRecd.Left : .Width = LblAmtRecd.Width
                            .TextAlign = ContentAlignment.MiddleRight : .Text = "Amount :" : .Font = New Font("Verdana", 8, FontStyle.Bold)
                        End With
                        With LblPaymType
                            .Visible = True : .Parent = LblAmtRecd.Parent : .Top = LblBookEntry.Top - 5 : .Height = LblAmtRecd.Height + 5 : .Left = LblRemark.Left : .Width = LblRemark.Width
                            .TextAlign = ContentAlignment.MiddleLeft : .Text = "" : .Font = New Font("Arial", 20, FontStyle.Bold)
                        End With
                        With Bp_Voucher
                            ' Bp_Voucher goes 1 pixel right of Bp_Out and takes the rest of their
                            ' shared parent's width at Bp_Out's height, read-only and skipped by
                            ' Tab.
                            .Parent = Bp_Out.Parent : .Dock = DockStyle.None : .Left = Bp_Out.Left + Bp_Out.Width + 1 : .Top = Bp_Out.Top : .Width = .Parent.ClientSize.Width - .Left
                            .Height = Bp_Out.Height : .TabStop = False : .ReadOnly = True : .Visible = True
                            ' The columns keep their FlexVou_ names but get new captions: ledger
                            ' code shows Counter, ledger name No, debit Amount and credit Time.
                            ' Code that reads them by name gets these values. The visible widths
                            ' are 0.1 + 0.2 + 0.2 + 0.3 + 0.2 = 1.0 of Bp_Voucher's width.
                            .ColumnCount = FlexVou_Cols
                            '///Column Sno : No Caption : Format : *****
                            With .Columns(0)
                                .Name = FlexVou_Sno : .HeaderText = "Sno" : .Tag = "DISABLED" : .Width = Bp_Voucher.Width * 0.1
                                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            End With
                            '///Column Dr Cr : No Caption : Format : *****
                            With .Columns(1)
                                .Name = FlexVou_DrCr : .HeaderText = "" : .Tag = "DISABLED" : .Visible = False
                                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            End With
                            With .Columns(2)
                                .Name = FlexVou_LedgerCode : .HeaderText = "Counter" : .Tag = "DISABLED" : .Width = Bp_Voucher.Width * 0.2
                                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            End With
                            '///Column Ledger Name : No Caption : Format : *****
                            With .Columns(3)
                                .Name = FlexVou_LedgerName : .HeaderText = "No" : .Tag = "TABSTOP" : .Width = Bp_Voucher.Width * 0.2
                                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            End With
                            '///Column Balance : No Caption : Format : *****
                            With .Columns(4)
                                .Name = FlexVou_LedgerBalance : .HeaderText = "" : .Tag = "DISABLED" : .Visible = False
                                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                                .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Italic)
                            End With
                            '///Column Debit : Amount : Format : 0.00
                            With .Columns(5)
                                .Name = FlexVou_Debit : .HeaderText = "Amount" : .Tag = "DISABLED" : .Width = Bp_Voucher.Width * 0.3
                                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            '///Column Credit : Time
                            With .Columns(6)
                                .Name = FlexVou_Credit : .HeaderText = "Time" : .Tag = "DISABLED" : .Width = Bp_Voucher.Width * 0.2
                                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            ' The current cell is placed on First_Column in row 0.
                            .Sno_Name = FlexVou_Sno : .First_Column = FlexVou_LedgerName : .CurrentCell = .Item(.First_Column, 0)
                        End With
                        ' TxtOpening sits on the totals row at the list's left edge, 120 pixels
                        ' wide.
                        With TxtOpening : .Parent = TxtAdjust.Parent : .Height = TxtAdjust.Height : .Top = TxtAdjust.Top : .Text = "" : .TextAlign = ContentAlignment.MiddleLeft : .Font = New Font("Arial", 12, FontStyle.Bold)
                            Dim Rect As Rectangle = Bp_Voucher.GetColumnDisplayRectangle(Bp_Voucher.Columns(FlexVou_LedgerName).Index, False) : .Left = Bp_Voucher.Left : .Width = 120 : .Visible = True
                        End With

                        With TxtClosing : .Parent = TxtAdjust.Parent : .Height = TxtAdjust.Height : .Top = TxtAdjust.Top : .Text = "" : .TextAlign = ContentAlignment.MiddleRight : .Font = New Font("Arial", 12, FontStyle.Bold)
                            ' TxtClosing runs from TxtOpening's right end to the Amount column's
                            ' right edge. The rectangle is in grid coordinates, so Bp_Voucher.Left
                            ' is added. With the list at 701 and 299 wide, Amount ends 240 into
                            ' the grid, so TxtClosing starts at 821 and is 701 + 240 - 821 = 120
                            ' wide.
                            Dim Rect As Rectangle = Bp_Voucher.GetColumnDisplayRectangle(Bp_Voucher.Columns(FlexVou_Debit).Index, False) : .Left = TxtOpening.Left + TxtOpening.Width : .Width = Bp_Voucher.Left + (Rect.Left + Rect.Width) - .Left : .Visible = True
                        End With

                        With Pgbar
                            .Parent = TxtOpening.Parent : .Top = TxtOpening.Top
                            ' The progress bar covers the same row across the full list width and
                            ' starts hidden.
                            .Left = Bp_Voucher.Left : .Height = TxtOpening.Height : .Width = Bp_Voucher.Width : .Style = ProgressBarStyle.Continuous : .BringToFront() : .Visible = False
                        End With

                        ' Fill_Pending_Bills runs once right away in both branches. A positive
                        ' setting also starts Timer_Refresh with the setting as seconds: 30 gives
                        ' 30000 milliseconds.
                        If Val(Cfg_Allow_Refresh_Pending_Bills) > 0 Then
                            Fill_Pending_Bills()
                            Timer_Refresh.Interval = 1000 * Val(Cfg_Allow_Refresh_Pending_Bills)
                            Timer_Refresh.Start()
                        Else
                            Fill_Pending_Bills()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception stops the layout at the failing step, leaving the controls after it as
            ' they were, and is reported through ShowErrorMsg with the form name and "DesignForm".
            ' Nothing is rethrown, so the caller carries on with a partly laid-out form.
            Call ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

End Class
