' Resets and lays out a multi-purpose form according to the transaction type held in
' Prop_Tran_Type. ClearAll is the central routine: it picks one branch per type, empties that
' type's boxes, rebuilds its grids (usually as one row with serial 1), and moves the focus. Some
' branches then call the form's fill routines or Align_Gift_Voucher_Creation to reload data or
' rearrange controls. It also resets form-level state that other code reads: ActionType, LrNo,
' Chq_Action, Giftvoucher_Type and Gondola_Number. Visible_Gridview and the Shown handler adjust
' which grid is visible and which box has the focus, and every method reports its exceptions
' through ShowErrorMsg instead of raising them.
Option Strict Off
Option Explicit On

Partial Public Class FrmHomeDelivery
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' After any call, exactly one of the two grids is visible: True shows the acknowledgement
    ''' detail grid and hides the delivery grid, and False does the reverse.
    ''' </summary>
    Private Sub Visible_Gridview(Ack_Isvisible As Boolean)
        Try
            If Ack_Isvisible Then
                Dgv_AckDtl.Visible = True
                Dgv_Deliv.Visible = False
            Else
                Dgv_AckDtl.Visible = False
                Dgv_Deliv.Visible = True
            End If

        Catch ex As Exception
            ' Errors are reported with the form and method name and go no further, so callers
            ' continue as if the call had returned normally.
            Call ShowErrorMsg(Me.Name, "Visible_Gridview", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Once the form is shown, the box the clear screen starts from takes the focus (Load's ClearAll
    ''' gives it before the form can take it): the type for home delivery, the product for the repack
    ''' selling prices, else the name box.
    ''' </summary>
    Private Sub FrmHomeDelivery_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Select Case Prop_Tran_Type
                Case ClsTransaction.Transaction.Nt_Home_Delivery : CmbType.Focus()
                Case ClsTransaction.Transaction.Nt_Repack_AutoFix_Selling : TxtItemName.Focus()
                ' Shown runs after Load, so this focus replaces whatever ClearAll chose during
                ' Load; for every type not listed, such as the LR types whose ClearAll focuses
                ' GrpFuncKey, the name box ends up focused.
                Case Else : TxtDistName.Focus()
            End Select
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "FrmHomeDelivery_Shown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Confirm asks the user first and also selects the fuller reset in the home delivery and price
    ''' confirm branches. Clear_Grid is read only by the return request and stock allocation
    ''' branches. A type with no branch here only has ActionType reset.
    ''' </summary>
    Private Sub ClearAll(Confirm As Boolean, Optional Clear_Grid As Boolean = False)
        Try
            If Confirm Then
                ' Answering No leaves the screen and ActionType untouched.
                If Bp_Confirm("Do you want to clear the screen ?", "Clear Screen", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then Exit Sub
            End If
            ' Cleared before branching, so no branch starts with a pending action from earlier
            ' work.
            ActionType = ""

            ' With Confirm, home delivery goes back to the first type and refills the bill list.
            ' Without it, only the existing grid rows are dropped. The search text is cleared in
            ' both cases.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Home_Delivery Then
                If Confirm Then
                    CmbType.SelectedIndex = 0
                    Fill_Deliv_Bills(0)
                    CmbType.Focus()
                Else
                    ' RowCount is assigned only when rows exist, so an already empty grid is not
                    ' touched.
                    If Dgv_Deliv.RowCount > 0 Then Dgv_Deliv.RowCount = 0
                End If
                TxtSearch.Text = ""
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Purchase_Acknowledgement Then
                ' For purchase acknowledgement, the distributor is cleared and its name box
                ' unlocked, every address value cell is blanked, the entry grid is rebuilt, the
                ' pending list is reloaded, and the acknowledgement grid is shown.
                TxtDistCode.Text = ""
                TxtDistName.Text = ""
                TxtDistName.ReadOnly = False
                With Dgv_Address
                    For N As Integer = 0 To .RowCount - 1
                        .Item(FlexAd_Value, N).Value = ""
                    Next
                End With
                Dgv_Deliv.Clear_Rows(0, FlexPa_Sno)
                ' Dropping to zero rows and then adding one leaves a single fresh row, whose
                ' serial cell is set to 1 next. Most branches below repeat this pattern.
                Dgv_Deliv.RowCount = 0
                Dgv_Deliv.RowCount = 1
                Dgv_Deliv.Item(FlexPa_Sno, 0).Value = 1

                Call Fill_PurAck_Pending()

                TxtDistName.Focus()
                ' Shows Dgv_AckDtl and hides Dgv_Deliv.
                Visible_Gridview(True)
                If ActionType = "" Then Lblformhead.Text = "Purchase Acknowledgement"
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Lr_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Lr_Pickup Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Lr_Receiving Then
                Txt_Trnspt.Text = ""
                Txt_Trnsptcode.Text = ""
                TxtDistCode.Text = ""
                TxtDistName.Text = ""

                Txt_LrNo.Text = ""
                ' The LR number variable is zeroed together with its text box, so the form holds
                ' no LR selection.
                LrNo = 0

                Txt_No_of_Packages.Text = ""
                Txt_FreightAmt.Text = ""
                TxtDistName.ReadOnly = False
                Txt_Trnspt.ReadOnly = False
                With Dgv_Address
                    For N As Integer = 0 To .RowCount - 1
                        .Item(FlexAd_Value, N).Value = ""
                    Next
                End With
                With Dgv_Deliv
                    .RowCount = 0
                    .RowCount = 1
                    .Item(FlexLr_Sno, 0).Value = 1
                End With
                ' Focus goes to the function-key group instead of a text box.
                GrpFuncKey.Focus()
                If ActionType <> "" Then Lblformhead.Text = "Lr Entry"
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_AutoFix_Selling Then
                TxtDistCode.Text = ""
                TxtDistName.Text = ""
                TxtItemCode.Text = ""
                TxtItemName.Text = ""
                CmbBrand.Text = ""
                CmbMfr.Text = ""
                CmbMaj.Text = ""
                CmbMin.Text = ""
                CmbInt.Text = ""
                Dgv_Deliv.Tag = ""
                Call Fill_Single_Row_Data()
                Call Make_Filter_Enabled(True)
                TxtDistName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Repack_AutoFix_Selling Then
                TxtItemCode.Text = ""
                TxtItemName.Text = ""
                Call Fill_Single_Row_Data()
                TxtItemName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Price_Level Then
                TxtDistCode.Text = ""
                TxtDistName.Text = ""
                TxtItemCode.Text = ""
                TxtItemName.Text = ""
                CmbBrand.Text = ""
                CmbMfr.Text = ""
                CmbMaj.Text = ""
                CmbMin.Text = ""
                CmbInt.Text = ""
                Dgv_Deliv.Tag = ""
                Call Fill_Single_Row_Data()
                Call Make_Filter_Enabled(True)
                TxtDistName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockUpdate Then
                If Confirm Then CmbType.SelectedIndex = 0
                Lbl_Date.Visible = False
                DtpDate.Visible = False
                Btn_Update.Enabled = False
                Dgv_Stock.DataSource = Nothing
                Dgv_Stock.Visible = False
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Ledger_Opening_Balance Then
                TxtDistCode.Text = ""
                TxtDistName.Text = ""
                Txt_OpnBalance.Text = ""
                Txt_Adj_amount.Text = ""
                Txt_Adj_amount.Tag = ""
                ' The Dr/Cr combo goes back to its first entry, bill-wise is unchecked, and the
                ' balance box is editable again before the list is refilled with 0.
                CmbDrCr.SelectedIndex = 0
                ChkBillWise.Checked = False
                Txt_OpnBalance.Enabled = True
                Call Fill_Ledger_Opening_Balance(0)
                TxtDistName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_WeighingScale_DataUpload Then
                ' The weighing scale upload grid is rebuilt as one row with its cursor on the
                ' first column, and the grid takes the focus.
                With Dgv_Deliv
                    .RowCount = 0
                    .RowCount = 1
                    .Item(FlexWu_Sno, 0).Value = 1
                    .CurrentCell = .Item(.First_Column, 0)
                    .Focus()
                End With
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_WeighingScale_DataUpload_Config Then
                ' All value cells of the configuration grid are blanked. The cursor is then placed
                ' in the value column on the row whose index is FlexWsd_Type.
                With Dgv_Address
                    For N As Integer = 0 To .RowCount - 1
                        .Item(FlexWsd_Value, N).Value = ""
                    Next
                    .CurrentCell = .Item(FlexWsd_Value, FlexWsd_Type)
                    .Focus()
                End With

                With Dgv_Deliv
                    .RowCount = 0
                    ' Two rows are created but only the first gets a serial. ClearSelection
                    ' removes the highlight from the current cell.
                    .RowCount = 2
                    .Item(FlexWs_Sno, 0).Value = 1
                    .CurrentCell = .Item(.First_Column, 0)
                    .ClearSelection()
                End With
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Cheque_Book Then
                ' Chq_Action goes back to 0 and the fill panel is re-enabled. Both grids are
                ' rebuilt as one numbered row, and the pending grid's current cell is left
                ' unselected.
                Chq_Action = 0
                Pan_Fill.Enabled = True
                TxtDistCode.Text = ""
                TxtDistName.Text = ""
                Txt_Chq_StartNo.Text = ""
                Txt_Chq_StartNo.Tag = ""
                Txt_Chq_Count.Text = ""
                With Dgv_Deliv
                    .RowCount = 0
                    .RowCount = 1
                    .Item(FlexCb_Sno, 0).Value = 1
                    .CurrentCell = .Item(.First_Column, 0)
                End With
                With Dgv_Pending
                    .RowCount = 0
                    .RowCount = 1
                    .Item(FlexCd_Sno, 0).Value = 1
                    .CurrentCell = .Item(.First_Column, 0)
                    .CurrentCell.Selected = False
                End With
                TxtDistName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gift_Voucher_Creation Then
                ' The voucher type goes back to 1 and both dates to today. The layout is then
                ' realigned for type 1 by the call below, so the controls match the reset type.
                Giftvoucher_Type = 1
                TxtDistCode.Text = ""
                TxtDistName.Text = ""
                Txt_Chq_StartNo.Text = ""
                Txt_Chq_StartNo.Tag = ""
                Txt_Chq_Count.Text = ""
                Txt_Prefix.Text = ""
                Txt_Days.Text = ""
                Txt_GiftValue.Text = ""
                DtpFrmDt.Value = System.DateTime.Today
                DtptoDt.Value = System.DateTime.Today
                CmbValid.SelectedIndex = 0
                Txt_totlen.Text = ""
                With Dgv_Deliv
                    .RowCount = 0
                    .RowCount = 1
                    .Item(FlexGv_Sno, 0).Value = 1
                    .CurrentCell = .Item(.First_Column, 0)
                End With
                With Dgv_Pending
                    .RowCount = 0
                    .RowCount = 1
                    .Item(FlexGvd_Sno, 0).Value = 1
                    .CurrentCell = .Item(.First_Column, 0)
                    .CurrentCell.Selected = False
                End With
                Call Align_Gift_Voucher_Creation(1)
                TxtDistName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gift_voucher_Issue Then
                TxtDistCode.Text = ""
                TxtDistName.Text = ""
                TxtSearch.Text = ""
                Txt_Chq_StartNo.Text = ""
                Txt_Chq_StartNo.Tag = ""
                Txt_Chq_Count.Text = ""
                Txt_Prefix.Text = ""
                Txt_GiftValue.Text = ""
                With Dgv_Deliv
                    .Rows.Clear()
                    .RowCount = 0
                End With
                TxtDistName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Batch_Status Then
                TxtItemCode.Text = ""
                TxtItemName.Text = ""
                With Dgv_Deliv
                    .RowCount = 0
                    .RowCount = 1
                    .Item(FlexBs_Sno, 0).Value = 1
                    .CurrentCell = .Item(.First_Column, 0)
                End With
                TxtItemName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Price_Confirm Then
                TxtItemName.Text = ""
                Txt_Inv_Dt.Text = ""
                Txt_Inv_No.Text = ""
                Txt_Inv_Amt.Text = ""
                Txt_Grn_Dt.Text = ""
                Txt_Grn_No.Text = ""
                Txt_Grn_Amt.Text = ""
                ChkBillWise.Checked = False
                ' Or evaluates all three conditions, so the combo item lookup runs even when
                ' Confirm is True. itemdata_id is resolved late-bound under Option Strict Off.
                If Confirm Or Dgv_Deliv.RowCount = 1 Or CmbType.Items(CmbType.SelectedIndex).itemdata_id = Price_Confirm_Type.Pc_Pending_Accounts Then
                    CmbType.Enabled = True
                    CmbType.SelectedIndex = 0
                    Dgv_Deliv.RowCount = 0
                    Dgv_Pending.RowCount = 0
                    Dgv_PrvDtl.RowCount = 0
                    ' The previous-details grid is rebuilt with 10 empty rows rather than one.
                    Dgv_PrvDtl.RowCount = 10
                    CmbType.Focus()
                Else
                    Dim currow As Integer = Dgv_Deliv.CurrentRow.Index
                    Dgv_Deliv.Rows.RemoveAt(Dgv_Deliv.CurrentRow.Index)
                    ' After the removal, the grid's current cell is selected again so that a row
                    ' stays highlighted.
                    Dgv_Deliv.CurrentCell.Selected = True
                End If
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Email_Settings Then
                TxtDistName.Text = ""
                TxtItemName.Text = ""
                Txt_Inv_Dt.Text = ""
                Txt_Inv_No.Text = ""
                Txt_Inv_Amt.Text = ""
                Txt_Grn_Dt.Text = ""
                Txt_Grn_No.Text = ""
                Txt_Grn_Amt.Text = ""
                Dgv_Deliv.RowCount = 0
                ' The grid's Tag is set to -1 here, while other branches set it to an empty
                ' string.
                Dgv_Deliv.Tag = -1
                CmbType.Enabled = True
                CmbType.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_TOT Then
                TxtDistName.Text = ""
                Txt_Tot_Addr1.Text = ""
                Txt_Tot_Addr2.Text = ""
                Txt_Tot_Addr3.Text = ""
                Txt_Tot_Place.Text = ""
                Txt_Tot_City.Text = ""
                Txt_Tot_Tin.Text = ""
                ' The date text is converted to a date under Option Strict Off; day and month are
                ' both 01, so either order reads the same.
                Dtp_Tot_TinStatus.Value = "01/01/1900"
                Txt_Tot_CreditDays.Text = ""
                Txt_Tot_PaymentMode.Text = ""
                Txt_Tot_FoodStand.Text = ""
                Txt_Tot_NonFoodStand.Text = ""
                Txt_Tot_Margin.Text = ""
                Txt_Tot_Margin.Tag = ""
                Txt_Tot_OrderDay.Text = ""
                Txt_Tot_Phone.Text = ""
                Txt_Tot_Phone_SO.Text = ""
                Txt_Tot_Prod_Name.Text = ""
                Txt_Tot_Prod_Name.Tag = ""
                Txt_Tot_RetPolicy.Text = ""
                Txt_Tot_SupplyDay.Text = ""
                Txt_Tot_SupplyTime.Text = ""
                Txt_Tot_Tc.Text = ""
                ' The margin-on combo is reset by value (1), not by index.
                Cmb_Tot_Marginon.SelectedValue = 1
                Chk_Tot_IsConsignment.Checked = False
                TxtDistName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Slab Then
                TxtItemName.Text = ""
                TxtItemCode.Text = ""
                With Dgv_Deliv
                    .RowCount = 0
                    .RowCount = 1
                    .Item(FlexIPl_Sno, 0).Value = 1
                    .CurrentCell = .Item(.First_Column, 0)
                End With
                TxtItemName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Cheque_Deposit Then
                TxtDistName.Text = ""
                TxtDistCode.Text = ""
                With Dgv_Deliv
                    .RowCount = 0
                    .RowCount = 1
                    .Item(FlexChq_Deposit_sno, 0).Value = 1
                    .CurrentCell = .Item(.First_Column, 0)
                End With
                TxtDistName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gondola_Management Then
                TxtDistCode.Text = ""
                TxtDistName.Text = ""
                Txt_GndClosedby.Text = ""
                Txt_GndDealWith.Text = ""
                Txt_GndMonths.Text = ""
                Txt_Gndproduct.Text = ""
                Txt_GndRemarks.Text = ""
                Cmb_GndType.SelectedIndex = 0
                Dt_GndEffectFrm.Value = System.DateTime.Today
                Dt_GndTodt.Value = System.DateTime.Today
                Dt_GndEffectFrm.Value = System.DateTime.Today
                Txt_GndAmt.Text = ""
                ' Gondola_Number is zeroed, so the next save starts without a selected gondola.
                Gondola_Number = 0
                ActionType = ""
                TxtDistName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Return_Request Then
                TxtDistCode.Text = ""
                TxtDistName.Text = ""
                TxtDistCode.Tag = ""
                TxtDistName.Tag = ""
                TxtItemCode.Text = ""
                TxtItemCode.Tag = ""
                Txt_Selling.Tag = ""
                TxtItemName.Text = ""
                TxtItemName.Tag = ""
                Txt_Qty.Text = ""
                Txt_Basic.Text = ""
                Txt_Net.Text = ""
                Txt_Selling.Text = ""
                Txt_Mrp.Text = ""
                TxtItemName.Focus()
                Txt_GndNo.Text = ""
                Txt_Inv_No.Text = ""
                TxtDistName.Enabled = True

                If Clear_Grid Then
                    With Dgv_Deliv
                        .RowCount = 0
                        .RowCount = 1
                        .Item(FlexRR_Sno, 0).Value = 1
                        .CurrentCell = .Item(.First_Column, 0)
                    End With
                End If
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_BatchWise_Eancode Then
                TxtItemCode.Text = ""
                TxtItemName.Text = ""
                Txt_Eancode.Text = ""
                Txt_Selling.Text = ""
                Txt_Selling.Tag = ""
                With Dgv_Deliv
                    .RowCount = 0
                    .RowCount = 1
                    .Item(FlexBE_Sno, 0).Value = 1
                    .CurrentCell = .Item(.First_Column, 0)
                End With
                TxtItemName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockAllocation Then
                ' The branch exits when the grid has one column or none, which leaves every stock
                ' allocation control as it was.
                If Dgv_Deliv.Columns.Count <= 1 Then Exit Sub
                Pan_Top.Enabled = True

                With Dgv_Deliv
                    .CurrentCell = .Item(.First_Column, 0)
                    .RowCount = 0
                    .RowCount = 1
                    ' The column count is cut back to FlexSa_columns, which drops any columns
                    ' beyond that number.
                    .ColumnCount = FlexSa_columns
                    .Item(FlexSa_Sno, 0).Value = 1
                    .CurrentCell = .Item(.First_Column, 0)
                End With

                ' The GRN, distributor and invoice controls are hidden as well as emptied,
                ' including the GRN box's Tag.
                Lbl_Grn_No.Visible = False
                Txt_Grn_No.Visible = False
                Lbl_Dist.Visible = False
                Me.TxtDistName.Visible = False
                Lbl_Inv_No.Visible = False
                Me.Txt_Inv_No.Visible = False
                Lbl_Inv_Dt.Visible = False
                Txt_Inv_Dt.Visible = False
                Lbl_Inv_Amt.Visible = False
                Txt_Inv_Amt.Visible = False
                Me.Txt_Grn_No.Text = ""
                Me.Txt_Grn_No.Tag = ""
                Me.TxtDistName.Text = ""
                Me.Txt_Inv_No.Text = ""
                Txt_Inv_Dt.Text = ""
                Txt_Inv_Amt.Text = ""
                If Clear_Grid Then
                    ' Assigning the index a combo already has raises no change event in WinForms,
                    ' so when it is already 0 the handler is called directly. Otherwise, assigning
                    ' 0 changes the selection.
                    If CmbType.SelectedIndex = 0 Then
                        Obj_SelectedValueChanged(CmbType, New System.EventArgs)
                    Else
                        CmbType.SelectedIndex = 0
                    End If
                    ChkBillWise.Focus()
                End If
            End If
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "ClearAll", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' For type 1, the gift value and validity controls move onto the row of the count label, and
    ''' the start number, prefix, count and total length controls are shown. Any other type moves
    ''' them into the slots of those controls, which are then hidden.
    ''' </summary>
    Private Sub Align_Gift_Voucher_Creation(Voucher_Type As Integer)
        Try
            If Voucher_Type = 1 Then
                With LblGiftValue
                    .Top = Lbl_Chq_Count.Top
                    .Left = LblgfitPrefix.Left
                End With

                With Txt_GiftValue
                    .Top = LblGiftValue.Top
                    ' Controls are chained left to right with 5-pixel gaps. For example, if
                    ' LblGiftValue.Right is 200, the value box's Left becomes 205.
                    .Left = LblGiftValue.Right + 5
                End With

                With LblValid
                    .Top = LblGiftValue.Top
                    .Left = Txt_GiftValue.Right + 5
                End With
                With CmbValid
                    .Top = LblValid.Top
                    .Left = Txt_totlen.Left
                End With
                With Txt_Days
                    .Top = CmbValid.Top
                    .Left = CmbValid.Right + 5
                End With

                ' The from-date sits at the same spot as Txt_Days. The to-date follows it: with
                ' CmbValid.Right at 300 and a from-date width of 100, the from-date's Left is 305
                ' and the to-date's Left is 410.
                With DtpFrmDt
                    .Top = CmbValid.Top
                    .Left = CmbValid.Right + 5
                End With
                With DtptoDt
                    .Top = CmbValid.Top
                    .Left = DtpFrmDt.Left + DtpFrmDt.Width + 5
                End With

                With Lbl_Chq_StartNo
                    .Visible = True
                End With
                With Txt_Chq_StartNo
                    .Visible = True
                End With
                With LblgfitPrefix
                    .Visible = True
                End With
                With Txt_Prefix
                    .Visible = True
                End With
                With Lbl_Chq_Count
                    .Visible = True
                End With
                With Txt_Chq_Count
                    .Visible = True
                End With

                With LblTotLen
                    .Visible = True
                End With
                With Txt_totlen
                    .Visible = True
                End With
            ElseIf Voucher_Type <> 1 Then

                With LblGiftValue
                    ' The top is taken from the label's Tag, converted late-bound, so the Tag must
                    ' hold a number by the time this runs or the conversion is caught as an error.
                    .Top = .Tag
                    .Left = Lbl_Type.Left
                End With

                With Txt_GiftValue
                    .Top = Txt_Chq_StartNo.Top
                    .Left = Txt_Chq_StartNo.Left
                End With

                With LblValid
                    .Top = .Tag
                    ' The left position comes from CmbValid's Tag, which must also hold a number.
                    .Left = CmbValid.Tag
                End With
                With CmbValid
                    .Top = Txt_Prefix.Top
                    .Left = Txt_Prefix.Left
                End With
                With Txt_Days
                    .Top = CmbValid.Top
                    .Left = CmbValid.Right + 5
                End With

                With DtpFrmDt
                    .Top = CmbValid.Top
                    .Left = CmbValid.Right + 5
                End With
                With DtptoDt
                    .Top = CmbValid.Top
                    .Left = DtpFrmDt.Left + DtpFrmDt.Width + 5
                End With

                With Lbl_Chq_StartNo
                    .Visible = False
                End With
                With Txt_Chq_StartNo
                    .Visible = False
                End With
                With LblgfitPrefix
                    .Visible = False
                End With
                With Txt_Prefix
                    .Visible = False
                End With
                With Lbl_Chq_Count
                    .Visible = False
                End With
                With Txt_Chq_Count
                    .Visible = False
                End With

                With LblTotLen
                    .Visible = False
                End With
                With Txt_totlen
                    .Visible = False
                End With
            End If
        Catch ex As Exception
            ' Any layout error is reported here, and controls moved before the failure keep their
            ' new positions.
            Call ShowErrorMsg(Me.Name, "Align_Gift_Voucher_Creation", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


End Class
