' Decides whether the purchase entry on the form may be saved. It returns True only when every
' header, payment and item-grid rule passes, and False at the first rule that fails, after showing
' a message and moving focus to the failing control or grid cell. Checks run top to bottom: the
' action type (cancel, edit or new) first, then invoice header, LR, agent, freight and payment
' rules, then two passes over the item grid, and last a single database check of receipt-note
' balances. Along the way it changes form state: it clears and hides the freight and other-charge
' payable entries when they are not needed, and it strips the new-PO-item marker from grid rows
' once approval is granted. Any exception is caught, reported and turned into False, so a failed
' query or a malformed grid value blocks the save.
Partial Public Class FrmPurchase
    Inherits System.Windows.Forms.Form

#Region "Validation"

    ''' <summary>
    ''' Returns at the first failed check, so header problems are reported before grid problems. The
    ''' receipt-note quantity query runs last because it needs the union built while the grid is
    ''' looped.
    ''' </summary>
    Private Function Validate_Purchase() As Boolean
        Dim Desc As String
        Dim rs As String
        Dim Last_Trans_Date As Date
        Dim BillNo As Long
        Dim Result As String
        Dim DvReceiptNote As New DataView
        Dim Bp_Str As String
        Dim BlnNewItmFound As Boolean
        Dim NewItmFound As Integer = 0
        Dim TotQty As Integer = 0
        Dim dv As New DataView
        Dim D_Tot_Perc As Double = 0
        ' Holds 1 when the terms-of-trade percentage is measured against MRP; any other value
        ' means it is measured against net cost. It and D_Tot_Perc are reset for each grid row.
        Dim D_Tot_PercOn As Integer
        Dim Calc_NetCost As Double = 0
        Dim MRP As Double = 0
        Dim Actual_Percentage As Double = 0
        Dim Percentage As Double = 0

        ' A cancel is checked by Validate_PurchaseCancel alone and skips every rule below. An edit
        ' must pass those same cancel rules first and then all the rest.
        Try
            'Purchase Cancel
            If ActionType.ToUpper = "Cancel".ToUpper Then Return Validate_PurchaseCancel()
            'Purchase Edit
            If ActionType.ToUpper = "Edit".ToUpper Then
                If Validate_PurchaseCancel() = False Then Return False
            End If
            'Purchase New
            If ActionType.ToUpper = String.Empty Then
                ' Only a new entry, with an empty action type, is compared with the last date
                ' recorded for Prop_Voucher_Code. The GRN date may equal that date but may not
                ' come before it.
                Last_Trans_Date = Con.GetValue("Select Tran_Ref_Date from tran_ref_number where Tran_Ref_Id = " & Val(Prop_Voucher_Code))
                If Last_Trans_Date > DtpGrnDt.Value Then
                    ShowMsg(Me.Name, "Date Mismatch", "Please check your GRN Date" & vbCrLf & "Your last GRN date is " & Format(Last_Trans_Date, "dd/MM/yyyy") & "GRN date cannot be less than last transaction date", MsgBoxStyle.Critical)
                    Return False
                End If
            End If

            ' When configuration requires acknowledgement, a new purchase is refused if cell (1,
            ' 0) of Bp_InvTotal reads zero.
            If ActionType = String.Empty And Val(Cfg_Purc_With_Acknowledgement) = 1 And Val(Bp_InvTotal.Item(1, 0).Value) = 0 Then
                Bp_Confirm("<COLOR=Red><B>Purchase cannot be saved without purchase acknowledgement</B></COLOR>", "Empty Acknowledgement", MessageBoxIcon.Exclamation)
                Return False
            End If

            'Distributor can not be empty
            If TxtDistCode.Text = String.Empty Then
                ShowMsg(Me.Name, "Empty Distributor", "Distributor Name cannot be empty", MsgBoxStyle.Critical)
                If (TxtDistName.Enabled = True And TxtDistName.Visible = True) Then TxtDistName.Focus()
                Return False
            End If

            'Invoice Date
            If DtpInvoiceDt.Value > DtpGrnDt.Value Then
                ' Reached only when the invoice date is later than the GRN date; an invoice dated
                ' the same day as the GRN passes.
                ShowMsg(Me.Name, "Invoice Date Mismatch", "Invoice Date cannot be greater than GRN date", MsgBoxStyle.Critical)
                If (DtpInvoiceDt.Enabled = True And DtpInvoiceDt.Visible = True) Then DtpInvoiceDt.Focus()
                Return False
            End If

            'Invoice Number can not be empty
            If Trim(TxtInvoiceNo.Text) = String.Empty Then
                ShowMsg(Me.Name, "Empty Invoice Number", "Invoice Number cannot be Empty", MsgBoxStyle.Critical)
                If (TxtInvoiceNo.Enabled = True And TxtInvoiceNo.Visible = True) Then TxtInvoiceNo.Focus()
                Return False
            End If

            'Duplicate Invoice Number
            BillNo = Con.GetValue("select Purc_Ref_No from Tran_Purc_Head where Purc_Dist_Code = " & Val(TxtDistCode.Text) & " and Purc_Inv_no = '" & Replace(TxtInvoiceNo.Text, "'", "''") & "' and " & Get_FinYear("Purc_Inv_Dt", Cfg_Check_FinYear_Wise, DtpInvoiceDt.Value.ToString("MM/dd/yyyy")) & " and Purc_No <> " & Val(TxtGrnNo.Text) & " and Purc_Status = 1")
            ' Appending an empty string lets Val read an empty lookup result as zero, which means
            ' no other purchase holds this invoice number.
            If Val(BillNo & "") <> 0 Then
                ShowMsg(Me.Name, "Duplicate Invoice Number", "Invoice number already found for this distributor" & vbCrLf & "Purchase No : " & BillNo, MsgBoxStyle.Critical)
                If (TxtInvoiceNo.Enabled = True And TxtInvoiceNo.Visible = True) Then TxtInvoiceNo.Focus()
                Return False
            End If

            'Invoice Amount can not be Zero
            If Val(TxtInvoiceAmt.Text) = 0 Then
                ShowMsg(Me.Name, "Invoice Amount Zero", "Invoice Amount cannot be ZERO", MsgBoxStyle.Critical)
                If (TxtInvoiceAmt.Enabled = True And TxtInvoiceAmt.Visible = True) Then TxtInvoiceAmt.Focus()
                Return False
            End If

            ' Counts whole days from the invoice date to today. An invoice dated 35 days back
            ' gives Days = 35, so the user must answer Yes to continue; 30 days or fewer passes
            ' without asking.
            Dim Days As Integer = DateDiff(DateInterval.Day, DtpInvoiceDt.Value, System.DateTime.Today)
            If Days > 30 Then
                Dim Msgresult As MsgBoxResult

                Msgresult = Bp_Confirm("Entered Invoice Date is more then " & Days & " days old. Do you Want to continue ?", "Purchase", MessageBoxIcon.Question, 2, "Yes", "No")
                If Msgresult = MsgBoxResult.No Then Return False
            End If

            'LR Details
            If Val(Txt_LR_No.Tag & "") <> 0 Then
                ' A non-zero tag on the LR number means an LR is attached, and only then do these
                ' LR checks run. Each failure opens the LR panel if it is hidden so the field can
                ' take focus. The cash discount percent in cell (1, 43) must equal the LR figure
                ' exactly.
                If Val(Bp_InvTotal.Item(1, 43).Value & "") <> Val(Txt_LR_Inv_Cash_DiscPerc.Text) Then
                    Bp_Confirm("<SIZE=10>LR invoice Cash Discount <B>" & Format(Val(Txt_LR_Inv_Cash_DiscPerc.Text), Format_AmtWithPaise) & " %</B> mismatch with Total Cash Discount <B>" & Format(Val(Bp_InvTotal.Item(1, 43).Value), "#0.00") & " %</B></SIZE>", "Mismatch", MessageBoxIcon.Exclamation)
                    If Pan_LRdetails.Visible = False Then BtnLRdetails.PerformClick()
                    Txt_LR_Inv_Cash_DiscPerc.Focus()
                    Return False
                End If
                ' Used bundles may be zero only when no bundles are pending, and the next check
                ' stops them exceeding the pending count. With 5 pending, 0 fails and 6 fails,
                ' while 1 to 5 pass.
                If Val(Txt_LR_Inv_Bundles.Text) = 0 And Val(Txt_LR_Pend_Bundles.Text) <> 0 Then
                    Bp_Confirm("<SIZE=10>Used Bundles cannot be empty</SIZE>", "Empty", MessageBoxIcon.Exclamation)
                    If Pan_LRdetails.Visible = False Then BtnLRdetails.PerformClick()
                    Txt_LR_Inv_Bundles.Focus()
                    Return False
                End If
                If Val(Txt_LR_Inv_Bundles.Text) > Val(Txt_LR_Pend_Bundles.Text) Then
                    Bp_Confirm("<SIZE=10>Used Bundles <B>" & Val(Txt_LR_Inv_Bundles.Text) & "</B> cannot be greater than pending bundles <B>" & Val(Txt_LR_Pend_Bundles.Text) & "</B></SIZE>", "Empty", MessageBoxIcon.Exclamation)
                    If Pan_LRdetails.Visible = False Then BtnLRdetails.PerformClick()
                    Txt_LR_Inv_Bundles.Focus()
                    Return False
                End If
                ' An LR freight of zero skips this comparison, so only a non-zero LR freight must
                ' match the freight total in cell (1, 63).
                If Val(Bp_InvTotal.Item(1, 63).Value) <> Val(Txt_LR_Inv_Freight.Text) And Val(Txt_LR_Inv_Freight.Text) <> 0 Then
                    Bp_Confirm("<SIZE=10>LR invoice Freight amount <B>" & Format(Val(Txt_LR_Inv_Freight.Text), Format_AmtWithPaise) & "</B> mismatch with Total freight amount <B>" & Format(Val(Bp_InvTotal.Item(1, 63).Value), Format_AmtWithPaise) & "</B></SIZE>", "Mismatch", MessageBoxIcon.Exclamation)
                    If Pan_LRdetails.Visible = False Then BtnLRdetails.PerformClick()
                    Txt_LR_Inv_Freight.Focus()
                    Return False
                End If
            End If

            ' A zero agent code with typed text means the name was not picked from the list. Text
            ' equal to Agent_Dummy_Code, in any letter case, is accepted without a code.
            If Val(Txt_AgentCode.Text) = 0 And Txt_Agent.Text <> "" And Txt_Agent.Text.ToUpper <> Agent_Dummy_Code.ToUpper Then
                Bp_Confirm("<SIZE=10>Invalid Agent Name <B>" & Txt_Agent.Text & "</B>, Please check and continue ...</SIZE>", "Invalid", MessageBoxIcon.Exclamation)
                If Pan_LRdetails.Visible = False Then BtnLRdetails.PerformClick()
                Txt_Agent.Focus()
                Return False
            End If

            'Freight Payable Amount
            If Val(Bp_InvTotal.Item(1, 63).Value) <> 0 Then
                ' When freight is charged, calculation row 6 of the current formula decides
                ' whether a payable amount is required. A zero or empty Calc_Total makes cell (1,
                ' 102) mandatory; any other value clears and hides the payable entry instead.
                sql = "Select Calc_Total from Mast_Calc_Config where Calc_Formula_No = " & Val(Formul_Id) & " and Calc_Profitperc = 1 and Calc_No = 6"
                Dim Result1 As Boolean = False
                If Val(Con.GetValue(sql) & "") = 0 Then Result1 = True
                If Result1 = True And Val(Bp_InvTotal.Item(1, 102).Value) = 0 Then
                    Bp_Confirm("Freight payable cannot be empty", "Freight", MessageBoxIcon.Information)
                    Show_Freight_Payable_Control(True)
                    Txt_Freight_Payable.Focus()
                    Return False
                ElseIf Result1 = False Then
                    Txt_Freight_Payable.Text = ""
                    Bp_InvTotal.Item(1, 102).Value = 0
                    Show_Freight_Payable_Control(False)
                End If
            Else
                ' With no freight at all, the payable entry is also cleared and hidden so no
                ' leftover value is saved with the purchase.
                Txt_Freight_Payable.Text = ""
                Bp_InvTotal.Item(1, 102).Value = 0
                Show_Freight_Payable_Control(False)
            End If

            'Other Charge Payable Amount
            If Val(Bp_InvTotal.Item(1, 64).Value) <> 0 Then
                ' Mirrors the freight block for other charges, using the total in cell (1, 64),
                ' calculation row 7 and the payable held in cell (1, 104).
                sql = "Select Calc_Total from Mast_Calc_Config where Calc_Formula_No = " & Val(Formul_Id) & " and Calc_Profitperc = 1 and Calc_No = 7"
                Dim Result1 As Boolean = False
                If Val(Con.GetValue(sql) & "") = 0 Then Result1 = True
                If Result1 = True And Val(Bp_InvTotal.Item(1, 104).Value) = 0 Then
                    Bp_Confirm("OtherCharge payable cannot be empty", "Freight", MessageBoxIcon.Information)
                    Show_Packing_Payable_Control(True)
                    Txt_Packing_Payable.Focus()
                    Return False
                ElseIf Result1 = False Then
                    Txt_Packing_Payable.Text = ""
                    Bp_InvTotal.Item(1, 104).Value = 0
                    Show_Packing_Payable_Control(False)
                End If
            Else
                Txt_Packing_Payable.Text = ""
                Bp_InvTotal.Item(1, 104).Value = 0
                Show_Packing_Payable_Control(False)
            End If

            With CmbPayment
                ' Payment type id 1 needs a due date strictly after the GRN date, so a due date
                ' equal to the GRN date fails. Id 2, the cheque case, allows an equal date.
                If Val(.Items(.SelectedIndex).itemdata_id) = 1 Then 'DUE
                    If DtpPaymDate.Value <= DtpGrnDt.Value Then
                        ShowMsg(Me.Name, "Due Date Mismatch", "Due Date should be greater than GRN date", MsgBoxStyle.Critical)
                        If (DtpPaymDate.Enabled = True And DtpPaymDate.Visible = True) Then DtpPaymDate.Focus()
                        Return False
                    End If
                ElseIf Val(.Items(.SelectedIndex).itemdata_id) = 2 Then 'CHEQUE
                    If DtpPaymDate.Value < DtpGrnDt.Value Then
                        ShowMsg(Me.Name, "Cheque Date Mismatch", "Cheque Date should be greater than GRN date", MsgBoxStyle.Critical)
                        If (DtpPaymDate.Enabled = True And DtpPaymDate.Visible = True) Then DtpPaymDate.Focus()
                        Return False
                    End If

                    ' A cheque number must be exactly six characters: "12345" and "1234567" both
                    ' fail, and the length test alone already rejects an empty box.
                    If TxtPaymNo.Text = String.Empty Or TxtPaymNo.Text.Length <> 6 Then
                        ShowMsg(Me.Name, "Invalid Cheque Number", "Please check the Cheque number", MsgBoxStyle.Critical)
                        If (TxtPaymNo.Enabled = True And TxtPaymNo.Visible = True) Then TxtPaymNo.Focus()
                        Return False
                    End If

                    ' A bank entry with id 0 is taken as no bank chosen.
                    If Val(CmbPaymBank.Items(CmbPaymBank.SelectedIndex).itemdata_id) = 0 Then
                        ShowMsg(Me.Name, "Empty Bank Name", "Bank Name cannot be empty for Cheque payment", MsgBoxStyle.Critical)
                        If (CmbPaymBank.Enabled = True And CmbPaymBank.Visible = True) Then CmbPaymBank.Focus()
                        Return False
                    End If

                End If
            End With

            'Cash Payment can not be change for previous day transaction
            If Val(CmbPayment.Tag & "") = 3 Then 'Cash
                ' A Tag of 3 on CmbPayment marks a cash purchase. Such an entry passes only when
                ' the GRN date equals Prop_SystemDate and the selected payment type is still id 3.
                If DtpGrnDt.Value <> Prop_SystemDate.Date Then
                    Bp_Confirm("<SIZE=12><B><COLOR=Red>Previous date Cash payment purchase entry cannot be edited.</COLOR></B></SIZE>", "Cash Payment", MessageBoxIcon.Exclamation)
                    If (CmbPaymBank.Enabled = True And CmbPaymBank.Visible = True) Then CmbPaymBank.Focus()
                    Return False
                End If

                ' Because of the previous check, this is reached only on the system date, so it
                ' catches a switch away from cash on a same-day entry.
                If DtpGrnDt.Value = Prop_SystemDate.Date And Val(CmbPayment.Items(CmbPayment.SelectedIndex).itemdata_id) <> 3 Then
                    ShowMsg(Me.Name, "Cash Payment", "Casdh payment type cannot be changed", MsgBoxStyle.Critical)
                    If (CmbPaymBank.Enabled = True And CmbPaymBank.Visible = True) Then CmbPaymBank.Focus()
                    Return False
                End If
            End If

            With Bp_Item
                ' If the first row has no code, quantity or free quantity, the save is refused
                ' without any message.
                If Val(.Item("Code", 0).Value) = 0 And Val(.Item("Qty", 0).Value) = 0 And Val(.Item("FreeQty", 0).Value) = 0 Then Return False

                ' The first pass stops at the first row lacking a serial number or an item code,
                ' so rows after such a gap are not counted.
                For Dg_Row As Integer = 0 To .RowCount - 1 Step 1
                    ' Counting is done only for purchase and receipt-note transactions, and only
                    ' when cell (1, 8) is non-zero or the Bluetooth scanner setting is 0.
                    If Val(.Item("Sno", Dg_Row).Value) <> 0 And Val(.Item("Code", Dg_Row).Value) <> 0 Then

                        'Receipt Note or Order is Bill wise (All will be cleared in single bill Only)
                        If (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Purchase Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Receipt_Note) And (Val(Bp_InvTotal.Item(1, 8).Value) <> 0 Or Val(Cfg_BlueTooth_Scanner) = 0) Then
                            ' Code -1001 marks a row that was not matched to an item; each such
                            ' row adds one to TotQty.
                            If Val(.Item("Code", Dg_Row).Value) = -1001 Then
                                TotQty = TotQty + 1
                            End If

                            'New Item check(only for order)
                            If InStr(.Item("Old_Details", Dg_Row).Value, "<<NEWPOITEM>>") <> 0 Then
                                ' A row whose Old_Details contains the new-PO-item marker holds an
                                ' item that was not on the order.
                                NewItmFound = NewItmFound + 1
                            End If
                        End If
                    Else
                        Exit For
                    End If
                Next

                'Invalid item check
                If TotQty > 0 Then
                    ' Unmatched items block the save outright, with no approval path, unlike the
                    ' unordered-item case that follows.
                    Bp_Str = "Total <COLOR=Red><SIZE=12><B>" & Val(TotQty) & "</B></SIZE></COLOR> Invalid Items found" & vbLf & vbLf & vbLf & "Please delete those items to continue ..."
                    Bp_Confirm(Bp_Str, "InValid List", MessageBoxIcon.Exclamation)
                    Return False
                End If

                'Unorder PO check
                If NewItmFound > 0 Then
                    Bp_Str = "Total <SIZE=12><B>" & Val(NewItmFound) & "</B></SIZE> Unorder PO Items found" & vbLf & vbLf & vbLf & "Please delete those items or <B>Enter the Password</B> continue ..."
                    Bp_Confirm(Bp_Str, "Unorder List", MessageBoxIcon.Exclamation)
                    ' After the warning, admin approval on right 1000004 lets the save continue.
                    ' The marker is then removed from every leading row so those rows are not
                    ' flagged again, and the remaining checks still run.
                    If Get_Role_Admin_Approval(0, ScreenCode, 1000004, Role_Rights_Dv, False, "", "", MessageBoxIcon.None) = True Then
                        For Dg_Row As Integer = 0 To .RowCount - 1
                            If Val(.Item("Sno", Dg_Row).Value) <> 0 And Val(.Item("Code", Dg_Row).Value) <> 0 Then
                                If InStr(.Item("Old_Details", Dg_Row).Value, "<<NEWPOITEM>>") <> 0 Then
                                    .Item("Old_Details", Dg_Row).Value = Replace(.Item("Old_Details", Dg_Row).Value, "<<NEWPOITEM>>", "")
                                End If
                            Else
                                Exit For
                            End If
                        Next

                    Else
                        Bp_Confirm("<COLOR=Red><SIZE=10><B>You do not have rights to add Unorder PO Items</B></SIZE></COLOR>", "Unorder List", MessageBoxIcon.Exclamation)
                        Return False
                    End If
                End If

                Dim TotSql As String
                ' With a terms-of-trade percentage set, the distributor's per-item overrides are
                ' loaded once into a view sorted by item code, so each row below needs only a row
                ' filter and no query. An item without an override falls back to Prop_TOT_Perc,
                ' and the basis column always comes from Prop_TOT_PercOn.
                If Val(Prop_TOT_Perc) <> 0 Then
                    TotSql = ""
                    TotSql = "Select DistItem_Item_Code, case when DistItem_TOT_Perc <> 0 then DistItem_TOT_Perc else " & Prop_TOT_Perc & " end as DistItem_TOT_Perc, " & Prop_TOT_PercOn & " as DistItem_TOT_OnMRP"
                    TotSql = TotSql & " from Mast_Dist_Item_Dtl"
                    TotSql = TotSql & " where DistItem_Dist_Code = " & Val(TxtDistCode.Text)

                    ' The named table is dropped before refilling so rows left from an earlier
                    ' validation are not mixed in.
                    Con.Remove_DataTable("Validate_TOT_Perc", False)
                    Con.Fill_DataSet(TotSql, "Validate_TOT_Perc", False)
                    dv = New DataView(Con.Con_DataSet.Tables("Validate_TOT_Perc"), "", "DistItem_Item_Code", DataViewRowState.CurrentRows)
                End If

                ' The second pass also takes rows with no code but with a quantity or a name, so
                ' such rows reach the empty-code checks. It stops at the first row that qualifies
                ' neither way.
                For Dg_Row As Integer = 0 To .RowCount - 1
                    If (Val(.Item("Sno", Dg_Row).Value) <> 0 And Val(.Item("Code", Dg_Row).Value) <> 0) Or _
                       (Val(.Item("Code", Dg_Row).Value) = 0 And (Val(.Item("Qty", Dg_Row).Value) <> 0 Or Trim(.Item("Name", Dg_Row).Value & "") <> String.Empty)) Then

                        Calc_NetCost = Val(.Item("NetCost", Dg_Row).Value)
                        ' When Tax_IE is 0, net cost is recomputed per unit from the line amount
                        ' without tax, with free units included. For example, Net_Amt 118, Tax_Amt
                        ' 18, Qty 8 and FreeQty 2 give (118 - 18) / 10 = 10.
                        If Val(.Item("Tax_IE", Dg_Row).Value) = 0 Then Calc_NetCost = (Val(.Item("Net_Amt", Dg_Row).Value) - Val(.Item("Tax_Amt", Dg_Row).Value)) / (Val(.Item("Qty", Dg_Row).Value) + Val(.Item("FreeQty", Dg_Row).Value))
                        ' A coded row is refused only when quantity, free quantity, billed
                        ' quantity and reference number are all zero; any one of them being
                        ' non-zero lets it through.
                        If Val(.Item("Code", Dg_Row).Value) <> 0 And Val(.Item("Qty", Dg_Row).Value) = 0 And Val(.Item("FreeQty", Dg_Row).Value) = 0 And Val(.Item("Billed_Qty", Dg_Row).Value) = 0 And Val(.Item("RefNo", Dg_Row).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Quantity", "Item quantity cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Qty", Dg_Row)
                            Return False
                        End If

                        If Val(.Item("Code", Dg_Row).Value) = 0 And Val(.Item("Qty", Dg_Row).Value) <> 0 Then
                            ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", Dg_Row)
                            Return False
                        End If

                        If Val(.Item("Code", Dg_Row).Value) = 0 And Trim(.Item("Name", Dg_Row).Value) <> String.Empty Then
                            ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", Dg_Row)
                            Return False
                        End If

                        If Val(.Item("Code", Dg_Row).Value) > 0 And Trim(.Item("Name", Dg_Row).Value) = String.Empty Then
                            ShowMsg(Me.Name, "Empty Item", "Item cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", Dg_Row)
                            Return False
                        End If

                        ' A zero rate is allowed only on a row that has free quantity.
                        If Val(.Item("Rate", Dg_Row).Value) = 0 And Val(.Item("FreeQty", Dg_Row).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Rate", "Rate cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Rate", Dg_Row)
                            Return False
                        End If

                        If Val(.Item("Selling", Dg_Row).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Selling", "Selling price cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Selling", Dg_Row)
                            Return False
                        End If

                        'MRP can not be empty
                        If Val(.Item("Mrp", Dg_Row).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Mrp", "M.R.P cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Mrp", Dg_Row)
                            Return False
                        End If

                        'MRP can not be less than selling price
                        If Val(.Item("Mrp", Dg_Row).Value) < Val(.Item("Selling", Dg_Row).Value) Then
                            ShowMsg(Me.Name, "Invalid Mrp", "M.R.P cannot be less than Selling price", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Mrp", Dg_Row)
                            Return False
                        End If

                        'Selling cannot be less than Net Cost
                        If Val(.Item("Selling", Dg_Row).Value) < Val(Calc_NetCost) Then
                            ShowMsg(Me.Name, "Invalid Selling", "Selling price cannot be less than Net Cost", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Selling", Dg_Row)
                            Return False
                        End If

                        ' The ROI rule applies only when both columns exist in the grid and the
                        ' minimum is non-zero.
                        If .Get_Column_Index("ROI") >= 0 And .Get_Column_Index("Min_ROI") >= 0 Then
                            If Val(.Item("ROI", Dg_Row).Value) < Val(.Item("Min_ROI", Dg_Row).Value) And Val(.Item("Min_ROI", Dg_Row).Value) <> 0 Then
                                ShowMsg(Me.Name, "Minimum ROI%", "ROI % : " & Val(.Item("ROI", Dg_Row).Value) & " cannot be less than minimum ROI % : " & Val(.Item("Min_ROI", Dg_Row).Value) & vbCrLf & " for the Sno. " & Val(.Item("Sno", Dg_Row).Value), MsgBoxStyle.Critical)
                                .CurrentCell = .Item("Rate", Dg_Row)
                                Return False
                            End If
                        End If

                        'Eancode Duplication Validation
                        If .Get_Column_Index("EanCode") >= 0 Then
                            If Trim(.Item("EanCode", Dg_Row).Value) <> String.Empty Then
                                ' Looks for any other item code that already holds the same
                                ' barcode. The current item's own code is excluded, so re-saving
                                ' an item with its own barcode passes.
                                sql = "Select max(Item_Code) from Mast_Item_Eancode where Item_EanCode = '" & Replace(Trim(.Item("EanCode", Dg_Row).Value), "'", "''") & "' and Item_Code <> " & Val(.Item("Code", Dg_Row).Value)
                                Desc = Con.GetValue(sql) & ""
                                If Val(Desc) > 0 Then
                                    sql = "Select Item_Name from Mast_Item where Item_Code = " & Val(Desc)
                                    Desc = Con.GetValue(sql)
                                    ShowMsg(Me.Name, "Duplicate Eancode", "Eancode [" & Trim(.Item("EanCode", Dg_Row).Value) & "]already found for the item " & Trim(Desc), MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("EanCode", Dg_Row)
                                    Return False
                                End If
                            End If
                        End If

                        'Batch No can not be empty
                        If Val(.Item("Qty", Dg_Row).Value) <> 0 Or Val(.Item("FreeQty", Dg_Row).Value) <> 0 Then
                            ' Everything in this block, including batch, date, variant, TOT, book,
                            ' LR tax, HSN and serial checks, runs only for rows with paid or free
                            ' quantity.
                            If Val(.Item("Batch_Conf", Dg_Row).Value) = 1 Then
                                If Trim(.Item("BatchNo", Dg_Row).Value) = String.Empty Then
                                    ShowMsg(Me.Name, "Empty Batch Number", "Batch number cannot be empty", MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("BatchNo", Dg_Row)
                                    Return False
                                End If
                            End If

                            ' "M" or "D" marks the expiry date as required. An empty display text
                            ' fails, and any underscore left in the text is treated as an
                            ' incompletely typed date.
                            If .Item("Exp_Conf", Dg_Row).Value = "M" Or .Item("Exp_Conf", Dg_Row).Value = "D" Then
                                If .Item("Exp_Date_Disp", Dg_Row).Value = "" Then
                                    ShowMsg(Me.Name, "Empty Expiry Date", "Expiry Date cannot be empty", MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("Exp_Date_Disp", Dg_Row)
                                    If .Visible = True And .Enabled = True Then .Focus()
                                    Return False
                                ElseIf InStr(.Item("Exp_Date_Disp", Dg_Row).Value, "_") > 0 Then
                                    ShowMsg(Me.Name, "Invalid Expiry Date", "Expiry Date is invalid", MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("Exp_Date_Disp", Dg_Row)
                                    If .Visible = True And .Enabled = True Then .Focus()
                                    Return False
                                End If
                            End If


                            ' Packed date follows the same rule as expiry: "M" or "D" makes it
                            ' required, and it must be non-empty with no underscore left in it.
                            If .Item("Pkd_Conf", Dg_Row).Value = "M" Or .Item("Pkd_Conf", Dg_Row).Value = "D" Then
                                If .Item("Pkd_Date_Disp", Dg_Row).Value = "" Then
                                    ShowMsg(Me.Name, "Empty Packed Date", "Packed Date cannot be empty", MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("Pkd_Date_Disp", Dg_Row)
                                    If .Visible = True And .Enabled = True Then .Focus()
                                    Return False
                                ElseIf InStr(.Item("Pkd_Date_Disp", Dg_Row).Value, "_") > 0 Then
                                    ShowMsg(Me.Name, "Invalid Packed Date", "Packed Date is invalid", MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("Pkd_Date_Disp", Dg_Row)
                                    If .Visible = True And .Enabled = True Then .Focus()
                                    Return False
                                End If
                            End If

                            ' Variant_Conf is a comma list read by position: brand 0, style 1,
                            ' colour 2, size 3, design 4, gender 5 and material 6. A value above
                            ' zero makes that attribute required, so "1,0,1,0,0,0,0" requires only
                            ' brand and colour. If a position that is read is missing, the
                            ' resulting index error goes to the Catch and becomes False.
                            If Val(.Item("Item_Type", Dg_Row).Value) = 4 And Trim(.Item("Variant_Conf", Dg_Row).Value) <> "" Then
                                'Brand
                                If Val(Trim(.Item("Variant_Conf", Dg_Row).Value).Split(",")(0)) > 0 Then
                                    ' Brand, colour, size, style, gender and material are held as
                                    ' numeric ids, so zero means none chosen. Design is checked as
                                    ' text instead.
                                    If Val(.Item("Var_Brand_Name", Dg_Row).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Brand", "Brand cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Brand_Name", Dg_Row)
                                        If .Visible = True And .Enabled = True Then .Focus()
                                        Return False
                                    End If
                                End If

                                'Colour
                                If Val(Trim(.Item("Variant_Conf", Dg_Row).Value).Split(",")(2)) > 0 Then
                                    If Val(.Item("Var_Colour_Name", Dg_Row).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Colour", "Colour cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Colour_Name", Dg_Row)
                                        If .Visible = True And .Enabled = True Then .Focus()
                                        Return False
                                    End If
                                End If

                                'Design
                                If Val(Trim(.Item("Variant_Conf", Dg_Row).Value).Split(",")(4)) > 0 Then
                                    If Trim(.Item("Var_Design_Code", Dg_Row).Value) = "" Then
                                        ShowMsg(Me.Name, "Invalid Design", "Design cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Design_Code", Dg_Row)
                                        If .Visible = True And .Enabled = True Then .Focus()
                                        Return False
                                    ElseIf Len(Trim(.Item("Var_Design_Code", Dg_Row).Value)) > 20 Then
                                        ' Design text longer than 20 characters after trimming is
                                        ' refused.
                                        ShowMsg(Me.Name, "Invalid Design", "Design length cannot be greater than 20", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Design_Code", Dg_Row)
                                        If .Visible = True And .Enabled = True Then .Focus()
                                        Return False
                                    End If
                                End If

                                'Size
                                If Val(Trim(.Item("Variant_Conf", Dg_Row).Value).Split(",")(3)) > 0 Then
                                    If Val(.Item("Var_Size_Name", Dg_Row).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Size", "Size cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Size_Name", Dg_Row)
                                        If .Visible = True And .Enabled = True Then .Focus()
                                        Return False
                                    End If
                                End If

                                'Style
                                If Val(Trim(.Item("Variant_Conf", Dg_Row).Value).Split(",")(1)) > 0 Then
                                    If Val(.Item("Var_Style_Name", Dg_Row).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Style", "Style cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Style_Name", Dg_Row)
                                        If .Visible = True And .Enabled = True Then .Focus()
                                        Return False
                                    End If
                                End If

                                'Gender
                                If Val(Trim(.Item("Variant_Conf", Dg_Row).Value).Split(",")(5)) > 0 Then
                                    If Val(.Item("Var_Gender_Name", Dg_Row).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Gender", "Gender cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Gender_Name", Dg_Row)
                                        If .Visible = True And .Enabled = True Then .Focus()
                                        Return False
                                    End If
                                End If

                                'Material
                                If Val(Trim(.Item("Variant_Conf", Dg_Row).Value).Split(",")(6)) > 0 Then
                                    If Val(.Item("Var_Material_Name", Dg_Row).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Material", "Material cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Material_Name", Dg_Row)
                                        If .Visible = True And .Enabled = True Then .Focus()
                                        Return False
                                    End If
                                End If

                                'Tag Conf Purchase Duplication Checking
                                If (ActionType = "" And Val(Bp_Item.Item("RefNo", Dg_Row).Value) = 0 Or Val(Bp_Item.Item("Variant_Code", Dg_Row).Value) = 0) Or (ActionType = "" And Prop_From_Tran_Type = ClsTransaction.FromTransaction.Nt_FromSales) Then
                                    ' By And/Or precedence, the condition reads as: a new entry
                                    ' with no reference number, or any entry with variant code 0,
                                    ' or a new entry converted from sales. In those cases, a
                                    ' Variant_ID already on the row means tag numbers could
                                    ' repeat, so the row must be deleted and re-entered.
                                    If Trim(Bp_Item.Item("Variant_ID", Dg_Row).Value) <> "" Then
                                        ShowMsg(Me.Name, "Tag Duplication", "Possible of Tag number duplication, Delete and Re-enter the items", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Material_Name", Dg_Row)
                                        If .Visible = True And .Enabled = True Then .Focus()
                                        Return False
                                    End If
                                End If
                            End If

                            'TOT Percentage
                            If Val(Prop_TOT_Perc) <> 0 Then
                                ' Both values are reset per row so one row's override never
                                ' carries into the next.
                                D_Tot_Perc = 0
                                D_Tot_PercOn = 0
                                dv.RowFilter = "DistItem_Item_Code = " & Val(.Item("Code", Dg_Row).Value)
                                If dv.Count > 0 Then
                                    D_Tot_Perc = Val(dv(0)("DistItem_TOT_Perc") & "")
                                    D_Tot_PercOn = Val(dv(0)("DistItem_TOT_OnMRP") & "")
                                End If
                                If Val(D_Tot_Perc) = 0 Then D_Tot_Perc = Prop_TOT_Perc
                                If Val(D_Tot_PercOn) = 0 Then D_Tot_PercOn = Prop_TOT_PercOn
                                ' The grid's NetCost is used here, not the tax-exclusive figure
                                ' worked out earlier in the loop.
                                Calc_NetCost = Val(Bp_Item.Item("NetCost", Dg_Row).Value)
                                MRP = Val(Bp_Item.Item("Mrp", Dg_Row).Value)

                                ' The margin percent is (MRP - net cost) * 100, divided by MRP or
                                ' by net cost according to the basis, then rounded to two places.
                                ' MRP 100 and net cost 80 give 20.00 on MRP and 25.00 on net cost.
                                Percentage = (Val(MRP) - Val(Calc_NetCost)) * 100
                                Actual_Percentage = Calc_NetCost

                                If Val(D_Tot_PercOn) = 1 Then  'MRP
                                    Actual_Percentage = MRP
                                End If
                                Actual_Percentage = Math.Round((Val(Percentage) / Val(Actual_Percentage)), 2)


                                ' Only a margin short of the required TOT by 0.2 or more fails; a
                                ' higher margin always passes. With TOT 25 on MRP, a margin of
                                ' 20.00 fails (25 - 20 = 5), while 24.85 passes (0.15).
                                If Val(D_Tot_Perc) - Val(Actual_Percentage) >= 0.2 Then
                                    Bp_Confirm("<SIZE=12><COLOR=RED><B>Terms of Trade(TOT)% not tally</B></COLOR></SIZE>" & vbLf & vbLf & vbLf & "<SIZE=10>TOT % should be <B>" & Format(D_Tot_Perc, "#0.00") & "</B> on" & IIf(D_Tot_PercOn = 1, "MRP", "NetCost") & vbLf & vbLf & "Margin% given <COLOR=RED><B>" & Format(Actual_Percentage, "#0.00") & "</B></COLOR> on" & IIf(D_Tot_PercOn = 1, "MRP", "NetCost") & "</SIZE>", "TOT %", MessageBoxIcon.Information)
                                    .CurrentCell = .Item("UD_Id", Dg_Row)
                                    If .Visible = True And .Enabled = True Then .Focus()
                                    Return False
                                End If
                            End If

                            'Tax Percentage not allowed for Book2
                            If Prop_BookTypeCode = 2 And Val(Cfg_Enter_Book2_Tax_Percentage) = 0 Then
                                ' With Book II selected and its tax setting at 0, every quantity
                                ' row must carry a zero tax percent.
                                If Val(.Item("Tax_Perc", Dg_Row).Value) <> 0 Then
                                    Bp_Confirm("<SIZE=10>Tax <B>" & Format(Val(.Item("Tax_Perc", Dg_Row).Value), "#0.00") & "%</B> not valid for Book II," & vbLf & vbLf & "Please make tax percentage ZERO to continue</SIZE>", "Tax not valid", MessageBoxIcon.Exclamation)
                                    .CurrentCell = .Item("UD_Id", Dg_Row)
                                    If .Visible = True And .Enabled = True Then .Focus()
                                    Return False
                                End If
                            End If

                            'Receipt Note Purchased qty cannot be greater than receipt note Bal Qty
                            If Prop_From_Tran_Type = ClsTransaction.FromTransaction.Nt_FromReceiptNote And Bp_InvTotal.Item(1, 18).Value <> "" Then
                                ' Rows taken from a receipt note are collected into one union
                                ' select, one line per row holding its reference, its quantity
                                ' including free units, its name and its grid row index. All
                                ' balances are then checked in a single query after the loop.
                                If rs <> "" Then rs = rs & " union all "
                                rs = rs & "Select " & Val(Bp_Item.Item("RefNo", Dg_Row).Value) & " as RefNo, " & Val(Bp_Item.Item("RefSno", Dg_Row).Value) & " as RefSNo, " & Val(GetQty_wtih_Free(Bp_Item, Dg_Row, Nothing)) & " as Qty, '" & Replace(Trim(Bp_Item.Item("Name", Dg_Row).Value), "'", "''") & "' as ProductName, " & Dg_Row & " as Sno"
                            End If

                            If Val(Txt_LR_No.Tag & "") <> 0 Then
                                ' A non-zero row tax must equal a positive LR tax percent; a row
                                ' tax of zero is allowed.
                                If Val(Txt_LR_Inv_Tax_Perc.Text) > 0 Then
                                    If Val(.Item("Tax_Perc", Dg_Row).Value) <> 0 And Val(.Item("Tax_Perc", Dg_Row).Value) <> Val(Txt_LR_Inv_Tax_Perc.Text) Then
                                        Bp_Confirm("<SIZE=10>Tax <B>" & Format(Val(.Item("Tax_Perc", Dg_Row).Value), "#0.00") & "%</B> mismatch with LR details</SIZE>", "Mismatch", MessageBoxIcon.Exclamation)
                                        .CurrentCell = .Item("UD_Id", Dg_Row)
                                        ' Clicks the LR button only when its panel is showing, the
                                        ' reverse of the header LR checks, before focus moves to
                                        ' the grid.
                                        If Pan_LRdetails.Visible = True Then BtnLRdetails.PerformClick()
                                        If .Visible = True And .Enabled = True Then .Focus()
                                        Return False
                                    End If
                                End If
                            End If

                            If Val(Cfg_Validate_Hsn) = 1 Then
                                ' HSN is refused when blank, made only of zeros, or shorter than
                                ' four characters: "0000" and "12" fail, "1234" passes.
                                If Trim(.Item("HSN_Code", Dg_Row).Value) = "" Or Replace(Trim(.Item("HSN_Code", Dg_Row).Value), "0", "") = "" Or Len(Trim(.Item("HSN_Code", Dg_Row).Value)) < 4 Then
                                    Bp_Confirm("Hsncode Can't be empty for the item of <B>  " & Trim(.Item("Name", Dg_Row).Value) & " </B> ", "Validate Hsncode", MessageBoxIcon.Information)
                                    .CurrentCell = .Item("HSN_Code", Dg_Row)
                                    If .Visible = True And .Enabled = True Then .Focus()
                                    Return False
                                End If
                            End If

                            ' For electronics, Serialized_Avail 2 makes serial details mandatory.
                            If Installed_Business_Type = Relax_Business_Type.Electronics Then
                                If Val(.Item("Serialized_Avail", Dg_Row).Value) = 2 And Trim(.Item("Serial_Details", Dg_Row).Value) = "" Then
                                    Bp_Confirm("Serial number details cannot be empty", "Empty Serial", MessageBoxIcon.Exclamation)
                                    .CurrentCell = .Item("UD_Id", Dg_Row)
                                    If .Visible = True And .Enabled = True Then .Focus()
                                    Return False
                                ElseIf .Item("Serial_Details", Dg_Row).Value <> "" Then
                                    ' Any row with serial details is passed to
                                    ' Duplication_Validation with this GRN number and the row's
                                    ' paid plus free quantity. A non-empty returned text is shown
                                    ' as the failure.
                                    Dim dup = Duplication_Validation(CInt(Val(TxtGrnNo.Text)), .Item("Serial_Details", Dg_Row).Value, Val(.Item("Qty", Dg_Row).Value) + Val(.Item("FreeQty", Dg_Row).Value))
                                    If dup <> "" Then
                                        Bp_Confirm(dup, "Serialized Validation", MessageBoxIcon.Exclamation)
                                        .CurrentCell = .Item("UD_Id", Dg_Row)
                                        If .Visible = True And .Enabled = True Then .Focus()
                                        Return False
                                    End If
                                End If
                            End If
                        End If
                    Else
                        Exit For
                    End If
                Next

                ' rs stays empty unless some row came from a receipt note, so the balance query
                ' runs only for such entries.
                If rs <> "" Then
                    sql = ""
                    ' The balance of each receipt-note line is received plus free, minus what
                    ' other purchases have already taken according to the tracking table. This
                    ' GRN's own tracking rows are left out so an edit is not counted against
                    ' itself, and only rows asking for more than the balance are returned. For
                    ' example, 10 received with 2 free and 5 billed elsewhere leaves 7, so a row
                    ' quantity of 8 comes back with RnQty 7.
                    sql = sql & "select (isnull(PurRn_Recd_Qty, 0) - isnull(Bill_Qty, 0)) RnQty, *"
                    sql = sql & " from (" & rs & ") a"
                    sql = sql & " inner join (Select PurRn_No, PurRn_Sno, (PurRn_Recd_Qty + PurRn_Free_Qty) as PurRn_Recd_Qty from Tran_PurcRn_Dtl with (nolock)) d on PurRn_No = RefNo and PurRn_Sno = RefSNo"

                    sql = sql & " Left outer join ("
                    sql = sql & " Select Source_Tran_No, Source_Tran_Sno, SUM(Target_Tran_Qty) Bill_Qty from Tran_Track_Transaction with (nolock)"
                    sql = sql & " where Source_Type = 'RN' and (Target_Type = 'PURC' and Target_Tran_No <> " & Val(Me.TxtGrnNo.Text) & ")"
                    sql = sql & " group by Source_Tran_No, Source_Tran_Sno"
                    sql = sql & ") Track on PurRn_No = Source_Tran_No and PurRn_Sno = Source_Tran_Sno"
                    sql = sql & " where qty > (isnull(PurRn_Recd_Qty, 0) - isnull(Bill_Qty, 0))"

                    Con.Remove_DataTable("ValidateReceiptNote", False)
                    Con.Fill_DataSet(sql, "ValidateReceiptNote", False)
                    DvReceiptNote = New DataView(Con_DataSet.Tables("ValidateReceiptNote"), "", "", DataViewRowState.CurrentRows)
                    Con.Remove_DataTable("ValidateReceiptNote", False)

                    If DvReceiptNote.Count > 0 Then
                        Bp_Str = "<SIZE=10>Purchase Qty cannot be greater than Receipt Note Qty"
                        Bp_Str = Bp_Str & ", <B>Total Count is " & "<COLOR=Red>" & DvReceiptNote.Count & "</B></COLOR>"

                        Bp_Str = Bp_Str & vbLf & vbLf
                        ' The message lists at most six rows and then adds "..." for the rest,
                        ' while the count shown before the list still reports every row.
                        For i As Integer = 0 To DvReceiptNote.Count - 1
                            If Bp_Str <> "" And i <= 6 Then Bp_Str = Bp_Str & vbLf
                            If i < 6 Then
                                Bp_Str = Bp_Str & DvReceiptNote.Item(i)("ProductName").ToString & " : Purc Qty <B>" & DvReceiptNote.Item(i)("Qty").ToString & "</B>   RN Qty <B>" & DvReceiptNote.Item(i)("RnQty").ToString & "</B>"
                            ElseIf i = 6 Then
                                Bp_Str = Bp_Str & "<B>...</B>"
                            End If
                        Next
                        Bp_Str = Bp_Str & "</SIZE>"

                        Bp_Confirm(Bp_Str, "Qty Mismatch", MessageBoxIcon.Exclamation)
                        ' The Sno alias holds the grid row index, not the Sno column, so focus
                        ' goes straight to the first returned row.
                        If Bp_Str <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", CInt(DvReceiptNote.Item(0)("Sno").ToString))
                        Return False
                    End If
                End If

            End With
        Catch ex As Exception
            ' Any error, such as a failed query or a grid value that cannot be converted, is
            ' reported and counted as a failed validation.
            ShowErrorMsg(Me.Name, "Validate_Purchase", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
        End Try

        ' Reached only when no check returned early.
        Return True
    End Function

#End Region

End Class
