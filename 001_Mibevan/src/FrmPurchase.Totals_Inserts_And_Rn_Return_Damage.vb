' Works out the entry's totals and writes the purchase, receipt note, purchase return and damage
' documents with their stock and outstanding. CalcTotal runs the shared formula engine and then
' rounds the net in totals rows 90 and 91. Sum_Item and Item_Val read line values, which the
' Insert_ and Update_ helpers copy into the writer objects (Purc_Tran, Batch_Tran, Dist_Out_Tran,
' Tracking_Tran) before each database call. Each helper returns "" or an error text. The save
' routines throw on a non-empty text inside one database transaction, so one failing line rolls
' back the whole document. On an edit or cancel, a saved document's stock and outstanding are
' taken back before ActionType lets the new version be written.
Partial Public Class FrmPurchase

#Region "Totals"
    ''' <summary>The hold file and working table of the formula engine (Calc_Total), as the other entry screens hold them.</summary>
    Private XmlDir As String = "", XmlFileName As String = "", Tmp_Tran_Table_Name As String = "Purc_Tran_Process"
    ''' <summary>Add / deduct ledgers of the bill (Tran_Purc_Head_Add_Deduction): kept from the saved bill on an edit.</summary>
    Private Dt_Add_Ded As New DataTable

    ''' <summary>
    ''' Recalculates the lines by the formula and rounds the net: row 90 of the totals grid holds
    ''' the round off, row 91 the rounded net (as the sales screens do). The formulas are those of
    ''' the purchase category 156 (Mast_Formula_Cat_Dtl), as the variant lines' call passes it.
    ''' </summary>
    Private Sub CalcTotal(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String, ByVal Tot_Grid As Bp_dataGridViewTotal,
                          Optional ByVal RefreshTotal As Boolean = False, Optional ByVal HeaderCalculation As Boolean = False, Optional ByVal Formula_Cat_Code As Integer = 156,
                          Optional ByVal InvTot_EditMode As Boolean = False, Optional ByVal InvTot_EditingText As String = "")
        Try
            ' Calc_Total recalculates the lines and the totals grid using the working table and
            ' the hold file. The value from Recall_TmpData, which depends on ActionType and the
            ' source document type, is passed as its last argument.
            Calc_Total(Sender, ColIndex, RowIndex, EditingText, Tot_Grid, Prop_Tran_Type, XmlDir, XmlFileName, Tmp_Tran_Table_Name, RefreshTotal, HeaderCalculation, Formula_Cat_Code, Recall_TmpData(ActionType, Prop_From_Tran_Type))
            Dim Round_Val As Double
            With Tot_Grid
                ' The previous round off is taken back out of the net so that rounding starts from
                ' the unrounded amount. For example, 100.00 with a stored round off of −0.40 gives
                ' 100.40, and the round off is then reset to 0.
                .Item(1, 91).Value = Val(.Item(1, 91).Value & "") - Val(.Item(1, 90).Value & "")
                .Item(1, 90).Value = 0
                ' Rounding uses the configured paise value and rounding option.
                Round_Val = roundedoff(Val(Config_Var_RoundOff_Paise_Value), .Item(1, 91).Value & "", Val(Config_Var_RoundOff_Option_Value))
                ' The rows change only when rounding changes the net. If 100.40 rounds to 100, row
                ' 90 gets −0.40 (rounded to two places) and row 91 gets 100 in the amount format.
                If Round_Val <> Val(.Item(1, 91).Value & "") Then
                    .Item(1, 90).Value = Math.Round(Round_Val - Val(.Item(1, 91).Value & ""), 2)
                    .Item(1, 91).Value = Format(Round_Val, Format_AmtWithPaise)
                End If
                ' The GRN amount box always shows the rounded net.
                TxtGrnAmt.Text = Format(Val(.Item(1, 91).Value & ""), Format_AmtWithPaise)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CalcTotal", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Show_Freight_Payable_Control(ByVal Show As Boolean)
        Txt_Freight_Payable.Visible = Show
    End Sub
    Private Sub Show_Packing_Payable_Control(ByVal Show As Boolean)
        Txt_Packing_Payable.Visible = Show
    End Sub
    ''' <summary>The sum of a line column over the entered rows (0 when the grid has no such column).</summary>
    Private Function Sum_Item(ByVal Column As String) As Double
        ' A layout without the column gives 0 instead of failing.
        If Not Bp_Item.Columns.Contains(Column) Then Return 0
        For I As Integer = 0 To Bp_Item.RowCount - 1
            ' Only lines with a non-zero item Code count. For example, Amount values 50 on an item
            ' line and 20 on a line with no code sum to 50.
            If Val(Bp_Item.Item("Code", I).Value & "") <> 0 Then Sum_Item += Val(Bp_Item.Item(Column, I).Value & "")
        Next
    End Function
    ''' <summary>A line's value of Column; a taxable cost no formula worked out (no Mast_Calc_Config formula) is the line's rate before tax.</summary>
    Private Function Item_Val(ByVal Column As String, ByVal Row As Integer, Optional ByVal Main_Row As DataGridViewRow = Nothing) As Double
        ' A column missing from this grid layout reads as 0.
        If Not Bp_Item.Columns.Contains(Column) Then Return 0
        ' When Main_Row is passed, the value comes from that row object and the Row index is
        ' ignored.
        Item_Val = Val(If(Main_Row IsNot Nothing, Main_Row.Cells(Column).Value, Bp_Item.Item(Column, Row).Value) & "")
        ' An empty or zero TaxableCost falls back to the same line's Rate. For example,
        ' TaxableCost blank and Rate 45.50 gives 45.50. The inner call asks for Rate, so the
        ' fallback happens only once.
        If Item_Val = 0 And Column = "TaxableCost" Then Return Item_Val("Rate", Row, Main_Row)
    End Function
#End Region

#Region "Function keys"
    ''' <summary>Program codes of the screen (ScreenCode * 10 + the key's place): 2 save, 3 clear, 4 exit.</summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Try
            ' When a modifier is held, the FuncKey_Type text is cleared before the action runs.
            If shiftvalue <> 0 Then FuncKey_Type.Text = ""
            ' The key's place is the program code minus ScreenCode * 10. With ScreenCode 12, for
            ' example, program code 122 gives place 2 and runs the save.
            Select Case keyvalue - ScreenCode * 10
                Case 2
                    UpdateData()
                Case 3
                    ClearAll(False, True)
                Case 4
                    ' A Yes answer closes the form here directly.
                    If Bp_Confirm("Do you want to exit ?", "Exit Screen", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then Me.Close()
                    Exit Sub
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FunctionKey_Action", ex, "", MsgBoxStyle.Critical)
        Finally
            ' After any action started with a modifier, the function-key panel goes back to the
            ' unmodified set (0), even when the action failed.
            If shiftvalue <> 0 Then Set_Function_Key(GrpFuncKey, ScreenCode, 0)
        End Try
    End Sub
#End Region

#Region "Validation"
    ''' <summary>A purchase taken to HQ (Notify_Transaction) or settled against a payment may not be cancelled or edited.</summary>
    Private Function Validate_PurchaseCancel() As Boolean
        Try
            ' This wording goes into both of the messages below.
            Dim Act As String = IIf(ActionType.ToUpper = "CANCEL", "cancelled", "edited")
            ' Any Notify_Transaction row of type PUR for this number whose action is not 99 blocks
            ' the edit or cancel.
            If Val(Con.GetValue_Params("Select count(*) from Notify_Transaction where Notify_Tran_No = @P0 and Notify_Tran_Type = 'PUR' and Notify_Action_Taken <> 99", Val(TxtGrnNo.Text)) & "") > 0 Then
                ShowMsg(Me.Name, "Purchase", "Uploaded purchase cannot be " & Act, MsgBoxStyle.Critical)
                Return False
            End If
            ' One matching row is allowed and two or more block. Insert_Dist_Outstanding adds the
            ' bill's own line to Out_Distributor_Dtl.
            If Val(Con.GetValue_Params("Select count(*) from Out_Distributor_Dtl where Out_Ref_No = @P0 and Out_Ref_Type = @P1", Val(TxtGrnNo.Text), Prop_Voucher_Code) & "") > 1 Then
                ShowMsg(Me.Name, "Purchase", "Payment adjusted purchase cannot be " & Act, MsgBoxStyle.Critical)
                Return False
            End If
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_PurchaseCancel", ex, "", MsgBoxStyle.Critical)
            ' A failed check returns False, so an error also blocks the edit or cancel.
            Return False
        End Try
    End Function
    ''' <summary>A receipt note already taken into a purchase (status 2) may not be cancelled or edited.</summary>
    Private Function Validate_PurchaseRnCancel() As Boolean
        Try
            ' A status above 1 blocks. A missing note reads as 0 and is allowed.
            If Val(Con.GetValue_Params("Select PurRn_Status from Tran_PurcRn_Head where PurRn_No = @P0", Val(TxtGrnNo.Text)) & "") > 1 Then
                ShowMsg(Me.Name, "Receipt Note", "Receipt note taken into a purchase cannot be " & IIf(ActionType.ToUpper = "CANCEL", "cancelled", "edited"), MsgBoxStyle.Critical)
                Return False
            End If
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_PurchaseRnCancel", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>A round off of a rupee or more is saved only when the user agrees.</summary>
    Private Function Validate_RoundOff_Amt() As Boolean
        ' A round off below one in either direction is saved without asking. For example, −0.40
        ' passes at once, while 1.20 or −1.00 brings up the question.
        If Math.Abs(Val(Bp_InvTotal.Item(1, 90).Value & "")) < 1 Then Return True
        Return Bp_Confirm("Round off amount is " & Format(Val(Bp_InvTotal.Item(1, 90).Value & ""), Format_AmtWithPaise) & ". Do you want to save ?", "Round Off", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes
    End Function
    ''' <summary>A line's free quantity given on another product (Other_Free_Item holds its code) moves to that product's line.</summary>
    Private Sub Set_FreeItems_to_OtherProducts()
        ' Nothing is moved when the grid has no column for the other free item.
        If Not Bp_Item.Columns.Contains(Flex_OtherFreeItem) Then Exit Sub
        With Bp_Item
            For I As Integer = 0 To .RowCount - 1
                ' Other holds the code of the product the free quantity belongs to.
                Dim Other As Long = Val(.Item(Flex_OtherFreeItem, I).Value & "")
                ' Lines with no other product, or whose other product is their own item, keep
                ' their free quantity.
                If Other = 0 Or Other = Val(.Item("Code", I).Value & "") Then Continue For
                For J As Integer = 0 To .RowCount - 1
                    If J <> I And Val(.Item("Code", J).Value & "") = Other Then
                        .Item("FreeQty", J).Value = Val(.Item("FreeQty", J).Value & "") + Val(.Item("FreeQty", I).Value & "")
                        .Item("FreeQty", I).Value = 0
                        .Item(Flex_OtherFreeItem, I).Value = ""
                        Exit For
                    End If
                Next
            Next
        End With
    End Sub
#End Region

#Region "Purchase"
    Private Function Insert_Purchase_Head(ByVal Purc_Tran As Cls_Tran_Purchase, ByVal Code As Long, ByVal RefCode As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With Purc_Tran
            .Purc_Head_No = Code
            .Purc_Head_RefNo = RefCode
            ' Header amounts come from fixed rows of the totals grid: 0 the acknowledgement
            ' number, 40 basic, 41 item discount, 43/44 cash discount percentage and amount, 54
            ' tax, 63 freight, 64 packing, 90 round off, 91 net, 102/104 freight and packing
            ' payable.
            .Purc_Head_AckNo = Val(Bp_InvTotal.Item(1, 0).Value & "")
            .Purc_Head_BookType = Prop_BookTypeCode
            .Purc_Head_Date = DtpGrnDt.Value.Date
            .Purc_Head_Dist_Code = Val(TxtDistCode.Text)
            .Purc_Head_Inv_Dt = DtpInvoiceDt.Value.Date
            .Purc_Head_Inv_no = Trim(TxtInvoiceNo.Text)
            .Purc_Head_Inv_Amt = Val(TxtInvoiceAmt.Text)
            .Purc_Head_Net_Amt = Val(Bp_InvTotal.Item(1, 91).Value & "")
            .Purc_Head_Basic_Amt = Val(Bp_InvTotal.Item(1, 40).Value & "")
            .Purc_Head_Item_Disc_Amt = Val(Bp_InvTotal.Item(1, 41).Value & "")
            ' Second discounts, cess, levy, TCS and excise have no totals row here and are summed
            ' from the item lines instead.
            .Purc_Head_Item_Disc2_Amt = Sum_Item("Item_Discount_Amt_2")
            .Purc_Head_Vat_Amt = Val(Bp_InvTotal.Item(1, 54).Value & "")
            .Purc_Head_Cess_Amt = Sum_Item("Cess_Amt")
            .Purc_Head_AddlCess_Amt = Sum_Item("Addl_Cess_Amt")
            .Purc_Head_Cash_Disc1_Perc = Val(Bp_InvTotal.Item(1, 43).Value & "")
            .Purc_Head_Cash_Disc1_Amt = Val(Bp_InvTotal.Item(1, 44).Value & "")
            .Purc_Head_Cash_Disc2_Amt = Sum_Item("Cash_Discount_Amt_2")
            .Purc_Head_Freight_Amt = Val(Bp_InvTotal.Item(1, 63).Value & "")
            .Purc_Head_Packing_Amt = Val(Bp_InvTotal.Item(1, 64).Value & "")
            .Purc_Head_LevyTax_Amt = Sum_Item("LevyTax")
            .Purc_Head_TOT_Perc = Prop_TOT_Perc
            .Purc_Head_TOT_onMRP = Prop_TOT_PercOn
            .Purc_Head_Round_Off_Amt = Val(Bp_InvTotal.Item(1, 90).Value & "")
            .Purc_Head_Purchase_Type = Prop_Purchase_Type
            .Purc_Head_Freight_Payable = Val(Bp_InvTotal.Item(1, 102).Value & "")
            .Purc_Head_Packing_Payable = Val(Bp_InvTotal.Item(1, 104).Value & "")
            .Purc_Head_Comp_Code = Comp_Code
            .Purc_Head_Loca_Code = Loca_Code
            .Purc_Head_User_ID = Login_Id
            .Purc_Head_Ctr_Code = Till_Name
            ' LR number, bundle count and agent code are stored as numbers, so any text that is
            ' not numeric becomes 0.
            .Purc_Head_LrNo = Val(Txt_LR_No.Text)
            .Purc_Head_Lr_Bundles_Count = Val(Txt_LR_Inv_Bundles.Text)
            .Purc_Head_AgentCode = Val(Txt_AgentCode.Text)
            .Purc_Head_Tcs_Amt = Sum_Item("Tcs_Amt")
            .Purc_Head_Exduty_Amt = Sum_Item("Excise_Duty_Amt")
            ' The writer's message is returned unchanged: "" or the error text.
            Return .Insert_Purchase_Header(Con)
        End With
    End Function
    Private Function Insert_Purchase_Dtl(ByVal Purc_Tran As Cls_Tran_Purchase, ByVal Row As Integer, ByVal Code As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With Purc_Tran
            ' Each field is read with Item_Val, so missing columns store 0 and a zero taxable cost
            ' stores the rate. BatchDtlId ties the purchase line to its stock posting.
            .Purc_Dtl_Tran_Id = Item_Val("BatchDtlId", Row)
            .Purc_Dtl_No = Code
            .Purc_Dtl_Sno = Item_Val("Sno", Row)
            .Purc_Dtl_Item_Code = Item_Val("Code", Row)
            .Purc_Dtl_Billed_Qty = Item_Val("Billed_Qty", Row)
            .Purc_Dtl_Recd_Qty = Item_Val("Qty", Row)
            .Purc_Dtl_Free_Qty = Item_Val("FreeQty", Row)
            .Purc_Dtl_Cost = Item_Val("Rate", Row)
            .Purc_Dtl_Selling = Item_Val("Selling", Row)
            .Purc_Dtl_Mrp = Item_Val("Mrp", Row)
            .Purc_Dtl_ROI = Item_Val("ROI", Row)
            .Purc_Dtl_Taxable_Cost = Item_Val("TaxableCost", Row)
            .Purc_Dtl_Prev_Tran_Id = Item_Val("PrvBatchDtlId", Row)
            .Purc_Dtl_Formula_Id = Item_Val("Formula_Id", Row)
            .Purc_Dtl_Item_Disc_Perc = Item_Val("Item_Discount_Perc_1", Row)
            .Purc_Dtl_Item_Disc_Amt = Item_Val("Item_Discount_Amt_1", Row)
            .Purc_Dtl_Item_Disc2_Perc = Item_Val("Item_Discount_Perc_2", Row)
            .Purc_Dtl_Item_Disc2_Amt = Item_Val("Item_Discount_Amt_2", Row)
            .Purc_Dtl_Vat_Perc = Item_Val("Tax_Perc", Row)
            .Purc_Dtl_Vat_Amt = Item_Val("Tax_Amt", Row)
            .Purc_Dtl_BasicAmt = Item_Val("Amount", Row)
            .Purc_Dtl_Cess_Amt = Item_Val("Cess_Amt", Row)
            .Purc_Dtl_AddlCess_Amt = Item_Val("Addl_Cess_Amt", Row)
            .Purc_Dtl_Cash_Disc1_Amt = Item_Val("Cash_Discount_Amt_1", Row)
            .Purc_Dtl_Cash_Disc2_Amt = Item_Val("Cash_Discount_Amt_2", Row)
            .Purc_Dtl_TOT_Perc = Prop_TOT_Perc
            .Purc_Dtl_Freight_Amt = Item_Val("Freight", Row)
            .Purc_Dtl_Packing_Amt = Item_Val("Packing_Amt", Row)
            .Purc_Dtl_LevyTax_Amt = Item_Val("LevyTax", Row)
            .Purc_Dtl_Net_Amt = Item_Val("Net_Amt", Row)
            .Purc_Dtl_Conv_Code = Item_Val("Conv_Code", Row)
            .Purc_Dtl_Conv_Qty = Item_Val("Conv_Qty", Row)
            ' A purchase taken from a receipt note stores stock-confirmed 0, because the note
            ' already posted the stock. UpdateEditData skips the stock reversal of such lines.
            .Purc_Dtl_Stock_Conf = IIf(Prop_From_Tran_Type = ClsTransaction.FromTransaction.Nt_FromReceiptNote, 0, 1)
            .Purc_Dtl_Comp_Code = Comp_Code
            .Purc_Dtl_Loca_Code = Loca_Code
            .Purc_Dtl_Tcs_Amt = Item_Val("Tcs_Amt", Row)
            .Purc_Dtl_ExDuty_Amt = Item_Val("Excise_Duty_Amt", Row)
            Return .Insert_Purchase_Detail(Con)
        End With
    End Function
    ''' <summary>One metal (weight) part of a line, as its own batch: Tran_Purc_Dtl_Weight.</summary>
    Private Function Insert_Purchase_Metal_Dtl(ByVal Purc_Tran As Cls_Tran_Purchase, ByVal Main_Row As DataGridViewRow, ByVal Code As Long, ByVal Weight As Object) As String
        With Purc_Tran
            ' Each weight part repeats the main line's id, serial, item and prices.
            .Purc_Dtl_Tran_Id = Val(Main_Row.Cells("BatchDtlId").Value & "")
            .Purc_Dtl_No = Code
            .Purc_Dtl_Sno = Val(Main_Row.Cells("Sno").Value & "")
            .Purc_Dtl_Item_Code = Val(Main_Row.Cells("Code").Value & "")
            ' The weight divided by 1000 becomes the received quantity. For example, 2500 is
            ' stored as 2.5.
            .Purc_Dtl_Recd_Qty = Val(Weight & "") / 1000
            .Purc_Dtl_Cost = Val(Main_Row.Cells("Rate").Value & "")
            .Purc_Dtl_Selling = Val(Main_Row.Cells("Selling").Value & "")
            .Purc_Dtl_Mrp = Val(Main_Row.Cells("Mrp").Value & "")
            Return .Insert_Purchase_Detail_weight(Con)
        End With
    End Function
    ''' <summary>The batch (Mast_Item_Batch) of a line: found or made, with the received stock added; its code goes to BatchSumId.</summary>
    Private Function Update_Batch_Sum(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Row As Integer, ByVal Main_Row As DataGridViewRow, ByVal Code As Long,
                                      ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal Plus_Minus As Integer) As String
        With Batch_Tran
            ' Item code, type, variant and selling type always come from the grid row. MRP,
            ' selling price and quantity come from Main_Row when it is passed.
            .Batch_Head_Item_Code = Item_Val("Code", Row)
            .Batch_Head_ItemType = Item_Val("Item_Type", Row)
            .Batch_Head_Mrp = Item_Val("Mrp", Row, Main_Row)
            .Batch_Head_Selling = Item_Val("Selling", Row, Main_Row)
            .Batch_Head_Variant_Code = Item_Val("Variant_Code", Row)
            ' The batch number is trimmed text, or "" when the layout has no BatchNo column.
            .Batch_Head_Batch_No = If(Bp_Item.Columns.Contains("BatchNo"), Trim(Bp_Item.Item("BatchNo", Row).Value & ""), "")
            ' An expiry or packed date that is missing or not a date is replaced by
            ' DatePharse("01/01/1900", True).
            .Batch_Head_Exp_Dt = If(Bp_Item.Columns.Contains("Exp_Date") AndAlso IsDate(Bp_Item.Item("Exp_Date", Row).Value), Bp_Item.Item("Exp_Date", Row).Value, DatePharse("01/01/1900", True))
            .Batch_Head_Pkd_Dt = If(Bp_Item.Columns.Contains("Pkd_Date") AndAlso IsDate(Bp_Item.Item("Pkd_Date", Row).Value), Bp_Item.Item("Pkd_Date", Row).Value, DatePharse("01/01/1900", True))
            ' A whole line adds quantity plus free quantity, so Qty 10 and FreeQty 2 add 12. A
            ' part passed as Main_Row adds only its own Qty.
            .Batch_Head_Cur_Stock = Item_Val("Qty", Row, Main_Row) + IIf(Main_Row Is Nothing, Item_Val("FreeQty", Row), 0)
            .Batch_Head_Cust_Off = ""
            .Batch_Head_Stock_Class = 1
            .Batch_Head_Book_type = Prop_BookTypeCode
            .Batch_Head_Selling_Type = Item_Val("Selling_Type", Row)
            .Batch_Head_StockPlusMinus = Plus_Minus
            .Batch_Head_Comp_Code = Comp_Code
            .Batch_Head_Loca_Code = Loca_Code
            ' Find_Batch_Summary_Code either finds the batch or makes it. On success its
            ' Batch_Head_Code goes into BatchSumId, which Insert_Batch_Dtl reads next, so this
            ' call must come first.
            Dim Msg As String = .Find_Batch_Summary_Code(Con)
            If Msg = "" Then Bp_Item.Item("BatchSumId", Row).Value = .Batch_Head_Code
            Return Msg
        End With
    End Function
    ''' <summary>The stock posting of a line (Mast_Item_Batch_Dtl) under BatchDtlId.</summary>
    Private Function Insert_Batch_Dtl(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Row As Integer, ByVal Main_Row As DataGridViewRow, ByVal Code As Long, ByVal RefCode As Long,
                                      ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal Plus_Minus As Integer) As String
        With Batch_Tran
            ' Selling price and net cost are read once here and reused for the cost, profit and
            ' ROI fields.
            Dim Selling As Double = Item_Val("Selling", Row, Main_Row), Cost As Double = Item_Val("NetCost", Row, Main_Row)
            .Batch_Dtl_Code = Item_Val("BatchDtlId", Row, Main_Row)
            .Batch_Dtl_Batch_Code = Item_Val("BatchSumId", Row, Main_Row)
            .Batch_Dtl_Item_Code = Item_Val("Code", Row)
            .Batch_Dtl_Tran_Type = Prop_Voucher_Code
            .Batch_Dtl_Tran_Dt = DtpGrnDt.Value.Date
            .Batch_Dtl_Tran_No = Code
            .Batch_Dtl_Tran_RefNo = RefCode
            .Batch_Dtl_Tran_Sno = Item_Val("Sno", Row)
            .Batch_Dtl_Recd_Qty = Item_Val("Qty", Row, Main_Row)
            ' Free quantity is posted only for a whole line. A part (Main_Row) posts its quantity
            ' with no free quantity.
            .Batch_Dtl_Free_Qty = IIf(Main_Row Is Nothing, Item_Val("FreeQty", Row), 0)
            .Batch_Dtl_StockPlusMinus = Plus_Minus
            .Batch_Dtl_Pur_Cost = Cost
            .Batch_Dtl_Pur_Taxable = Item_Val("TaxableCost", Row, Main_Row)
            .Batch_Dtl_Pur_Tax_Amt = Item_Val("Tax_Amt", Row, Main_Row)
            ' Profit is worked out on the selling price and ROI on the cost, and either is 0 when
            ' its divisor is 0. For example, selling 120 and cost 100 give profit 16.67 and ROI
            ' 20.
            .Batch_Dtl_Profit = If(Selling <> 0, Math.Round((Selling - Cost) * 100 / Selling, 2), 0)
            .Batch_Dtl_ROI = If(Cost <> 0, Math.Round((Selling - Cost) * 100 / Cost, 2), 0)
            .Batch_Dtl_Sal_Tax_Amt = Item_Val("Sal_Tax_Amt", Row)
            ' The sale taxable value is the selling price less the sale tax amount. For example,
            ' 118 − 18 = 100.
            .Batch_Dtl_Sal_Taxable = Selling - .Batch_Dtl_Sal_Tax_Amt
            .Batch_Dtl_Comp_Code = Comp_Code
            .Batch_Dtl_Loca_Code = Loca_Code
            Return .Insert_Batch_Detail(Con, True)
        End With
    End Function
    ''' <summary>The variant of a line (Mast_Item_Variant_Dtl): written when it is new, its batch links renewed otherwise.</summary>
    Private Function Insert_Variant_Dtl(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Row As Integer, ByVal Code As Long, ByVal RefCode As Long, ByVal Comp_Code As Integer,
                                        ByVal Loca_Code As Integer, ByVal Plus_Minus As Integer, Optional ByVal Is_Existing As Boolean = False) As String
        Try
            ' V gives 0 when the layout has no such column, and otherwise the numeric value of the
            ' row's cell.
            Dim V As Func(Of String, Object) = Function(C) If(Bp_Item.Columns.Contains(C), Val(Bp_Item.Item(C, Row).Value & ""), 0)
            ' A variant that already exists only has its batch and posting links set to the new
            ' codes.
            If Is_Existing Then
                Con.Execute_Params("Update Mast_Item_Variant_Dtl set Var_BatchSum_Code = @P1, Var_Batchdtl_Code = @P2 where Var_Code = @P0",
                                   V("Variant_Code"), V("BatchSumId"), V("BatchDtlId"))
            Else
                ' A new variant gets an item discount of 0, its trimmed Variant_ID text and the
                ' outlet from TxtBranchCode. The attribute columns go through V, so each one is
                ' stored as the numeric value of its cell.
                Con.Execute_Params("Insert into Mast_Item_Variant_Dtl (Var_Code, Var_Id, Var_Item_Disc_Perc, Var_BatchSum_Code, Var_Item_code, Var_Design_Code, Var_Outlet_Code" &
                                   ", Var_Batchdtl_Code, Var_Brand_Code, Var_Style_Code, Var_Colour_Code, Var_Size_Code, Var_Gender_Code, Var_Material_Code)" &
                                   " values (@P0, @P1, 0, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, @P10, @P11, @P12)",
                                   V("Variant_Code"), Trim(Bp_Item.Item("Variant_ID", Row).Value & ""), V("BatchSumId"), V("Code"), V("Var_Design_Code"), Val(TxtBranchCode.Text),
                                   V("BatchDtlId"), V("Var_Brand_Name"), V("Var_Style_Name"), V("Var_Colour_Name"), V("Var_Size_Name"), V("Var_Gender_Name"), V("Var_Material_Name"))
            End If
            Return ""
        Catch ex As Exception
            ' A database error comes back as text, and the caller decides whether to throw.
            Return ex.Message
        End Try
    End Function
    ''' <summary>One unit-of-measure price of a batch (Mast_Item_UOM_Batch): field 0 marks a saved row, which is updated.</summary>
    Private Function Insert_Item_Uom_Batch(ByVal Batch_Code As Object, ByVal Uom_Code As Object, ByVal Selling As Object, ByVal Mrp As Object, ByVal Ws1 As Object,
                                           ByVal Ws2 As Object, ByVal Ws3 As Object, ByVal Item_Code As Long, ByVal Saved As Object) As String
        ' This helper fills the form's own Purc_Tran.
        With Purc_Tran
            .Purc_Head_Uom_Batch_code = Val(Batch_Code & "")
            .Purc_Head_Uom_code = Val(Uom_Code & "")
            .Purc_Head_Uom_Item_code = Item_Code
            .Purc_Head_Uom_Selling = Val(Selling & "")
            .Purc_Head_Uom_Mrp = Val(Mrp & "")
            .Purc_Head_Uom_Ws1 = Val(Ws1 & "")
            .Purc_Head_Uom_Ws2 = Val(Ws2 & "")
            .Purc_Head_Uom_Ws3 = Val(Ws3 & "")
            ' A non-zero Saved value updates the existing unit price, and 0 or empty inserts a new
            ' one.
            If Val(Saved & "") <> 0 Then Return .Update_Uom_Details(Con)
            Return .Insert_Uom_Detail(Con)
        End With
    End Function
    Private Function Insert_Transaction_Tracking_Dtl(ByVal Tracking_Tran As Cls_Tran_Tracking, ByVal Row As Integer, ByVal Code As Long, ByVal Source_Type As String, ByVal Target_Type As String) As String
        With Tracking_Tran
            .Track_Dtl_Source_Type = Source_Type
            ' The source document and line come from the line's RefNo and RefSno. The target is
            ' this document's number and the line's serial.
            .Track_Dtl_Source_No = Item_Val("RefNo", Row)
            .Track_Dtl_Source_Sno = Item_Val("RefSno", Row)
            .Track_Dtl_Target_Type = Target_Type
            .Track_Dtl_Target_No = Code
            .Track_Dtl_Target_Sno = Item_Val("Sno", Row)
            ' The tracked quantity is quantity plus free quantity. When that is 0, nothing is
            ' written and "" is returned.
            .Track_Dtl_Target_Qty = Item_Val("Qty", Row) + Item_Val("FreeQty", Row)
            If .Track_Dtl_Target_Qty = 0 Then Return ""
            Return .Insert_TranTracking_Detail(Con)
        End With
    End Function
    ''' <summary>The purchase order taken in is closed (status 1).</summary>
    Private Function Update_Purchase_Order_Status(ByVal PurOrd_No As Long) As String
        Try
            ' Every order row with that number is set to status 1.
            Con.Execute_Params("Update Tran_PurcOrd_Head set PurOrd_Status = 1 where PurOrd_No = @P0", PurOrd_No)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>The receipt notes (numbers separated by commas) taken in get status 2.</summary>
    Private Function Update_Receipt_Note_Status(ByVal Rn_Nos As String) As String
        Try
            ' The text is split on commas, and parts whose value is 0 (empty or not numeric) are
            ' skipped. For example, "12,,15" updates notes 12 and 15.
            For Each No As String In Rn_Nos.Split(",")
                If Val(No) <> 0 Then Con.Execute_Params("Update Tran_PurcRn_Head set PurRn_Status = 2 where PurRn_No = @P0", Val(No))
            Next
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Private Function Update_Item_HsnCode(ByVal Item_Code As Long, ByVal Hsn_Code As String) As String
        Try
            ' @P0 is the item code and @P1 the HSN text.
            Con.Execute_Params("Update Mast_Item set Item_Gst_HSN = @P1 where Item_Code = @P0", Item_Code, Hsn_Code)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>The bill's add / deduct ledgers (Dt_Add_Ded: Mad_Code, Mad_Amount, Mad_IsAdd).</summary>
    Private Function Insert_Purchase_Add_Ded(ByVal Code As Long) As String
        Try
            ' One row is written per ledger, and an empty Dt_Add_Ded writes nothing.
            ' UpdateEditData fills it from the saved bill, so an edit writes the same ledgers
            ' again.
            For Each Dr As DataRow In Dt_Add_Ded.Rows
                Con.Execute_Params("Insert into Tran_Purc_Head_Add_Deduction (Mad_Purc_no, Mad_Code, Mad_Amount, Mad_IsAdd) values (@P0, @P1, @P2, @P3)",
                                   Code, Val(Dr("Mad_Code") & ""), Val(Dr("Mad_Amount") & ""), Val(Dr("Mad_IsAdd") & ""))
            Next
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>The add / deduct ledgers of a bill as text (name and amount) and their net value (adds less deducts).</summary>
    Private Sub Get_Add_Ded_Details(ByVal Code As Long, ByRef Details As String, ByRef Value As Double)
        Details = "" : Value = 0
        ' The old table is dropped before the fill so that rows from an earlier call are not mixed
        ' in.
        Con.Remove_DataTable("Purc_Add_Ded_Dtl", False)
        Con.Fill_DataSet_Params("Select Ledger_Name, Mad_Amount, Mad_IsAdd from Tran_Purc_Head_Add_Deduction inner join Mast_Acc_Ledger on Ledger_Code = Mad_Code where Mad_Purc_no = @P0", "Purc_Add_Ded_Dtl", Code)
        For Each Dr As DataRow In Con.Con_DataSet.Tables("Purc_Add_Ded_Dtl").Rows
            ' Ledgers are joined as "name amount" separated by ", ".
            Details &= IIf(Details = "", "", ", ") & Dr("Ledger_Name") & " " & Format(Val(Dr("Mad_Amount") & ""), Format_AmtWithPaise)
            ' IsAdd 1 adds and any other value deducts. For example, an add of 50 and a deduct of
            ' 20 give 30.
            Value += IIf(Val(Dr("Mad_IsAdd") & "") = 1, 1, -1) * Val(Dr("Mad_Amount") & "")
        Next
    End Sub
    ''' <summary>
    ''' Books the lines' quantity against the distributor's running offers (Mast_Dist_Item_Offer) of the
    ''' item for the date: Column (e.g. dist_off_pur_qty) moves by Sign; Reverse turns the sign round.
    ''' </summary>
    Private Function Set_Purchase_Offer(ByVal Tran_Type As String, ByVal Code As Long, ByVal Grid As DataGridView, ByVal Tran_Date As String,
                                        ByVal Column As String, ByVal Sign As String, ByVal Reverse As Boolean) As String
        Try
            ' Reverse swaps the sign, so the same call can undo an earlier booking.
            If Reverse Then Sign = IIf(Sign = "+", "-", "+")
            For I As Integer = 0 To Grid.RowCount - 1
                ' Lines without an item code are skipped.
                If Val(Grid.Item("Code", I).Value & "") = 0 Then Continue For
                ' Column and Sign go straight into the SQL text. The quantity plus free quantity
                ' goes into every offer row of the item whose date range covers Tran_Date.
                Con.Execute_Params("Update Mast_Dist_Item_Offer set " & Column & " = isnull(" & Column & ", 0) " & Sign & " @P1 where Dist_Off_Item_code = @P0" &
                                   " and Dist_Off_From_Date <= @P2 and Dist_Off_To_Date >= @P2", Val(Grid.Item("Code", I).Value & ""),
                                   Val(Grid.Item("Qty", I).Value & "") + Val(Grid.Item("FreeQty", I).Value & ""), CDate(Tran_Date))
            Next
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>The distributor's outstanding for this document (Out_Distributor, and its own line in Out_Distributor_Dtl).</summary>
    Private Function Insert_Dist_Outstanding(ByVal Dist_Out_Tran As Cls_Out_Distributor, ByVal Code As Long, ByVal Seq_No As Long, ByVal RefCode As Long, ByVal Comp_Code As Integer,
                                             ByVal Loca_Code As Integer, ByVal Book_Type As Integer, Optional ByVal Add_Ded_Value As Double = 0, Optional ByVal Add_Ded_Details As String = "") As String
        With Dist_Out_Tran
            ' The distributor, voucher code, dates and number identify the document's outstanding.
            .Purc_Out_Dist_Code = Val(TxtDistCode.Text)
            .Purc_Out_Tran_Type = Prop_Voucher_Code
            .Purc_Out_Date = DtpGrnDt.Value.Date
            .Purc_Out_No = Code
            .Purc_Out_Seq_No = Seq_No
            ' The outstanding amount is the rounded net plus the add/deduct value. For example,
            ' 1000 + 30 = 1030.
            .Purc_Out_Amt = Val(Bp_InvTotal.Item(1, 91).Value & "") + Add_Ded_Value
            .Purc_Out_Dis_Amt = 0
            .Purc_Out_RefDt = DtpInvoiceDt.Value.Date
            ' The reference number is the invoice number, or the RefCode as text when no invoice
            ' number was entered.
            .Purc_Out_RefNo = If(Trim(TxtInvoiceNo.Text) = "", CStr(RefCode), Trim(TxtInvoiceNo.Text))
            .Purc_Out_RefAmt = Val(TxtInvoiceAmt.Text)
            ' The stored payment type is the id of the chosen item (1 credit, 2 cheque, 3 cash),
            ' or 0 when nothing is selected.
            .Purc_Out_Paym_Type = If(CmbPayment.SelectedIndex >= 0, Val(CmbPayment.Items(CmbPayment.SelectedIndex).itemdata_id & ""), 0)
            .Purc_Out_Paym_RefNo = Trim(TxtPaymNo.Text)
            .Purc_Out_Paym_RefDt = DtpPaymDate.Value.Date
            ' The reference name is the bank name followed by the add/deduct details, trimmed.
            ' With the blank bank entry only the details remain.
            .Purc_Out_Paym_RefName = Trim(CmbPaymBank.Text & " " & Add_Ded_Details)
            .Purc_Out_BookType = Book_Type
            .Purc_Out_Comp_Code = Comp_Code
            .Purc_Out_Loca_Code = Loca_Code
            .Purc_Out_User_ID = Login_Id
            .Purc_Out_Ctr_Code = Till_Name
            .Purc_Out_Insert_Dtl = True
            Return .Insert_Outstanding(Con)
        End With
    End Function
    ''' <summary>A ticked purchase-return bill (Dgv_Pr_Bills: PurRet_No, PurRet_Net_Amt) set off against this purchase.</summary>
    Private Function Insert_Dist_Outstanding_Dtl(ByVal Dist_Out_Tran As Cls_Out_Distributor, ByVal Code As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal Row As Integer) As String
        With Dist_Out_Tran
            ' The row links this purchase to the ticked return bill.
            .Purc_Out_Dist_Code = Val(TxtDistCode.Text)
            .Purc_Out_Tran_Type = Prop_Voucher_Code
            .Purc_Out_No = Code
            ' The return's voucher code uses the same book type as this purchase.
            .Purc_Out_RefTranType = Get_voucher_code(ClsTransaction.Transaction.Nt_Purchase_Return, Prop_BookTypeCode)
            .Purc_Out_RefNo = Val(Dgv_Pr_Bills.Item("PurRet_No", Row).Value & "")
            ' The return amount is stored negative. For example, a return bill of 250 is set off
            ' as −250.
            .Purc_Out_RefAmt = -Val(Dgv_Pr_Bills.Item("PurRet_Net_Amt", Row).Value & "")
            .Purc_Out_Comp_Code = Comp_Code
            .Purc_Out_Loca_Code = Loca_Code
            Return .Insert_Outstanding_Dtl(Con)
        End With
    End Function
    ''' <summary>
    ''' Takes the saved purchase back before a cancel or edit: its stock leaves the batches, its
    ''' outstanding, add / deduct, tracking and offer bookings go, and the bill is marked cancelled
    ''' (status 0) or deleted for an edit. Returns "" or the error.
    ''' </summary>
    Private Function UpdateEditData() As String
        Try
            Dim No As Long = Val(TxtGrnNo.Text)
            Dim Msg As String = ""
                Con.Remove_DataTable("Purc_Edit_Dtl", False)
            ' For each saved line the query reads the posting code, the item, quantity plus free
            ' quantity as Stock, and the stock flag (1 when null). It also looks up the line's
            ' batch from its posting.
            Con.Fill_DataSet_Params("Select Purc_BatchDtl_Code, Purc_Item_Code, Purc_Recd_Qty + isnull(Purc_Free_Qty, 0) Stock, isnull(Purc_Stock_Conf, 1) Stock_Conf," &
                                    " (Select max(BatchDtl_Batch_Code) from Mast_Item_Batch_Dtl where BatchDtl_Code = Purc_BatchDtl_Code) Batch_Code from Tran_Purc_Dtl where Purc_No = @P0", "Purc_Edit_Dtl", No)
            For Each Dr As DataRow In Con.Con_DataSet.Tables("Purc_Edit_Dtl").Rows
                ' The saved lines' quantity comes off the distributor offers they were booked on.
                Con.Execute_Params("Update Mast_Dist_Item_Offer set dist_off_pur_qty = isnull(dist_off_pur_qty, 0) - @P1 where Dist_Off_Item_code = @P0" &
                                   " and Dist_Off_From_Date <= @P2 and Dist_Off_To_Date >= @P2", Val(Dr("Purc_Item_Code") & ""), Val(Dr("Stock") & ""), DtpGrnDt.Value.Date)
                ' Lines with flag 0 came from a receipt note and have no stock of their own to
                ' remove.
                If Val(Dr("Stock_Conf") & "") = 0 Then Continue For
                ' The batch total changes first and then the posting, both with −1. The first
                ' error is returned at once.
                Msg = UpdateEdit_Batch_Sum(Batch_Tran, Val(Dr("Batch_Code") & ""), Val(Dr("Stock") & ""), -1)
                If Msg = "" Then Msg = UpdateEdit_Batch_Dtl(Batch_Tran, Val(Dr("Purc_BatchDtl_Code") & ""), Val(Dr("Stock") & ""), -1)
                If Msg <> "" Then Return Msg
            Next
            ' The saved ledgers are copied out before the delete below, so that
            ' Insert_Purchase_Add_Ded can write them again on an edit.
            Dt_Add_Ded = New DataTable
            Con.Remove_DataTable("Purc_Edit_AddDed", False)
            Con.Fill_DataSet_Params("Select Mad_Code, Mad_Amount, Mad_IsAdd from Tran_Purc_Head_Add_Deduction where Mad_Purc_no = @P0", "Purc_Edit_AddDed", No)
            Dt_Add_Ded = Con.Con_DataSet.Tables("Purc_Edit_AddDed").Copy
            ' Outstanding detail rows are deleted before their summary row.
            Con.Execute_Params("Delete from Out_Distributor_Dtl where Out_Tran_No = @P0 and Out_Tran_Type = @P1", No, Prop_Voucher_Code)
            Con.Execute_Params("Delete from Out_Distributor where Out_No = @P0 and Out_Tran_Type = @P1", No, Prop_Voucher_Code)
            Con.Execute_Params("Delete from Tran_Purc_Head_Add_Deduction where Mad_Purc_no = @P0", No)
            Con.Execute_Params("Delete from Tran_Track_Transaction where Target_Type = 'PURC' and Target_Tran_No = @P0", No)
            ' A cancel keeps the bill and its lines with status 0. An edit deletes the weight
            ' parts, then the lines, then the head.
            If ActionType.ToUpper = "CANCEL" Then
                Con.Execute_Params("Update Tran_Purc_Head set Purc_Status = 0 where Purc_No = @P0", No)
            Else
                Con.Execute_Params("Delete from Tran_Purc_Dtl_Weight where PurWeight_No = @P0", No)
                Con.Execute_Params("Delete from Tran_Purc_Dtl where Purc_No = @P0", No)
                Con.Execute_Params("Delete from Tran_Purc_Head where Purc_No = @P0", No)
            End If
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
#End Region

#Region "Receipt note, purchase return, damage entry"
    ''' <summary>
    ''' Saves a receipt note (Tran_PurcRn_Head / Dtl): the goods come into stock at once (batch and
    ''' stock posting per line); a purchase later takes the note in without posting stock again.
    ''' </summary>
    Private Function UpdateData_Receipt_Note() As Boolean
        ' A viewed document is never saved.
        If ActionType.ToUpper = "VIEW" Then Return False
        ' Any open cell edit in the item grid is handled before validation and reading.
        GridCheckandEndEdit(Bp_Item)
        If Validate_Receipt_Note() = False Then Return False
        Dim Rn As New Cls_Tran_ReceiptNote, No As Long, Ref_No As Long, Msg As String = ""
        Try
            ' Every write below runs in one transaction. Any exception rolls it all back and
            ' returns False.
            Con.Open()
            Con.BeginTransaction()
            If ActionType <> "" Then
                No = Val(TxtGrnNo.Text) : Ref_No = Val(TxtGrnRefNo.Text)
                ' For an edit or cancel, the note's old stock comes out of its batches (−1)
                ' through the lines' posting codes.
                Msg = Reverse_Stock("Select PurRn_BatchDtl_Code Dtl_Code, PurRn_Recd_Qty + isnull(PurRn_Free_Qty, 0) Stock from Tran_PurcRn_Dtl where PurRn_No = @P0", No, -1)
                If Msg <> "" Then Throw New Exception(Msg)
                If ActionType.ToUpper = "CANCEL" Then
                    ' A cancel keeps the note with status 0. An edit deletes its lines and head so
                    ' they can be written again below.
                    Con.Execute_Params("Update Tran_PurcRn_Head set PurRn_Status = 0 where PurRn_No = @P0", No)
                Else
                    Con.Execute_Params("Delete from Tran_PurcRn_Dtl where PurRn_No = @P0", No)
                    Con.Execute_Params("Delete from Tran_PurcRn_Head where PurRn_No = @P0", No)
                End If
            End If
            ' A cancel stops after the reversal. A new entry or an edit writes the note.
            If ActionType = "" Or ActionType.ToUpper = "EDIT" Then
                If ActionType = "" Then
                    ' A new note number is the highest existing number + 1, so the first note gets
                    ' 1. An edit keeps both of the old numbers.
                    No = Val(Con.GetValue("Select isnull(max(PurRn_No), 0) + 1 from Tran_PurcRn_Head") & "")
                    Ref_No = GetSeqNo(Con, "Tran_PurcRn_Head", "PurRn_Book_Type", "PurRn_Comp", "", "", "PurRn_Ref_No", "PurRn_Date", Prop_Voucher_Code,
                                      Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
                    ' A reference number of 0 means no numbering is set up for this book, and
                    ' throwing rolls back.
                    If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
                End If
                ' The numbers go onto the screen before the writes, so the final message can use
                ' Ref_No.
                TxtGrnNo.Text = No : TxtGrnRefNo.Text = Ref_No
                With Rn
                    .Rn_Head_No = No : .Rn_Head_RefNo = Ref_No : .Rn_Head_AckNo = Val(Bp_InvTotal.Item(1, 0).Value & "")
                    .Rn_Head_BookType = Prop_BookTypeCode : .Rn_Head_Date = DtpGrnDt.Value.Date : .Rn_Head_Dist_Code = Val(TxtDistCode.Text)
                    .Rn_Head_Doc_Dt = DtpInvoiceDt.Value.Date : .Rn_Head_Doc_no = Trim(TxtInvoiceNo.Text) : .Rn_Head_Doc_Amt = Val(TxtInvoiceAmt.Text)
                    .Rn_Head_Net_Amt = Val(Bp_InvTotal.Item(1, 91).Value & "") : .Rn_Head_Basic_Amt = Val(Bp_InvTotal.Item(1, 40).Value & "")
                    .Rn_Head_Item_Disc_Amt = Val(Bp_InvTotal.Item(1, 41).Value & "") : .Rn_Head_Item_Disc2_Amt = Sum_Item("Item_Discount_Amt_2")
                    .Rn_Head_Vat_Amt = Val(Bp_InvTotal.Item(1, 54).Value & "") : .Rn_Head_Cash_Disc1_Perc = Val(Bp_InvTotal.Item(1, 43).Value & "")
                    .Rn_Head_Cash_Disc1_Amt = Val(Bp_InvTotal.Item(1, 44).Value & "") : .Rn_Head_Cash_Disc2_Amt = Sum_Item("Cash_Discount_Amt_2")
                    .Rn_Head_Freight_Amt = Val(Bp_InvTotal.Item(1, 63).Value & "") : .Rn_Head_Round_Off_Amt = Val(Bp_InvTotal.Item(1, 90).Value & "")
                    .Rn_Head_Purchase_Type = Prop_Purchase_Type : .Rn_Head_Comp_Code = Prop_Multiple_Company_Code : .Rn_Head_Loca_Code = Prop_Multiple_Location_Code
                    .Rn_Head_User_ID = Login_Id : .Rn_Head_Ctr_Code = Till_Name
                    Msg = .Insert_ReceiptNote_Header(Con)
                    If Msg <> "" Then Throw New Exception(Msg)
                    Dim Batch_Seq_No As Long = Get_RefNum("Batch Dtl", True) - 1
                    For R As Integer = 0 To Bp_Item.RowCount - 1
                        ' The first row with no serial number or no item ends the loop, and any
                        ' rows after it are ignored.
                        If Val(Bp_Item.Item("Sno", R).Value & "") = 0 Or Val(Bp_Item.Item("Code", R).Value & "") = 0 Then Exit For
                        ' A line with no quantity and no free quantity is skipped without using up
                        ' a posting id.
                        If Item_Val("Qty", R) = 0 And Item_Val("FreeQty", R) = 0 Then Continue For
                        Batch_Seq_No += 1
                        Bp_Item.Item("BatchDtlId", R).Value = Batch_Seq_No
                        ' The batch is found or made first, because Insert_Batch_Dtl reads the
                        ' BatchSumId this call sets. Stock is added with +1.
                        Msg = Update_Batch_Sum(Batch_Tran, R, Nothing, No, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, 1)
                        If Msg = "" Then Msg = Insert_Batch_Dtl(Batch_Tran, R, Nothing, No, Ref_No, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, 1)
                        ' The failing line becomes the current cell before the exception rolls
                        ' everything back.
                        If Msg <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", R) : Throw New Exception(Msg)
                        .Rn_Dtl_Tran_Id = Batch_Seq_No : .Rn_Dtl_No = No : .Rn_Dtl_Sno = Item_Val("Sno", R) : .Rn_Dtl_Item_Code = Item_Val("Code", R)
                        .Rn_Dtl_Billed_Qty = Item_Val("Billed_Qty", R) : .Rn_Dtl_Recd_Qty = Item_Val("Qty", R) : .Rn_Dtl_Free_Qty = Item_Val("FreeQty", R)
                        .Rn_Dtl_Cost = Item_Val("Rate", R) : .Rn_Dtl_Selling = Item_Val("Selling", R) : .Rn_Dtl_Mrp = Item_Val("Mrp", R) : .Rn_Dtl_ROI = Item_Val("ROI", R)
                        .Rn_Dtl_Taxable_Cost = Item_Val("TaxableCost", R) : .Rn_Dtl_Prev_Tran_Id = Item_Val("PrvBatchDtlId", R) : .Rn_Dtl_Formula_Id = Item_Val("Formula_Id", R)
                        .Rn_Dtl_Item_Disc_Perc = Item_Val("Item_Discount_Perc_1", R) : .Rn_Dtl_Item_Disc_Amt = Item_Val("Item_Discount_Amt_1", R)
                        .Rn_Dtl_Item_Disc2_Perc = Item_Val("Item_Discount_Perc_2", R) : .Rn_Dtl_Item_Disc2_Amt = Item_Val("Item_Discount_Amt_2", R)
                        .Rn_Dtl_Vat_Perc = Item_Val("Tax_Perc", R) : .Rn_Dtl_Vat_Amt = Item_Val("Tax_Amt", R) : .Rn_Dtl_BasicAmt = Item_Val("Amount", R)
                        .Rn_Dtl_Cash_Disc1_Amt = Item_Val("Cash_Discount_Amt_1", R) : .Rn_Dtl_Cash_Disc2_Amt = Item_Val("Cash_Discount_Amt_2", R)
                        .Rn_Dtl_Freight_Amt = Item_Val("Freight", R) : .Rn_Dtl_Net_Amt = Item_Val("Net_Amt", R)
                        .Rn_Dtl_Conv_Code = Item_Val("Conv_Code", R) : .Rn_Dtl_Conv_Qty = Item_Val("Conv_Qty", R)
                        .Rn_Dtl_Comp_Code = Prop_Multiple_Company_Code : .Rn_Dtl_Loca_Code = Prop_Multiple_Location_Code
                        Msg = .Insert_ReceiptNote_Detail(Con)
                        If Msg <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", R) : Throw New Exception(Msg)
                    Next
                    ' The last posting id handed out is stored. When no line was posted, this is
                    ' the starting value less one.
                    Set_RefNum("Batch Dtl", Batch_Seq_No)
                End With
            End If
            Con.CommitTransaction()
            Con.Close()
            ' A cancel reports the cancelled number, and any other save asks the user to note it.
            Show_RefNo(IIf(ActionType.ToUpper = "CANCEL", "Receipt note no " & Ref_No & " is Cancelled", "Please note the Receipt note no : " & Ref_No), "")
            Return True
        Catch ex As Exception
            ' A failure rolls back and closes the connection. The screen keeps its numbers and
            ' lines.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Receipt_Note", ex, , MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>Puts the stock of saved lines (Dtl_Code, Stock from Sql with @P0 = No) back into their batches by Plus_Minus.</summary>
    Private Function Reverse_Stock(ByVal Sql_Lines As String, ByVal No As Long, ByVal Plus_Minus As Integer) As String
        Con.Remove_DataTable("Purc_Reverse_Stock", False)
        ' The caller's query runs as a subquery and must return Dtl_Code and Stock. Each line's
        ' batch is looked up from its posting code.
        Con.Fill_DataSet_Params("Select Dtl_Code, Stock, (Select max(BatchDtl_Batch_Code) from Mast_Item_Batch_Dtl where BatchDtl_Code = Dtl_Code) Batch_Code from (" & Sql_Lines & ") Lines", "Purc_Reverse_Stock", No)
        For Each Dr As DataRow In Con.Con_DataSet.Tables("Purc_Reverse_Stock").Rows
            ' The batch total changes first and then the posting, both by Plus_Minus. The first
            ' error stops the loop and is returned.
            Dim Msg As String = UpdateEdit_Batch_Sum(Batch_Tran, Val(Dr("Batch_Code") & ""), Val(Dr("Stock") & ""), Plus_Minus)
            If Msg = "" Then Msg = UpdateEdit_Batch_Dtl(Batch_Tran, Val(Dr("Dtl_Code") & ""), Val(Dr("Stock") & ""), Plus_Minus)
            If Msg <> "" Then Return Msg
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Saves a purchase return (Tran_PurcRet_Head / Dtl): the lines' stock leaves their batches and
    ''' the distributor's outstanding gets the return.
    ''' </summary>
    Private Function UpdateData_Purchase_Return() As Boolean
        ' A viewed return is never saved.
        If ActionType.ToUpper = "VIEW" Then Return False
        GridCheckandEndEdit(Bp_Item)
        If Validate_Purchase_Return() = False Then Return False
        Dim Ret As New Cls_Tran_PurchaseReturn, No As Long, Ref_No As Long, Msg As String = ""
        Try
            Con.Open()
            Con.BeginTransaction()
            If ActionType <> "" Then
                No = Val(TxtGrnNo.Text) : Ref_No = Val(TxtGrnRefNo.Text)
                Con.Remove_DataTable("PurcRet_Edit_Dtl", False)
                ' For an edit or cancel, the old return's quantities go back into their batch
                ' totals with +1.
                Con.Fill_DataSet_Params("Select PurRet_Batch_Code, PurRet_Qty from Tran_PurcRet_Dtl where PurRet_No = @P0", "PurcRet_Edit_Dtl", No)
                For Each Dr As DataRow In Con.Con_DataSet.Tables("PurcRet_Edit_Dtl").Rows
                    Msg = UpdateEdit_Batch_Sum(Batch_Tran, Val(Dr("PurRet_Batch_Code") & ""), Val(Dr("PurRet_Qty") & ""), 1)
                    If Msg <> "" Then Throw New Exception(Msg)
                Next
                ' The return's outstanding is deleted before it is written again or cancelled.
                Con.Execute_Params("Delete from Out_Distributor_Dtl where Out_Tran_No = @P0 and Out_Tran_Type = @P1", No, Prop_Voucher_Code)
                Con.Execute_Params("Delete from Out_Distributor where Out_No = @P0 and Out_Tran_Type = @P1", No, Prop_Voucher_Code)
                If ActionType.ToUpper = "CANCEL" Then
                    ' A cancel keeps the return with status 0. An edit deletes its lines and head.
                    Con.Execute_Params("Update Tran_PurcRet_Head set PurRet_Status = 0 where PurRet_No = @P0", No)
                Else
                    Con.Execute_Params("Delete from Tran_PurcRet_Dtl where PurRet_No = @P0", No)
                    Con.Execute_Params("Delete from Tran_PurcRet_Head where PurRet_No = @P0", No)
                End If
            End If
            If ActionType = "" Or ActionType.ToUpper = "EDIT" Then
                If ActionType = "" Then
                    ' A new return number is the highest existing number + 1. An edit keeps the
                    ' old numbers.
                    No = Val(Con.GetValue("Select isnull(max(PurRet_No), 0) + 1 from Tran_PurcRet_Head") & "")
                    Ref_No = GetSeqNo(Con, "Tran_PurcRet_Head", "PurRet_Book_Type", "PurRet_Comp", "", "", "PurRet_Ref_No", "PurRet_Date", Prop_Voucher_Code,
                                      Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
                    ' A reference number of 0 means no numbering is set up, and throwing rolls
                    ' back.
                    If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
                End If
                TxtGrnNo.Text = No : TxtGrnRefNo.Text = Ref_No
                With Ret
                    .PurcRet_Head_No = No : .PurcRet_Head_RefNo = Ref_No : .PurcRet_Head_BookType = Prop_BookTypeCode : .PurcRet_Head_Date = DtpGrnDt.Value.Date
                    .PurcRet_Head_Dist_Code = Val(TxtDistCode.Text) : .PurcRet_Head_Net_Amt = Val(Bp_InvTotal.Item(1, 91).Value & "")
                    .PurcRet_Head_Basic_Amt = Val(Bp_InvTotal.Item(1, 40).Value & "") : .PurcRet_Head_Item_Disc_Amt = Val(Bp_InvTotal.Item(1, 41).Value & "")
                    .PurcRet_Head_Item_Disc2_Amt = Sum_Item("Item_Discount_Amt_2") : .PurcRet_Head_Vat_Amt = Val(Bp_InvTotal.Item(1, 54).Value & "")
                    .PurcRet_Head_Cash_Disc1_Perc = Val(Bp_InvTotal.Item(1, 43).Value & "") : .PurcRet_Head_Cash_Disc1_Amt = Val(Bp_InvTotal.Item(1, 44).Value & "")
                    .PurcRet_Head_Cash_Disc2_Amt = Sum_Item("Cash_Discount_Amt_2") : .PurcRet_Head_Freight_Amt = Val(Bp_InvTotal.Item(1, 63).Value & "")
                    .PurRet_Head_Cess_Amt = Sum_Item("Cess_Amt") : .PurRet_Head_AddlCess_Amt = Sum_Item("Addl_Cess_Amt")
                    .PurcRet_Head_Round_Off_Amt = Val(Bp_InvTotal.Item(1, 90).Value & "") : .PurcRet_Head_PurchaseReturn_Type = Prop_Purchase_Type
                    .PurcRet_Head_Comp_Code = Prop_Multiple_Company_Code : .PurcRet_Head_Loca_Code = Prop_Multiple_Location_Code
                    .PurcRet_Head_User_ID = Login_Id : .PurcRet_Head_Ctr_Code = Till_Name : .PurcRet_Head_Tcs_Amt = Sum_Item("Tcs_Amt")
                    ' The distributor's credit note date and number come from the invoice fields.
                    .PurcRet_Cr_Date = DtpInvoiceDt.Value.Date : .PurcRet_Cr_No = Trim(TxtInvoiceNo.Text)
                    Msg = .Insert_Purchase_Return_Header(Con)
                    If Msg <> "" Then Throw New Exception(Msg)
                    For R As Integer = 0 To Bp_Item.RowCount - 1
                        ' The first row with no serial number or no item ends the loop.
                        If Val(Bp_Item.Item("Sno", R).Value & "") = 0 Or Val(Bp_Item.Item("Code", R).Value & "") = 0 Then Exit For
                        ' A line whose quantity is 0 is skipped.
                        If Item_Val("Qty", R) = 0 Then Continue For
                        ' The line's quantity leaves the batch in BatchSumId (−1). For a picked
                        ' item, Lov_Picked filled that field with the item's latest batch.
                        Msg = UpdateEdit_Batch_Sum(Batch_Tran, Item_Val("BatchSumId", R), Item_Val("Qty", R), -1)
                        If Msg <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", R) : Throw New Exception(Msg)
                        .PurcRet_Dtl_Tran_SumId = Item_Val("BatchSumId", R) : .PurcRet_Dtl_No = No : .PurcRet_Dtl_Sno = Item_Val("Sno", R)
                        .PurcRet_Dtl_Item_Code = Item_Val("Code", R) : .PurcRet_Dtl_Qty = Item_Val("Qty", R) : .PurcRet_Dtl_Cost = Item_Val("Rate", R)
                        .PurcRet_Dtl_Selling = Item_Val("Selling", R) : .PurcRet_Dtl_Mrp = Item_Val("Mrp", R) : .PurcRet_Dtl_ROI = Item_Val("ROI", R)
                        .PurcRet_Dtl_Taxable_Cost = Item_Val("TaxableCost", R) : .PurcRet_Dtl_Formula_Id = Item_Val("Formula_Id", R)
                        .PurcRet_Dtl_Item_Disc_Perc = Item_Val("Item_Discount_Perc_1", R) : .PurcRet_Dtl_Item_Disc_Amt = Item_Val("Item_Discount_Amt_1", R)
                        .PurcRet_Dtl_Item_Disc2_Perc = Item_Val("Item_Discount_Perc_2", R) : .PurcRet_Dtl_Item_Disc2_Amt = Item_Val("Item_Discount_Amt_2", R)
                        .PurcRet_Dtl_Vat_Perc = Item_Val("Tax_Perc", R) : .PurcRet_Dtl_Vat_Amt = Item_Val("Tax_Amt", R) : .PurcRet_Dtl_BasicAmt = Item_Val("Amount", R)
                        .PurcRet_Dtl_Cash_Disc1_Amt = Item_Val("Cash_Discount_Amt_1", R) : .PurcRet_Dtl_Cash_Disc2_Amt = Item_Val("Cash_Discount_Amt_2", R)
                        .PurcRet_Dtl_Freight_Amt = Item_Val("Freight", R) : .PurRet_Dtl_Cess_Amt = Item_Val("Cess_Amt", R) : .PurRet_Dtl_AddlCess_Amt = Item_Val("Addl_Cess_Amt", R)
                        .PurcRet_Dtl_Net_Amt = Item_Val("Net_Amt", R) : .PurcRet_Dtl_Tcs_Amt = Item_Val("Tcs_Amt", R)
                        .PurcRet_Dtl_Comp_Code = Prop_Multiple_Company_Code : .PurcRet_Dtl_Loca_Code = Prop_Multiple_Location_Code
                        Msg = .Insert_Purchase_Return_Detail(Con)
                        If Msg <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", R) : Throw New Exception(Msg)
                    Next
                End With
                ' The return's outstanding is written with sequence 0 and the rounded net, without
                ' any add/deduct value.
                Msg = Insert_Dist_Outstanding(Dist_Out_Tran, No, 0, Ref_No, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, Prop_BookTypeCode)
                If Msg <> "" Then Throw New Exception(Msg)
            End If
            Con.CommitTransaction()
            Con.Close()
            Show_RefNo(IIf(ActionType.ToUpper = "CANCEL", "Purchase return no " & Ref_No & " is Cancelled", "Please note the Purchase return no : " & Ref_No), "")
            ' The return is printed only after the commit, and never on a cancel.
            If ChkPrint.Checked And ActionType.ToUpper <> "CANCEL" Then PrintPurchaseReturn(No, False, False, PurchaseRet_Print_Ini.Dos_Mode)
            Return True
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Purchase_Return", ex, , MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves a damage stock entry (Tran_Damage_Head / Dtl) with its batch postings, the mirror of
    ''' UpdateEditData_DamageEntry, which takes a saved entry back first on a cancel or edit.
    ''' </summary>
    Private Function UpdateData_Damage_Entry() As Boolean
        ' A viewed damage entry is never saved.
        If ActionType.ToUpper = "VIEW" Then Return False
        GridCheckandEndEdit(Bp_Item)
        If Validate_Damage_Entry() = False Then Return False
        Dim Dmg As New Cls_Tran_Damage_Stock, No As Long, Ref_No As Long, Msg As String = ""
        Try
            Con.Open()
            Con.BeginTransaction()
            If ActionType <> "" Then
                No = Val(TxtGrnNo.Text) : Ref_No = Val(TxtGrnRefNo.Text)
                ' For an edit or cancel, UpdateEditData_DamageEntry takes the saved entry back
                ' first.
                Msg = UpdateEditData_DamageEntry()
                If Msg <> "" Then Throw New Exception(Msg)
            End If
            If ActionType = "" Or ActionType.ToUpper = "EDIT" Then
                If ActionType = "" Then
                    ' A new entry number comes from Get_RefNum("DamageStock Entry", True), and
                    ' only a new entry stores it back.
                    No = Get_RefNum("DamageStock Entry", True)
                    Ref_No = GetSeqNo(Con, "Tran_Damage_Head", "DmgEnt_Book_Type", "DmgEnt_Comp", "", "", "DmgEnt_Ref_No", "DmgEnt_Date", Prop_Voucher_Code,
                                      Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
                    If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
                End If
                TxtGrnNo.Text = No : TxtGrnRefNo.Text = Ref_No
                With Dmg
                    .Dmg_Head_No = No : .Dmg_Head_RefNo = Ref_No : .Dmg_Head_BookType = Prop_BookTypeCode : .Dmg_Head_Date = DtpGrnDt.Value.Date
                    .Dmg_Head_Dist_Code = Val(TxtDistCode.Text) : .Dmg_Head_Doc_Dt = DtpInvoiceDt.Value.Date : .Dmg_Head_Doc_no = Trim(TxtInvoiceNo.Text)
                    .Dmg_Head_Doc_Amt = Val(TxtInvoiceAmt.Text) : .Dmg_Head_Net_Amt = Val(Bp_InvTotal.Item(1, 91).Value & "")
                    .Dmg_Head_Basic_Amt = Val(Bp_InvTotal.Item(1, 40).Value & "") : .Dmg_Head_Vat_Amt = Val(Bp_InvTotal.Item(1, 54).Value & "")
                    .Dmg_Head_Round_Off_Amt = Val(Bp_InvTotal.Item(1, 90).Value & "") : .Dmg_Head_Comp_Code = Prop_Multiple_Company_Code
                    .Dmg_Head_Loca_Code = Prop_Multiple_Location_Code : .Dmg_Head_User_ID = Login_Id : .Dmg_Head_Ctr_Code = Till_Name
                    Msg = .Insert_DamageEntry_Header(Con)
                    If Msg <> "" Then Throw New Exception(Msg)
                    For R As Integer = 0 To Bp_Item.RowCount - 1
                        If Val(Bp_Item.Item("Sno", R).Value & "") = 0 Or Val(Bp_Item.Item("Code", R).Value & "") = 0 Then Exit For
                        ' A line whose quantity is 0 is skipped.
                        If Item_Val("Qty", R) = 0 Then Continue For
                        ' The line's quantity is applied to its BatchSumId batch total with sign
                        ' 1.
                        Msg = UpdateEdit_Batch_Sum(Batch_Tran, Item_Val("BatchSumId", R), Item_Val("Qty", R), 1)
                        If Msg <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", R) : Throw New Exception(Msg)
                        .Dmg_Dtl_Tran_Id = Item_Val("BatchSumId", R) : .Dmg_Dtl_No = No : .Dmg_Dtl_Sno = Item_Val("Sno", R) : .Dmg_Dtl_Item_Code = Item_Val("Code", R)
                        .Dmg_Dtl_Billed_Qty = Item_Val("Billed_Qty", R) : .Dmg_Dtl_Recd_Qty = Item_Val("Qty", R) : .Dmg_Dtl_Free_Qty = Item_Val("FreeQty", R)
                        .Dmg_Dtl_Cost = Item_Val("Rate", R) : .Dmg_Dtl_Selling = Item_Val("Selling", R) : .Dmg_Dtl_Mrp = Item_Val("Mrp", R)
                        ' The previous-transaction field takes the line's BatchDtlId, and the
                        ' stock type takes Stock_Class_Id.
                        .Dmg_Dtl_Taxable_Cost = Item_Val("TaxableCost", R) : .Dmg_Dtl_Prev_Tran_Id = Item_Val("BatchDtlId", R) : .Dmg_Dtl_Formula_Id = Item_Val("Formula_Id", R)
                        .Dmg_Dtl_Vat_Perc = Item_Val("Tax_Perc", R) : .Dmg_Dtl_Vat_Amt = Item_Val("Tax_Amt", R) : .Dmg_Dtl_BasicAmt = Item_Val("Amount", R)
                        .Dmg_Dtl_Net_Amt = Item_Val("Net_Amt", R) : .Dmg_Dtl_Comp_Code = Prop_Multiple_Company_Code : .Dmg_Dtl_Loca_Code = Prop_Multiple_Location_Code
                        .Dmg_Dtl_Stock_Type = Item_Val("Stock_Class_Id", R)
                        Msg = .Insert_DamageEntry_Detail(Con)
                        If Msg <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", R) : Throw New Exception(Msg)
                    Next
                End With
                ' Only a new entry records its number. An edit keeps the one it had.
                If ActionType = "" Then Set_RefNum("DamageStock Entry", No)
            End If
            Con.CommitTransaction()
            Con.Close()
            ' A cancel reports the cancelled number, and any other save asks the user to note it.
            Show_RefNo(IIf(ActionType.ToUpper = "CANCEL", "Damage entry no " & Ref_No & " is Cancelled", "Please note the Damage entry no : " & Ref_No), "")
            Return True
        Catch ex As Exception
            ' A failure rolls back every write of this save, closes the connection and returns
            ' False.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Damage_Entry", ex, , MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

End Class
