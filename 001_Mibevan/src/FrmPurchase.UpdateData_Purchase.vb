' Saves the purchase on screen in one database transaction and, after it commits, shows the
' reference number and offers printing and invoice upload. New saves take fresh numbers from
' Ref_Number and GetSeqNo, while Edit reuses the numbers already in the text boxes. Each valid
' grid row is written as batch, variant, metal, UOM, purchase detail, serial and tracking records,
' followed by add/deduct, outstanding, accounts and audit postings. The batch, variant and serial
' counters are held in local variables while rows are processed and are written back to Ref_Number
' only at the end, so any thrown message rolls all of them back together. Returns True once the
' data is committed, even if a later step fails.
Partial Public Class FrmPurchase
    Inherits System.Windows.Forms.Form

    Private Function UpdateData_Purchase() As Boolean
        Dim Purchase_No As Long, Ref_Purchase_No As Long, Ref_Purchase_Seqno_No As Long
        Dim Cnt As Integer, Adddeduct_Details As String, Adddeduct_Value As Double
        Dim ItemCnt As Integer
        Dim Batch_Seq_No As Long, Variant_Code As Long, Variant_Id As Long, Serial_Seq_No As Long
        Dim Is_Variant_Product As Boolean = False
        Dim Print_Allowed As Boolean

        ' Every early Exit Function and the error path return this False; True is set only after
        ' the commit.
        UpdateData_Purchase = False
        Dim Saved_Val As String = ""

        ' Compared case-insensitively, so a mode of "View" in any casing blocks the save before
        ' any database work starts.
        If ActionType.ToUpper = "VIEW".ToUpper Then
            Mod_Message.Bp_Confirm("<FONT=verdana><SIZE=10>Transaction is in view mode, <B>Save</B> cannot be done</SIZE></FONT>", _
                           "Update", MessageBoxIcon.Information)
            Exit Function
        End If

        ' Run on all three grids before the free-item step and the validations read their cell
        ' values.
        GridCheckandEndEdit(Bp_Item)
        GridCheckandEndEdit(Bp_Total)
        GridCheckandEndEdit(Bp_InvTotal)

        'Do while Bp_Item containing Finished Goods then 
        'Set the Free qty for Same Item and its uom
        Set_FreeItems_to_OtherProducts()

        ' The round-off check runs before the purchase validation; either one returning False ends
        ' the save with nothing written.
        If Validate_RoundOff_Amt() = False Then Exit Function

        If Validate_Purchase() = False Then Exit Function

        Try
            ' Everything from here to CommitTransaction shares one transaction, so any Throw below
            ' lands in the Catch and is rolled back as a whole.
            Con.Open()
            Con.BeginTransaction()

            ' Cancel and Edit both call UpdateEditData first, before any new rows are written; a
            ' non-empty return is raised as the error text.
            If ActionType.ToUpper = "Cancel".ToUpper Or _
                ActionType.ToUpper = "Edit".ToUpper Then
                Saved_Val = UpdateEditData()

                If Saved_Val <> String.Empty Then
                    Throw New Exception(Saved_Val)
                End If

                ' A cancel releases serial numbers row by row, using the GRN number and the row's
                ' Sno, and then skips the whole insert block below because that block runs only
                ' for a new save or Edit.
                If ActionType.ToUpper = "Cancel".ToUpper Then

                    With Bp_Item
                        For Icnt As Integer = 0 To .RowCount - 1
                            If .Item("Serial_Details", Icnt).Value <> "" Then
                                Mod_Serialized.Prop_Trantype = Prop_Tran_Type
                                Mod_Serialized.prop_Tranno = Val(TxtGrnNo.Text)
                                Prop_Serial_Transno = Val(Bp_Item.Item("Sno", Icnt).Value)

                                Saved_Val = Parse_Sting(ActionType, .Item("Serial_Details", Icnt).Value, Serial_Seq_No, _
                                                               .Item("Qty", Icnt).Value)
                                If Saved_Val <> "" Then Throw New Exception(Saved_Val)
                            End If
                        Next
                    End With
                End If
            End If

            ' A blank ActionType means a new purchase; Edit takes the same path but keeps its
            ' existing numbers.
            If ActionType = "" Or ActionType.ToUpper = "Edit".ToUpper Then
                ' This no-op update takes a row lock on the counter that is held until commit or
                ' rollback, so a second save reading the same counters waits here (or fails with
                ' the lock time-out handled in the Catch).
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Purchase Transaction'")
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Batch Dtl'")

                ' Batch, variant and serial counters are read once into locals, incremented in
                ' memory per row, and stored back only after all rows succeed.
                Batch_Seq_No = Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Batch Dtl'")
                'Select Internal Varaint Code
                Variant_Code = Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Variant Code'")
                Variant_Id = Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Variant ID'")

                Serial_Seq_No = Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Serial Tran No'")

                If ActionType = "" Then
                    ' The new number is the stored value plus one; it is written back to
                    ' Ref_Number only near the end, inside the same transaction.
                    Purchase_No = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Purchase Transaction'")

                    ' GetSeqNo produces the user-visible reference number for this voucher, book
                    ' type, company, till and date; a result of 0 is rejected just below.
                    Ref_Purchase_No = GetSeqNo(Con, "Tran_Purc_Head", "Purc_Book_Type", "Purc_Comp", _
                           "", "", "Purc_Ref_No", "Purc_Date", Prop_Voucher_Code, _
                            Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")

                    Ref_Purchase_Seqno_No = Get_RefNum("Payment_Seq Transaction")
                Else
                    ' An edit keeps the GRN number, reference number and payment sequence already
                    ' on screen.
                    Purchase_No = Val(TxtGrnNo.Text)
                    Ref_Purchase_No = Val(TxtGrnRefNo.Text)

                    Ref_Purchase_Seqno_No = Val(TxtPaymSeqNo.Text)
                End If

                ' Zero means no numbering master exists for this voucher, and the exception rolls
                ' the transaction back.
                If Ref_Purchase_No = 0 Then
                    Throw New Exception("No Master settings for this Transaction")
                End If

                ' The text boxes are filled before the commit, so the serial and cancel code
                ' further on reads the same numbers.
                TxtGrnNo.Text = Purchase_No
                TxtGrnRefNo.Text = Val(Ref_Purchase_No)

                ' The head row is inserted before any detail rows so the details can refer to
                ' Purchase_No.
                Saved_Val = Insert_Purchase_Head(Purc_Tran, Purchase_No, Ref_Purchase_No, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                If Saved_Val <> String.Empty Then
                    Throw New Exception(Saved_Val)
                End If

                ' The order status is updated only when a PO number is present, using the order
                ' reference held in row 1, column 8 of the invoice total grid.
                If Val(Txt_PoNo.Text) <> 0 Then
                    '**********************************************************
                    Saved_Val = Update_Purchase_Order_Status(Val(Bp_InvTotal(1, 8).Value))
                    If Saved_Val <> String.Empty Then
                        Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                        Throw New Exception(Saved_Val)
                    End If
                End If
                '************************************** Insert Stock_Point_Postings

                For ItemCnt = 0 To Bp_Item.RowCount - 1
                    'Insert only if valid
                    If Val(Bp_Item.Item("Sno", ItemCnt).Value) <> 0 And Val(Bp_Item.Item("Code", ItemCnt).Value) <> 0 Then
                        ' Rows where Qty, FreeQty and Billed_Qty are all zero are skipped
                        ' silently; a row with a zero Sno or Code ends the loop at the Exit For
                        ' below.
                        If Val(Bp_Item.Item("Qty", ItemCnt).Value) = 0 And _
                            Val(Bp_Item.Item("FreeQty", ItemCnt).Value) = 0 And _
                            Val(Bp_Item.Item("Billed_Qty", ItemCnt).Value) = 0 Then

                        Else


                            ' Per-row working state: without metal details Item_Multiplier stays 1
                            ' and Temp_Main_Row stays Nothing, so the inner loop runs once and
                            ' passes Nothing to the batch routines.
                            Dim Multiplied_Rate As Double = 0
                            Dim Item_Multiplier As Integer = 1

                            Dim Temp_Row As New DataGridViewRow
                            Dim Temp_Main_Row As New DataGridViewRow
                            Dim Temp_Metal_Dtl As Array = Nothing
                            Dim Temp_Purchase_Dtl As Array = Nothing
                            Dim Temp_Purchase_UOM As Array = Nothing
                            Dim temp_Uom_Dtls As Array = Nothing
                            Dim Pur_Offer_Cnt As Integer = 0

                            Temp_Main_Row = Nothing

                            ' Offer_Details holds one of two formats: text with <<UOMROW>> markers
                            ' is handled as UOM rows below, while any other non-blank text is
                            ' split on <<METROW>> into metal rows, one inner-loop pass per row.
                            If InStr(Bp_Item.Item("Offer_Details", ItemCnt).Value, "<<UOMROW>>", CompareMethod.Text) = 0 And Bp_Item.Item("Offer_Details", ItemCnt).Value <> "" Then
                                ' For example, "0,500,...<<METROW>>12,250,..." gives two segments,
                                ' so Item_Multiplier is 2 and the row is posted as two batch
                                ' lines.
                                Temp_Metal_Dtl = Split(Bp_Item.Item("Offer_Details", ItemCnt).Value, "<<METROW>>")
                                Item_Multiplier = Temp_Metal_Dtl.Length

                                Temp_Row = Bp_Item.Rows(ItemCnt)
                                ' The clone gets its values copied cell by cell in the loops
                                ' below, and it is then added to Bp_itemDup so cells can be looked
                                ' up by Bp_Item's column names.
                                Temp_Main_Row = CType(Temp_Row.Clone, DataGridViewRow)
                                ' Bp_itemDup is given the same column count and names as Bp_Item
                                ' the first time round, so name lookups on the copied row match
                                ' the item grid.
                                If Bp_itemDup.ColumnCount <> Bp_Item.ColumnCount Then
                                    Bp_itemDup.ColumnCount = Bp_Item.ColumnCount
                                    For Cnt = 0 To Bp_Item.Columns.Count - 1
                                        Bp_itemDup.Columns(Cnt).Name = Bp_Item.Columns(Cnt).Name
                                        Temp_Main_Row.Cells(Cnt).Value = Temp_Row.Cells(Cnt).Value
                                    Next
                                Else
                                    For Cnt = 0 To Bp_Item.Columns.Count - 1
                                        Temp_Main_Row.Cells(Cnt).Value = Temp_Row.Cells(Cnt).Value
                                    Next
                                End If
                                ' Clearing Bp_itemDup first makes the added copy Rows(0), and
                                ' Temp_Main_Row is re-pointed at that grid-owned row.
                                Bp_itemDup.RowCount = 0
                                Bp_itemDup.Rows.Add(Temp_Main_Row)
                                Temp_Main_Row = Bp_itemDup.Rows(0)
                            End If

                            If InStr(Bp_Item.Item("Offer_Details", ItemCnt).Value, "<<UOMROW>>", CompareMethod.Text) > 0 Then
                                ' Segment 0 is the text before the first marker; the UOM loop
                                ' further on starts at index 1 and so skips it.
                                Temp_Purchase_UOM = Split(Bp_Item.Item("Offer_Details", ItemCnt).Value, "<<UOMROW>>")
                                Pur_Offer_Cnt = Temp_Purchase_UOM.Length
                            End If

                            For OfferCnt As Integer = 0 To Item_Multiplier - 1

                                If Not Temp_Metal_Dtl Is Nothing Then
                                    ' Metal fields by position: 0 batch detail id, 1 rate
                                    ' multiplier per thousand, 2 selling, 3 MRP, 4 to 6 wholesale
                                    ' prices, 7 and 8 additional prices.
                                    Temp_Purchase_Dtl = Split(Temp_Metal_Dtl(OfferCnt), ",")
                                    ' On Edit or Cancel a metal line with id 0 is new, so
                                    ' BatchDtlId is cleared on both rows; that lets the next test
                                    ' hand it a fresh batch number.
                                    If ActionType <> "" And Val(Temp_Purchase_Dtl(0)) = 0 Then
                                        Bp_Item.Item("BatchDtlId", ItemCnt).Value = 0
                                        Temp_Main_Row.Cells("BatchDtlId").Value = 0
                                        Temp_Main_Row.Cells("Old_Details").Value = String.Empty
                                    End If
                                End If

                                ' And binds tighter than Or in VB, so a number is issued for a new
                                ' unreferenced row, or any zero BatchDtlId, or any row whose Tag
                                ' already holds one. Because Tag is set here, every later metal
                                ' pass for the same row also gets a new number: with Batch_Seq_No
                                ' 100 and three metal lines, the lines get 101, 102 and 103.
                                If ActionType = "" And Val(Bp_Item.Item("RefNo", ItemCnt).Value) = 0 Or _
                                    Val(Bp_Item.Item("BatchDtlId", ItemCnt).Value) = 0 Or _
                                    Val(Bp_Item.Item("BatchDtlId", ItemCnt).Tag & "") <> 0 Then
                                    Batch_Seq_No += 1
                                    Bp_Item.Item("BatchDtlId", ItemCnt).Value = Batch_Seq_No
                                    Bp_Item.Item("BatchDtlId", ItemCnt).Tag = Batch_Seq_No
                                End If

                                ' Item type 4 rows carry variants. Is_Variant_Product starts True
                                ' and is set back to False when the variant must be resolved or
                                ' created here; it is then passed to Insert_Variant_Dtl.
                                If Val(Bp_Item.Item("Item_Type", ItemCnt).Value) = 4 Then
                                    Is_Variant_Product = True
                                    If ActionType = "" And Val(Bp_Item.Item("RefNo", ItemCnt).Value) = 0 Or _
                                     Val(Bp_Item.Item("Variant_Code", ItemCnt).Value) = 0 Or _
                                     (ActionType = "" And Prop_From_Tran_Type = ClsTransaction.FromTransaction.Nt_FromSales) Then
                                        Is_Variant_Product = False
                                        ' An entered Variant_ID is looked up in the variant master
                                        ' with quotes doubled; if a code is found, the row is
                                        ' treated as an existing variant.
                                        If Trim(Bp_Item.Item("Variant_ID", ItemCnt).Value) <> "" Then
                                            Bp_Item.Item("Variant_Code", ItemCnt).Value = Con.GetValue("Select var_code from mast_item_variant_dtl" & _
                                                  " where var_id = '" & Replace(Trim(Bp_Item.Item("Variant_ID", ItemCnt).Value), "'", "''") & "'") & ""
                                            If Val(Bp_Item.Item("Variant_Code", ItemCnt).Value) <> 0 Then
                                                Is_Variant_Product = True
                                            End If
                                        End If

                                        ' With still no code, the next in-memory Variant_Code is
                                        ' issued, and a blank Variant_ID gets the next formatted
                                        ' id in the same way.
                                        If Val(Bp_Item.Item("Variant_Code", ItemCnt).Value) = 0 Then
                                            Variant_Code += 1
                                            Bp_Item.Item("Variant_Code", ItemCnt).Value = Variant_Code
                                        End If

                                        If Trim(Bp_Item.Item("Variant_ID", ItemCnt).Value) = "" Then
                                            Variant_Id += 1
                                            Bp_Item.Item("Variant_ID", ItemCnt).Value = Get_Formated_Variant_Id(Variant_Id)
                                        End If
                                    End If
                                End If

                                ' Rows from a receipt note still get batch and variant numbers
                                ' above, but skip the batch, UOM, metal and variant inserts for
                                ' each pass; the purchase detail and tracking steps after the loop
                                ' still run.
                                If Prop_From_Tran_Type = ClsTransaction.FromTransaction.Nt_FromReceiptNote Then
                                    Continue For
                                End If

                                If Not Temp_Metal_Dtl Is Nothing Then
                                    ' The stored multiplier is per thousand: a field of 250 gives
                                    ' 0.25, so a row Rate of 400 becomes 100 on this metal line,
                                    ' and Tax_Amt and NetCost are scaled the same way.
                                    Multiplied_Rate = Temp_Purchase_Dtl(1)
                                    Multiplied_Rate = (Multiplied_Rate / 1000)

                                    ' A metal line with id 0 takes the batch number just issued on
                                    ' the item row; otherwise its own stored id is kept.
                                    If Val(Temp_Purchase_Dtl(0)) = 0 Then
                                        Temp_Main_Row.Cells("BatchDtlId").Value = Bp_Item.Item("BatchDtlId", ItemCnt).Value
                                    Else
                                        Temp_Main_Row.Cells("BatchDtlId").Value = Val(Temp_Purchase_Dtl(0))
                                    End If

                                    ' Each metal line is posted as a single unit carrying its own
                                    ' selling, MRP and wholesale prices from the split fields.
                                    Temp_Main_Row.Cells("Qty").Value = 1
                                    Temp_Main_Row.Cells("Selling").Value = Val(Temp_Purchase_Dtl(2))
                                    Temp_Main_Row.Cells("Mrp").Value = Val(Temp_Purchase_Dtl(3))
                                    Temp_Main_Row.Cells("Rate").Value = Val(Bp_Item.Item("Rate", ItemCnt).Value) * Multiplied_Rate
                                    Temp_Main_Row.Cells("Tax_Amt").Value = Format(Val(Bp_Item.Item("Tax_Amt", ItemCnt).Value) * Multiplied_Rate, Decimal_Place_Paise)
                                    Temp_Main_Row.Cells("NetCost").Value = Val(Bp_Item.Item("NetCost", ItemCnt).Value) * Multiplied_Rate
                                    Temp_Main_Row.Cells("WS_Price1").Value = Val(Temp_Purchase_Dtl(4))
                                    Temp_Main_Row.Cells("WS_Price2").Value = Val(Temp_Purchase_Dtl(5))
                                    Temp_Main_Row.Cells("WS_Price3").Value = Val(Temp_Purchase_Dtl(6))
                                    Temp_Main_Row.Cells("Addl_Price1").Value = Val(Temp_Purchase_Dtl(7))
                                    Temp_Main_Row.Cells("Addl_Price2").Value = Val(Temp_Purchase_Dtl(8))
                                End If


                                ' The last argument of 1 is passed the same way to the batch
                                ' detail, variant and outstanding inserts; any non-empty return
                                ' selects the row's UD_Id cell and aborts the transaction.
                                Saved_Val = Update_Batch_Sum(Batch_Tran, ItemCnt, Temp_Main_Row, Purchase_No, Prop_Multiple_Company_Code, _
                                                             Prop_Multiple_Location_Code, 1)
                                If Saved_Val <> String.Empty Then
                                    Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                    Throw New Exception(Saved_Val)
                                End If


                                ' BatchSumId is copied from the item row after Update_Batch_Sum,
                                ' so the metal copy used by the following inserts carries the same
                                ' value.
                                If Not Temp_Metal_Dtl Is Nothing Then
                                    Temp_Main_Row.Cells("BatchSumId").Value = Bp_Item.Item("BatchSumId", ItemCnt).Value
                                End If

                                If Not Temp_Purchase_UOM Is Nothing Then
                                    Pur_Offer_Cnt = Temp_Purchase_UOM.Length + 1

                                    ' Each UOM segment is comma-split and linked to the row's
                                    ' BatchSumId and item Code; fields 0, 1 and 3 to 7 are passed,
                                    ' and field 2 is not used.
                                    For UOM_Cnt As Integer = 1 To Temp_Purchase_UOM.Length - 1
                                        temp_Uom_Dtls = Split(Temp_Purchase_UOM(UOM_Cnt), ",")

                                        Saved_Val = Insert_Item_Uom_Batch(Bp_Item.Item("BatchSumId", ItemCnt).Value, _
                                                                    temp_Uom_Dtls(1), temp_Uom_Dtls(3), _
                                                                    temp_Uom_Dtls(4), temp_Uom_Dtls(5), _
                                                                    temp_Uom_Dtls(6), temp_Uom_Dtls(7), _
                                                                    Val(Bp_Item.Item("Code", ItemCnt).Value), _
                                                                    temp_Uom_Dtls(0))
                                        If Saved_Val <> String.Empty Then
                                            Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                            Throw New Exception(Saved_Val)
                                        End If

                                    Next
                                End If
                                '******************************************************

                                '************************************** Insert Stock_Point_Postings 

                                'Insert only if valid
                                Saved_Val = Insert_Batch_Dtl(Batch_Tran, ItemCnt, Temp_Main_Row, Purchase_No, Ref_Purchase_No, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, 1)

                                If Saved_Val <> String.Empty Then
                                    Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                    Throw New Exception(Saved_Val)
                                End If

                                ' Only item type 4 rows get a variant record, flagged by the
                                ' Is_Variant_Product value worked out above.
                                If Val(Bp_Item.Item("Item_Type", ItemCnt).Value) = 4 Then
                                    Saved_Val = Insert_Variant_Dtl(Batch_Tran, ItemCnt, Purchase_No, Ref_Purchase_No, _
                                                                   Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, 1, _
                                                                   Is_Variant_Product)

                                    If Saved_Val <> String.Empty Then
                                        Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                        Throw New Exception(Saved_Val)
                                    End If
                                End If

                                If Not Temp_Metal_Dtl Is Nothing Then
                                    ' The raw per-thousand multiplier field is stored with the
                                    ' metal line, not the scaled rate.
                                    Saved_Val = Insert_Purchase_Metal_Dtl(Purc_Tran, Temp_Main_Row, Purchase_No, Temp_Purchase_Dtl(1))
                                    If Saved_Val <> String.Empty Then
                                        Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                        Throw New Exception(Saved_Val)
                                    End If
                                End If

                            Next

                            '************************************** Insert Stock_Point_Purchase
                            Saved_Val = Insert_Purchase_Dtl(Purc_Tran, ItemCnt, Purchase_No, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)

                            If Saved_Val <> String.Empty Then
                                Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                Throw New Exception(Saved_Val)
                            End If
                            '******************************************************

                            If Bp_Item.Item("Serial_Details", ItemCnt).Value <> "" Then
                                Mod_Serialized.Prop_Trantype = Prop_Tran_Type
                                Mod_Serialized.prop_Tranno = Purchase_No
                                Prop_Serial_Transno = Val(Bp_Item.Item("Sno", ItemCnt).Value)

                                Saved_Val = Parse_Sting(ActionType, Bp_Item.Item("Serial_Details", ItemCnt).Value, Serial_Seq_No, _
                                                               Bp_Item.Item("Qty", ItemCnt).Value)
                                If Saved_Val <> "" Then Throw New Exception(Saved_Val)
                            End If

                            '****************************************** Integration for Purchase Order *********************
                            '************* if the transaction is from Purchase Order then Insert
                            '************* the trsanction of Purchase Order and Current Sales
                            If Prop_From_Tran_Type = ClsTransaction.FromTransaction.Nt_FromPurchaseOrder Then
                                ' Purchase order tracking is recorded only when an order reference
                                ' is present in the total grid and the row itself refers to an
                                ' order line.
                                If Val(Bp_InvTotal(1, 8).Value) <> 0 And Val(Bp_Item.Item("RefNo", ItemCnt).Value) <> 0 Then
                                    Saved_Val = Insert_Transaction_Tracking_Dtl(Tracking_Tran, ItemCnt, Purchase_No, "PO", "PURC")
                                    If Saved_Val <> String.Empty Then
                                        Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                        Throw New Exception(Saved_Val)
                                    End If
                                End If
                            End If
                            '***********************************************************************************************

                            '****************************************** Integration for Receipt Note *********************
                            If Prop_From_Tran_Type = ClsTransaction.FromTransaction.Nt_FromReceiptNote Then
                                Saved_Val = Insert_Transaction_Tracking_Dtl(Tracking_Tran, ItemCnt, Purchase_No, "RN", "PURC")
                                If Saved_Val <> String.Empty Then
                                    Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                    Throw New Exception(Saved_Val)
                                End If

                                ' The receipt note status is updated once, while the first item
                                ' row is processed, using the note reference in row 1, column 18
                                ' of the total grid.
                                If ItemCnt = 0 And Trim(Bp_InvTotal(1, 18).Value) <> "" Then
                                    Saved_Val = Update_Receipt_Note_Status(Trim(Bp_InvTotal(1, 18).Value))
                                    If Saved_Val <> String.Empty Then
                                        Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                        Throw New Exception(Saved_Val)
                                    End If
                                End If
                            End If
                            '***********************************************************************************************

                            '****************************************** Save the Eancode/RefBarcode into Transaction ****************
                            If Trim(Bp_Item.Item("EanCode", ItemCnt).Value) <> String.Empty Then
                                ' A non-blank EAN code on the row is saved against the item code.
                                Saved_Val = Insert_Item_Eancode(Val(Bp_Item.Item("Code", ItemCnt).Value), Trim(Bp_Item.Item("EanCode", ItemCnt).Value), 0)
                                If Saved_Val <> String.Empty Then
                                    Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                    Throw New Exception(Saved_Val)
                                End If
                            End If
                            '********************************************************************************************************

                            '**************** Update Tax Percentage/Code into Master
                            If Cfg_Edit_Tax_Percentage = 1 Then
                                ' The tax codes are written back to the item master only when that
                                ' setting is 1, the purchase type is 1 or 2, the book type is 1
                                ' and the row has no surcharge percentage.
                                If (Prop_Purchase_Type = 1 Or Prop_Purchase_Type = 2) And Prop_BookTypeCode = 1 And Val(Bp_Item.Item("TaxSurCharge_Perc", ItemCnt).Value) = 0 Then
                                    Saved_Val = Update_Item_TaxCode(Val(Bp_Item.Item("Code", ItemCnt).Value), Val(Bp_Item.Item("Tax_Code", ItemCnt).Value), Val(Bp_Item.Item("Sal_Tax_Code", ItemCnt).Value))
                                    If Saved_Val <> String.Empty Then
                                        Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                        Throw New Exception(Saved_Val)
                                    End If
                                End If
                            End If
                            '********************************************************************************************************

                            '**************** Update HSN Code/Master
                            If Trim(Bp_Item.Item("HSN_Code", ItemCnt).Value) <> String.Empty And (Not Trim(Bp_Item.Item("HSN_Code", ItemCnt).Tag & "").ToString.ToUpper.Contains("DISABLED")) Then
                                Saved_Val = Update_Item_HsnCode(Val(Bp_Item.Item("Code", ItemCnt).Value), Trim(Bp_Item.Item("HSN_Code", ItemCnt).Value))
                                If Saved_Val <> String.Empty Then
                                    Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", ItemCnt)
                                    Throw New Exception(Saved_Val)
                                End If
                            End If
                            '********************************************************************************************************
                        End If
                    Else
                        ' The first row with a zero Sno or Code is taken as the end of the entered
                        ' rows, and any rows after it are ignored.
                        Exit For
                    End If
                Next

                '************************************** Insert Stock_Point_AddDed
                Saved_Val = Insert_Purchase_Add_Ded(Purchase_No)
                If Saved_Val <> String.Empty Then
                    Throw New Exception(Saved_Val)
                End If

                ' Called with the two variables that are passed on to Insert_Dist_Outstanding
                ' below.
                Get_Add_Ded_Details(Purchase_No, Adddeduct_Details, Adddeduct_Value)

                ' Offer quantities are posted for the whole item grid with the GRN date in
                ' yyyy/MM/dd form and a "+" direction.
                Saved_Val = Set_Purchase_Offer("PUR", Purchase_No, Bp_Item, Format$(DtpGrnDt.Value, "yyyy/MM/dd"), _
                                      "dist_off_pur_qty", "+", False)
                If Saved_Val <> String.Empty Then
                    Throw New Exception(Saved_Val)
                End If

                '************************************** Insert Distributor Outstanding
                Saved_Val = Insert_Dist_Outstanding(Dist_Out_Tran, Purchase_No, Ref_Purchase_Seqno_No, Ref_Purchase_No, Prop_Multiple_Company_Code, _
                                   Prop_Multiple_Location_Code, 1, Adddeduct_Value, Adddeduct_Details)
                If Saved_Val <> String.Empty Then
                    Throw New Exception(Saved_Val)
                End If
                '**************************************

                If Dgv_Pr_Bills.RowCount > 0 Then
                    'Purchase_Return
                    With Dgv_Pr_Bills
                        ' Only purchase-return bills ticked in the select column are linked to
                        ' this purchase's outstanding entry.
                        For Cnt = 0 To .RowCount - 1
                            If .Item(Chk_Pr_Select.Index, Cnt).Value = True Then
                                Saved_Val = Insert_Dist_Outstanding_Dtl(Dist_Out_Tran, Purchase_No, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, Cnt)
                                If Saved_Val <> String.Empty Then
                                    Throw New Exception(Saved_Val)
                                End If
                            End If
                        Next
                    End With
                End If

                ' The transaction number and type are set before Accounts_Execute posts the
                ' accounting entries inside the same transaction.
                With AccPosting
                    .Accounts_Tran_No = Purchase_No
                    .Accounts_Tran_Type = Prop_Tran_Type

                    Saved_Val = .Accounts_Execute(Inst_Module_Integrated_Accounts)
                    If Saved_Val <> String.Empty Then
                        Throw New Exception(Saved_Val)
                    End If
                End With

                ' Within this block a non-blank ActionType can only be Edit, so audit records are
                ' written for edits only.
                If ActionType <> "" Then
                    Dim Audit_Seq_No As Long

                    Audit_Seq_No = Get_RefNum("Audit")
                    Saved_Val = Insert_Audit_Master(Audit_Seq_No, Purchase_No, "PUR-" & Ref_Purchase_No, "Transaction", "Purchase Entry", ActionType)
                    If Saved_Val <> String.Empty Then
                        Throw New Exception(Saved_Val)
                    End If

                    Saved_Val = Insert_Audit_Tran_Head(Audit_Seq_No, TxtDistName.Text, 0, Bp_InvTotal)
                    If Saved_Val <> String.Empty Then
                        Throw New Exception(Saved_Val)
                    End If

                    Saved_Val = Insert_Audit_Tran_Dtl(Audit_Seq_No, Purchase_No, "", "", Bp_Item, ActionType)
                    If Saved_Val <> String.Empty Then
                        Throw New Exception(Saved_Val)
                    End If

                    ' Rows deleted from the grid during the edit are audited separately under a
                    ' DELETE entry.
                    Dim sAudit_Delete As String = Bp_Item.Get_Audit_Delete_Details

                    If sAudit_Delete <> "" Then
                        Insert_Audit_Tran_Dtl(Audit_Seq_No, Purchase_No, "DELETE", sAudit_Delete, Bp_Item, ActionType)
                    End If

                    ' The audit counter is stored only after the audit rows have been written.
                    Set_RefNum("Audit", Audit_Seq_No)
                End If

                ' For a new save tied to an order reference, the matching PUR notification for
                ' this branch is marked with the new purchase number.
                If ActionType = "" Then
                    If Val(Bp_InvTotal(1, 8).Value) <> 0 Then
                        Con.Execute("Update Notify_Transaction Set Notify_Action_Taken = " & Purchase_No & " where Notify_Tran_No = " & Val(Bp_InvTotal(1, 8).Value) & " and Notify_Tran_Type = 'PUR' and Notify_Outlet_Code = " & Val(TxtBranchCode.Text))
                    End If
                End If


                ' All in-memory counters are stored in one pass after every row succeeds; a
                ' rollback leaves the stored values unchanged.
                Con.Execute("Update Ref_Number set ref_number = " & Batch_Seq_No & " where Ref_Type = 'Batch Dtl'")
                Con.Execute("Update Ref_Number set ref_number = " & Variant_Code & " where Ref_Type = 'Variant Code'")
                Con.Execute("Update Ref_Number set ref_number = " & Variant_Id & " where Ref_Type = 'Variant ID'")
                Con.Execute("Update Ref_Number set ref_number = " & Serial_Seq_No & " where Ref_Type = 'Serial Tran No'")

                If ActionType = "" Then
                    ' Numbering is advanced only for new saves, because an edit reuses its
                    ' existing numbers.
                    Con.Execute("Update Ref_Number set ref_number = " & Purchase_No & " where Ref_Type = 'Purchase Transaction'")
                    Set_RefNum("Payment_Seq Transaction", Ref_Purchase_Seqno_No)
                    ' SetSeqNo's return value replaces Ref_Purchase_No, and that value is shown to
                    ' the user after the commit; zero aborts the save.
                    Ref_Purchase_No = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Ref_Purchase_No, Prop_SystemDate, Till_Name, "")
                    If Ref_Purchase_No = 0 Then Throw New Exception("No Master settings for this Transaction")
                End If
            End If

            Con.CommitTransaction()
        Catch ex As Exception
            ' Rollback comes before any message is shown, so nothing from this save remains in the
            ' database.
            Con.RollBack()
            Con.Close()
            ' A time-out or lock time-out, often caused by the counter locks taken above, is shown
            ' as a busy message instead of the raw error.
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper) <> 0 _
                Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper) <> 0 Then

                ShowErrorMsg(Me.Name, "UpdateData_Purchase", New System.Exception("System resource is busy - Please try again later." & vbNewLine & _
                                                     "Transaction locked by another user. Press enter to continue ..."), , MsgBoxStyle.Critical)

            Else
                ShowErrorMsg(Me.Name, "UpdateData_Purchase", ex, , MsgBoxStyle.Critical)

            End If

            UpdateData_Purchase = False

            ' Finally still runs after this Exit Function, so Close is called again there.
            Exit Function

        Finally

            Con.Close()

        End Try

        ' The data is already committed, so errors in this display and print section are reported
        ' but the function still returns True.
        Try
            If ActionType.ToUpper = "Cancel".ToUpper Then
                ' The cancel message uses the reference number already on screen.
                Show_RefNo("Purchase no " & Val(TxtGrnRefNo.Text) & " is Cancelled", "")
            Else
                Show_RefNo("Please note the Purchase no : " & Ref_Purchase_No, "")

                If ChkPrint.Checked = True Then
                    Print_Allowed = True
                    ' When the print setting is 2, the user is asked before each print; otherwise
                    ' a ticked box prints without asking.
                    If Config_Var_Print_Purchase_Value = 2 Then
                        If Bp_Confirm("Do you want to print Purchase ?", "Purchase Print", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.No Then
                            Print_Allowed = False
                        End If
                    End If

                    If Print_Allowed = True Then
                        PrintPurchase(Purchase_No, False, False, True)
                    End If
                End If

                ' Barcode printing is offered only for new purchases, through menu entry 2005 with
                ' the purchase number.
                If ChkBarPrint.Checked = True And ActionType = "" Then
                    Print_Allowed = True
                    If Config_Var_Print_Purchase_Value = 2 Then
                        If Bp_Confirm("Do you want to print Barcode ?", "Barcode Print", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.No Then
                            Print_Allowed = False
                        End If
                    End If

                    If Print_Allowed = True Then
                        FrmMain.Call_Menu(2005, True, Purchase_No, 0, 0)
                    End If
                End If


                ' Electronics installations with an image directory set can upload the invoice
                ' copy into a sub-folder named from the GRN date and the reference number.
                If Installed_Business_Type = Relax_Business_Type.Electronics Then
                    'upload invoice
                    If Cfg_Image_Directory <> "" Then
                        If Bp_Confirm("Do You Want Upload Invoice Soft Copy ?", "Electronics", MessageBoxIcon.Question, 1, "&Yes", "&No") = MsgBoxResult.Yes Then
                            Dim Frm_Item_Catalogue As New FrmItemCatalouge
                            Frm_Item_Catalogue.Image_Head_Title = "Purchase Invoice (Sofy Copy)"
                            Frm_Item_Catalogue.Image_Sub_Title = "Distributor : " & Trim(TxtDistName.Text) & " with Invoice No : " & TxtInvoiceNo.Text
                            Frm_Item_Catalogue.Image_Target_Dir = Cfg_Image_Directory
                            Frm_Item_Catalogue.Image_Target_SubDir = Format(DtpGrnDt.Value, "yyyy MMM dd") & "_" & Val(TxtGrnRefNo.Text)
                            Frm_Item_Catalogue.Image_Target_FileName = Trim(TxtDistName.Text) & "_" & TxtInvoiceNo.Text
                            Frm_Item_Catalogue.ShowDialog()
                        End If
                    End If
                End If
            End If


        Catch ex As Exception
            ShowErrorMsg(Me.Name, "After UpdateData_Purchase", ex, , MsgBoxStyle.Critical)

            ' True here means the purchase was saved even though a post-save step failed.
            UpdateData_Purchase = True

            Exit Function
        End Try

        UpdateData_Purchase = True

    End Function

End Class
