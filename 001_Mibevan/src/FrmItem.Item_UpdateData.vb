' Saves the item master form to the database inside one transaction. A new item (empty ActionType)
' takes the next code from Ref_Number, may create a batch detail and a distributor-item link, and
' is then inserted into Mast_Item. Any other ActionType updates the existing row keyed on the item
' code. Both paths then sync per-outlet rows (when chain solution is installed without
' multi-company), write the EAN code, and for edits record audit rows. A helper that returns a
' non-empty message is turned into an exception so the whole transaction rolls back. After commit,
' a separate block shows the item id and may open follow-up screens.
Imports RawPrint
Imports Newtonsoft.Json
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class FrmItem
    Inherits System.Windows.Forms.Form

#Region "Functions and Procedure"

    ''' <summary>
    ''' Returns False when validation fails or anything inside the transaction throws. Returns True
    ''' once the commit succeeds, even if the follow-up screens later fail. ActionType "" selects
    ''' the insert path and "Edit" adds audit records; any other non-empty value updates without
    ''' auditing.
    ''' </summary>
    Private Function UpdateData() As Boolean

        ' Batch numbers start at zero and are written to Item_Batch_Code and Item_BatchDtl_Code on
        ' insert; the detail number is set only when a selling price is entered.
        Dim Varr_BatchNo As Long
        Dim Varr_BatchDtlNo As Long
        Dim Varr_ItemCode As Long
        Dim varr_AuditRef As Long


        Dim Obj_Batch As New Cls_Tran_Batch
        Dim Msg As String


        ' Validation runs before the connection opens, so invalid input never starts a
        ' transaction.
        If Validateall_ItemMast() = False Then Return False

        Try

            ' Every statement from here to CommitTransaction, including those run by helpers given
            ' Con, belongs to this one transaction.
            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then
                ' A self-assigning update does not change the value, but it locks the Item Master
                ' counter row until commit or rollback. Concurrent saves then wait here instead of
                ' reading the same next number.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Item Master'")
                ' Next code is the stored counter plus one; isnull makes a missing value count as
                ' 0, so the first item gets 1. For example, a stored 120 yields code 121. The
                ' counter is written back only after the insert succeeds.
                Varr_ItemCode = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Item Master'")
                TxtItemCode.Text = Val(Varr_ItemCode)

                'to edit item code
                If Cfg_Edit_Item_Code = 0 Then
                    ' When item codes are not editable, the item id is forced to equal the new
                    ' numeric code. Its uniqueness is then checked, and a non-empty message aborts
                    ' the save.
                    TxtItemId.Text = Val(Varr_ItemCode)
                    Msg = Validate_Item_Exist(1)
                    If Msg <> String.Empty Then Throw New Exception(Msg)
                End If


                'insert into Tran_batch
                Varr_BatchNo = 0
                ' A batch detail number is allocated only when a positive selling price is
                ' entered; otherwise both batch numbers stay 0.
                Varr_BatchDtlNo = 0

                If Val(TxtItemSelling.Text) > 0 Then

                    ' Next Batch Dtl number is stored counter plus one; the counter is persisted
                    ' only after the item insert succeeds.
                    Varr_BatchDtlNo = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Batch Dtl'")


                    ' The batch summary is written before the detail, and the detail call receives
                    ' both the batch number and the detail number.
                    Msg = Update_Batch_Sum(Obj_Batch, Varr_BatchNo)
                    If Msg <> String.Empty Then Throw New Exception(Msg)

                    Msg = Insert_Batch_Dtl(Obj_Batch, Varr_BatchNo, Varr_BatchDtlNo)
                    If Msg <> String.Empty Then Throw New Exception(Msg)
                End If
                'insert into dist from item master
                With CmbItemDistributor
                    ' Runs only when the distributor combo is enabled, an entry past the first is
                    ' selected, and its value is positive.
                    If .Enabled = True And .SelectedIndex > 0 Then
                        If CInt(.SelectedValue) > 0 Then

                            ' Builds a purchase record with zero quantities and discounts,
                            ' carrying the item's cost, selling price, MRP, department and batch
                            ' detail number. It is then passed to the two lookup helpers on the
                            ' same connection, so their work joins this transaction.
                            Dim Obj_Purc As New Cls_Tran_Purchase
                            With Obj_Purc
                                .Purc_Head_No = 0
                                .Purc_Head_Dist_Code = CInt(CmbItemDistributor.SelectedValue)
                                .Purc_Head_Cash_Disc1_Perc = 0
                                .Purc_Head_Cash_Disc2_Perc = 0

                                .Purc_Dtl_Item_Code = Val(TxtItemCode.Text)
                                .Purc_Dtl_Recd_Qty = 0
                                .Purc_Dtl_Free_Qty = 0
                                .Purc_Dtl_Item_Disc_Perc = 0
                                .Purc_Dtl_Item_Disc2_Perc = 0
                                ' VAT percent comes from the ItemData_Name of the selected
                                ' purchase tax entry, whereas Item_Pur_TaxCode below stores its
                                ' itemdata_id.
                                .Purc_Dtl_Vat_Perc = Val(CmbItemPurTax.Items(CmbItemPurTax.SelectedIndex).ItemData_Name)
                                .Purc_Dtl_ROI = 0
                                .Purc_Dtl_Tran_Id = Val(Varr_BatchDtlNo)
                                .Purc_Dtl_Cost = Val(TxtItemBasicCost.Text)
                                .Purc_Dtl_Selling = Val(TxtItemSelling.Text)
                                .Purc_Dtl_Mrp = Val(TxtItemMrp.Text)
                                .Purc_Dtl_Department = CmbDistDept.Text
                                Msg = .Find_Dist_Item_Head(Con)
                                If Msg <> String.Empty Then Throw New Exception(Msg)

                                Msg = .Find_Dist_Item_Dtl(Con)
                                If Msg <> String.Empty Then Throw New Exception(Msg)
                            End With

                        End If
                    End If
                End With

                ' The values list below must follow this column list position by position; adding
                ' a column means adding its value at the same place.
                Sql = "Insert into Mast_Item "
                Sql += " (Item_Code, Item_Id, Item_Name, Item_Short_Name, Item_LngShort_Name, Item_Alias, Item_Type, Item_Mfr"
                Sql += ", Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter, Item_Floor, Item_Basic_Cost"
                Sql += ", Item_Selling, Item_Net_Cost, Item_Mrp, Item_Min_ROI, Item_Disc_Perc, Item_Disc_Type, Item_Tax_Excempted, Item_Tax_IE"
                Sql += ", Item_Pur_TaxCode, Item_Sal_TaxCode, Item_Weight, Item_Decimal, Item_Uom, Item_Rack"
                Sql += ", Item_Shelf, Item_Min_Stock, Item_Max_Stock, Item_Bulk_Code, Item_Comp, Item_Batch_Conf"
                Sql += ", Item_Pkd_Conf, Item_Exp_Conf, Item_Shelf_Life, Item_Min_shelf_Life, Item_Is_Remind"
                Sql += ", Item_Remind_Qty, Item_Allow_Barcode_Print, Item_Allow_Neg, Item_Allow_EditRate"
                Sql += ", Item_Selling_Type, Item_Allow_Loyalty"
                Sql += ", Item_Is_Weighable, Item_Batch_Code, Item_BatchDtl_Code"
                Sql += ", Item_Meter_Conf"
                Sql += ", Item_Status,Item_Warranty_Month,Item_id_Proof, Item_Commodity,Item_Gst_Hsn,Item_Serial_Type,Item_non_sales,Item_Allow_Discount"
                Sql += ", Item_Allow_Ecommerce,Item_Order,Item_Kitchen,Item_Receipes,Item_Veg,Item_Levy,Item_Addl_Cess_Rate,Item_Is_Trade,Item_Is_Salesman,Item_Cr_Date,Item_Recycle_Days,Item_Inv_Flow_Type,Ts)"
                Sql += " values "
                Sql += "(" & Val(TxtItemCode.Text)
                ' Text values have single quotes doubled so they stay inside the literal; name
                ' fields use the N prefix so Unicode text is kept.
                Sql += ", '" & Replace(TxtItemId.Text, "'", "''") & "'"
                Sql += ", N'" & Replace(TxtItemName.Text, "'", "''") & "'"
                Sql += ", N'" & Replace(TxtItemPrintName.Text, "'", "''") & "'"
                Sql += ", N'" & Replace(TxtItemLngPrintName.Text, "'", "''") & "'"
                Sql += ", '" & Replace(TxtItemAliasCode.Text, "'", "''") & "'"
                Sql += ", " & Val(CmbItemType.Items(CmbItemType.SelectedIndex).itemdata_id)
                Sql += ", " & CInt(CmbItemMfr.SelectedValue)
                Sql += ", " & CInt(CmbItemBrand.SelectedValue)
                Sql += ", " & CInt(CmbItemMajor.SelectedValue)
                Sql += ", " & CInt(CmbItemMinor.SelectedValue)
                Sql += ", " & CInt(CmbItemInter.SelectedValue)
                Sql += ", " & Val(CmbItemFloor.Items(CmbItemFloor.SelectedIndex).itemdata_id)
                Sql += ", " & Val(TxtItemBasicCost.Text)
                Sql += ", " & Val(TxtItemSelling.Text)
                ' For Bakery_Sweets and Restaurant, net cost and MRP copy basic cost and selling
                ' price, and TxtItemNetCost and TxtItemMrp are ignored. Example: basic 40 and
                ' selling 55 store Net_Cost 40 and Mrp 55.
                If Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
                    Sql += ", " & Val(TxtItemBasicCost.Text)
                    Sql += ", " & Val(TxtItemSelling.Text)
                Else
                    Sql += ", " & Val(TxtItemNetCost.Text)
                    Sql += ", " & Val(TxtItemMrp.Text)
                End If
                Sql += ", " & Val(TxtItemMinROI.Text)
                Sql += ", " & Val(TxtItemDiscPerc.Text)
                Sql += ", " & Val(CmbItemDiscType.SelectedValue)
                ' Val of a CheckState gives the enum's number: 0 unchecked, 1 checked, 2
                ' indeterminate.
                Sql += ", " & Val(ChkItemTaxable.CheckState)
                Sql += ", " & Val(ChkItemTaxInclusive.CheckState)
                Sql += ", " & Val(CmbItemPurTax.Items(CmbItemPurTax.SelectedIndex).itemdata_id)
                Sql += ", " & Val(CmbItemSalTax.Items(CmbItemSalTax.SelectedIndex).itemdata_id)
                Sql += ", " & Val(TxtItemWeight.Text)
                Sql += ", " & Val(TxtItemDecimal.Text)
                Sql += ", " & Val(CmbItemUom.Items(CmbItemUom.SelectedIndex).itemdata_id)
                Sql += ", '" & Replace(TxtItemRack.Text, "'", "''") & "'"
                Sql += ", '" & Replace(TxtItemShelf.Text, "'", "''") & "'"
                Sql += ", " & Val(TxtItemMinStk.Text)
                Sql += ", " & Val(TxtItemMaxStk.Text)
                Sql += ", " & Val(CmbItemBulk.Items(CmbItemBulk.SelectedIndex).itemdata_id)
                Sql += ", " & Val(CmbItemCompany.Items(CmbItemCompany.SelectedIndex).itemdata_id)
                Sql += ", " & Val(ChkItemBatchConf.CheckState)
                ' Packed and expiry settings are written as quoted text from itemdata_id without
                ' Val, unlike the numeric combo values.
                Sql += ", '" & CmbItemPkdConf.Items(CmbItemPkdConf.SelectedIndex).itemdata_id & "'"
                Sql += ", '" & CmbItemExpConf.Items(CmbItemExpConf.SelectedIndex).itemdata_id & "'"
                Sql += ", " & Val(TxtItemShelfLife.Text)
                Sql += ", " & Val(TxtItemMinShelfLife.Text)
                Sql += ", " & Val(ChkItemRemind.CheckState)
                Sql += ", " & Val(TxtItemRemindQty.Text)
                Sql += ", " & Val(ChkItemBarPrint.CheckState)
                ' Restaurant installs always store 1 for Item_Allow_Neg and Item_Selling_Type,
                ' whatever the negative-stock and single-selling boxes show.
                If Installed_Business_Type = Relax_Business_Type.Restaurant Then
                    Sql += ", " & 1
                    Sql += ", " & Val(ChkItemRateEdit.CheckState)
                    Sql += ", " & 1
                Else
                    Sql += ", " & Val(ChkItemNegStock.CheckState)
                    Sql += ", " & Val(ChkItemRateEdit.CheckState)
                    Sql += ", " & Val(ChkItemSingleSelling.CheckState)

                End If

                Sql += ", " & Val(ChkItemLoyalty.CheckState)
                Sql += ", " & Val(ChkItemWeighable.CheckState)
                Sql += ", " & Val(Varr_BatchNo)
                Sql += ", " & Val(Varr_BatchDtlNo)
                Sql += ", " & Val(ChkItemMeter.CheckState)
                Sql += ", " & Val(ChkItemStatus.CheckState)
                Sql += ", " & Val(TxtItemWarranty.Text)
                Sql += ", " & Val(ChqitemCustomerid.CheckState)
                ' Item_Commodity is written as 0, and the commodity text box on the next line goes
                ' into Item_Gst_Hsn.
                Sql += ", " & 0
                Sql += ", '" & Replace(Trim(TxtItemCommodity.Text), "'", "''") & "'"
                Sql += ", " & Val(CmbItemSerialType.Items(CmbItemSerialType.SelectedIndex).itemdata_id) & ""
                Sql += ", " & Val(ChkItemnonSales.CheckState)
                Sql += ", " & Val(ChkItemDiscount.CheckState)
                Sql += ", " & Val(ChkItemEcommerce.CheckState)
                ' Item_Order is always 0 on insert. The kitchen checkbox, two lines below the
                ' kitchen combo, feeds Item_Veg.
                Sql += ", " & 0
                Sql += ", " & Val(CmbItemKitchen.Items(CmbItemKitchen.SelectedIndex).Itemdata_Id)
                Sql += ", '" & Replace(Trim(TxtItemReceipe.Text), "'", "''") & "'"
                Sql += ", " & Val(ChkItemKitchen.CheckState)
                Sql += ", " & Val(TxtLevyAmt.Text)
                Sql += ", " & Val(TxtAddlCessamt.Text)
                ' Item_Is_Trade is always 0. Item_Cr_Date and Ts both take the server's current
                ' time.
                Sql += ", " & 0
                Sql += ", " & Val(ChkSalesman.CheckState)
                Sql += ", getdate()"
                Sql += ", " & Val(txt_Recycle.Text)
                Sql += ", " & Val(cmbinvflowtype.Items(cmbinvflowtype.SelectedIndex).itemdata_id)

                Sql += ", getdate()"
                Sql += ")"

                Con.Execute(Sql)
                ' The counter is set to the code just used rather than incremented, so the next
                ' save's read-plus-one yields the following code.
                Con.Execute("Update Ref_Number set ref_number = " & Val(TxtItemCode.Text) & " where Ref_Type = 'Item Master'")
                If Val(TxtItemSelling.Text) > 0 Then
                    ' Stored only when a batch detail number was allocated above, matching the
                    ' condition used there.
                    Con.Execute("Update Ref_Number set ref_number = " & Varr_BatchDtlNo & " where Ref_Type = 'Batch Dtl'")
                End If
            Else
                ' The update leaves Item_Cr_Date, both batch codes, Item_Commodity and
                ' Item_Is_Trade unchanged. Item_Code is rewritten with its own value because the
                ' WHERE clause uses the same code.
                Sql = "Update Mast_Item set"
                Sql += " Item_Code = " & Val(TxtItemCode.Text)
                Sql += ", Item_Id = '" & Replace(TxtItemId.Text, "'", "''") & "'"
                Sql += ", Item_Name = N'" & Replace(TxtItemName.Text, "'", "''") & "'"
                Sql += ", Item_Short_Name = N'" & Replace(TxtItemPrintName.Text, "'", "''") & "'"
                Sql += ", Item_LngShort_Name = N'" & Replace(TxtItemLngPrintName.Text, "'", "''") & "'"
                Sql += ", Item_Alias = '" & Replace(TxtItemAliasCode.Text, "'", "''") & "'"
                Sql += ", Item_Type = " & Val(CmbItemType.Items(CmbItemType.SelectedIndex).itemdata_id)
                Sql += ", Item_Mfr = " & CInt(CmbItemMfr.SelectedValue)
                Sql += ", Item_Brand = " & CInt(CmbItemBrand.SelectedValue)
                Sql += ", Item_Cat_Major = " & CInt(CmbItemMajor.SelectedValue)
                Sql += ", Item_Cat_Minor = " & CInt(CmbItemMinor.SelectedValue)
                Sql += ", Item_Cat_Inter = " & CInt(CmbItemInter.SelectedValue)
                Sql += ", Item_Floor = " & Val(CmbItemFloor.Items(CmbItemFloor.SelectedIndex).itemdata_id)
                Sql += ", Item_Basic_Cost = " & Val(TxtItemBasicCost.Text)
                Sql += ", Item_Selling = " & Val(TxtItemSelling.Text)
                If Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
                    Sql += ", Item_Net_Cost = " & Val(TxtItemBasicCost.Text)
                    Sql += ", Item_Mrp = " & Val(TxtItemSelling.Text)
                Else
                    Sql += ", Item_Net_Cost = " & Val(TxtItemNetCost.Text)
                    Sql += ", Item_Mrp = " & Val(TxtItemMrp.Text)
                End If
                Sql += ", Item_Min_ROI = " & Val(TxtItemMinROI.Text)
                Sql += ", Item_Disc_Perc = " & Val(TxtItemDiscPerc.Text)
                Sql += ", Item_Disc_Type = " & Val(CmbItemDiscType.SelectedValue)
                Sql += ", Item_Tax_Excempted = " & Val(ChkItemTaxable.CheckState)
                Sql += ", Item_Tax_IE = " & Val(ChkItemTaxInclusive.CheckState)
                Sql += ", Item_Pur_TaxCode = " & Val(CmbItemPurTax.Items(CmbItemPurTax.SelectedIndex).itemdata_id)
                Sql += ", Item_Sal_TaxCode = " & Val(CmbItemSalTax.Items(CmbItemSalTax.SelectedIndex).itemdata_id)
                Sql += ", Item_Weight = " & Val(TxtItemWeight.Text)
                Sql += ", Item_Decimal = " & Val(TxtItemDecimal.Text)
                Sql += ", Item_Uom = " & Val(CmbItemUom.Items(CmbItemUom.SelectedIndex).itemdata_id)
                Sql += ", Item_Rack = '" & Replace(TxtItemRack.Text, "'", "''") & "'"
                Sql += ", Item_Shelf = '" & Replace(TxtItemShelf.Text, "'", "''") & "'"
                Sql += ", Item_Min_Stock = " & Val(TxtItemMinStk.Text)
                Sql += ", Item_Max_Stock = " & Val(TxtItemMaxStk.Text)
                Sql += ", Item_Bulk_Code = " & Val(CmbItemBulk.Items(CmbItemBulk.SelectedIndex).itemdata_id)
                Sql += ", Item_Comp = " & Val(CmbItemCompany.Items(CmbItemCompany.SelectedIndex).itemdata_id)
                Sql += ", Item_Batch_Conf = " & Val(ChkItemBatchConf.CheckState)
                Sql += ", Item_Pkd_Conf = '" & CmbItemPkdConf.Items(CmbItemPkdConf.SelectedIndex).itemdata_id & "'"
                Sql += ", Item_Exp_Conf = '" & CmbItemExpConf.Items(CmbItemExpConf.SelectedIndex).itemdata_id & "'"
                Sql += ", Item_Shelf_Life = " & Val(TxtItemShelfLife.Text)
                Sql += ", Item_Min_shelf_Life = " & Val(TxtItemMinShelfLife.Text)
                Sql += ", Item_Is_Remind = " & Val(ChkItemRemind.CheckState)
                Sql += ", Item_Remind_Qty = " & Val(TxtItemRemindQty.Text)
                Sql += ", Item_Allow_Barcode_Print = " & Val(ChkItemBarPrint.CheckState)
                If Installed_Business_Type = Relax_Business_Type.Restaurant Then
                    Sql += ", Item_Allow_Neg = " & 1
                    Sql += ", Item_Allow_EditRate = " & Val(ChkItemRateEdit.CheckState)
                    Sql += ", Item_Selling_Type = " & 1
                Else
                    Sql += ", Item_Allow_Neg = " & Val(ChkItemNegStock.CheckState)
                    Sql += ", Item_Allow_EditRate = " & Val(ChkItemRateEdit.CheckState)
                    Sql += ", Item_Selling_Type = " & Val(ChkItemSingleSelling.CheckState)
                End If

                Sql += ", Item_Allow_Loyalty = " & Val(ChkItemLoyalty.CheckState)
                Sql += ", Item_Is_Weighable = " & Val(ChkItemWeighable.CheckState)
                Sql += ", Item_Meter_Conf = " & Val(ChkItemMeter.CheckState)
                Sql += ", Item_Status = " & Val(ChkItemStatus.CheckState)
                Sql += ", Item_Warranty_Month = " & Val(TxtItemWarranty.Text)
                Sql += ", Item_Id_Proof = " & Val(ChqitemCustomerid.CheckState)
                Sql += ", Item_Gst_Hsn = '" & Replace(Trim(TxtItemCommodity.Text), "'", "''") & "'"
                Sql += ", Item_Serial_Type=" & Val(CmbItemSerialType.Items(CmbItemSerialType.SelectedIndex).itemdata_id) & ""
                Sql += ", Item_non_sales=" & Val(ChkItemnonSales.CheckState)
                Sql += ", Item_Allow_Discount=" & Val(ChkItemDiscount.CheckState)
                ' When the e-commerce box is unchecked but its Tag holds 1, the column gets 2
                ' instead of 0; otherwise it gets the check state.
                If Val(ChkItemEcommerce.CheckState) = 0 And ChkItemEcommerce.Tag = 1 Then
                    Sql += ", Item_Allow_Ecommerce= 2"
                Else
                    Sql += ", Item_Allow_Ecommerce=" & Val(ChkItemEcommerce.CheckState)

                End If
                Sql += ", Item_Order = " & 0
                Sql += ", Item_Kitchen = " & Val(CmbItemKitchen.Items(CmbItemKitchen.SelectedIndex).Itemdata_Id)
                Sql += ", Item_Receipes = '" & Replace(Trim(TxtItemReceipe.Text), "'", "''") & "'"
                Sql += ", Item_Veg = " & Val(ChkItemKitchen.CheckState)
                Sql += ", Item_Levy=" & Val(TxtLevyAmt.Text)
                Sql += ", Item_Addl_Cess_Rate=" & Val(TxtAddlCessamt.Text)
                Sql += ", Item_Is_Salesman=" & Val(ChkSalesman.CheckState)
                Sql += ", Item_Recycle_Days=" & Val(txt_Recycle.Text)
                Sql += ", Item_Inv_Flow_Type = " & Val(cmbinvflowtype.Items(cmbinvflowtype.SelectedIndex).Itemdata_Id)


                Sql += ", Ts = Getdate()"
                Sql += " where Item_Code = " & Val(TxtItemCode.Text)
                Con.Execute(Sql)
            End If
            '/********************* for Outlet insert and Update *****************/
            If Inst_Module_Chain_Solution And Not Inst_Module_Multi_Company Then
                ' ChkExist is reassigned on every row, so no value carries over between outlets.
                Dim ChkExist As Boolean
                Dim ChkSelection As Integer = 0
                If Dgv_Out.RowCount > 0 Then
                    For i As Integer = 0 To Dgv_Out.RowCount - 1
                        ' Counts existing links for this item and outlet; only a count of exactly
                        ' 1 is treated as existing.
                        Sql = "Select Count(*) From Mast_Outlet_Item Where Out_Item_code=" & Val(TxtItemCode.Text) & " And Outlet_code=" & Val(Dgv_Out.Item(DgvOut_Code, i).Value) & ""
                        ChkSelection = Con.GetValue(Sql)
                        If ChkSelection = 1 Then ChkExist = True Else ChkExist = False
                        ' Missing links are inserted only for selected outlets. Existing links are
                        ' always updated, so unselecting an outlet changes its status instead of
                        ' deleting the row.
                        If ChkExist = False Then
                            If Dgv_Out.Item(DgvOut_Select, i).Value = True Then
                                Sql = "Insert into Mast_Outlet_Item (Out_Item_code,Outlet_Code,Outlet_Status,Ts ) Values ("
                                Sql += " " & Val(TxtItemCode.Text) & ","
                                Sql += " " & Val(Dgv_Out.Item(DgvOut_Code, i).Value) & ","
                                ' The select cell's value is converted to an integer for
                                ' Outlet_Status; the update below uses the same conversion.
                                Sql += " " & CInt(Int(Dgv_Out.Item(DgvOut_Select, i).Value)) & ","
                                Sql += " getdate())"
                                Con.Execute(Sql)
                            End If
                        Else
                            Sql = " Update Mast_Outlet_Item Set Outlet_Status=" & CInt(Int(Dgv_Out.Item(DgvOut_Select, i).Value)) & " "
                            Sql += " Where Outlet_code=" & Val(Dgv_Out.Item(DgvOut_Code, i).Value)
                            Sql += " And Out_Item_code=" & Val(TxtItemCode.Text)
                            Con.Execute(Sql)
                        End If
                    Next
                End If
            End If
            '/*************************update EanCode****************/

            Msg = Insert_Item_Eancode(Val(TxtItemCode.Text), Trim(TxtItemEancode.Text), 0)
            ' EAN code is written on both the insert and update paths, with 0 as the third
            ' argument.
            If Msg <> String.Empty Then Throw New Exception(Msg)

            If ActionType = "Edit" Then

                ' The HSN description is cleared before Insert_Audit_Data receives the form, so
                ' the audit snapshot sees it empty.
                TxtHsnDesc.Text = ""
                TxtHsnDesc.Tag = ""
                ' The audit number is fetched first. The counter is saved via Set_RefNum only
                ' after both audit inserts succeed, so a failure leaves it unadvanced once rolled
                ' back.
                varr_AuditRef = Get_RefNum("AUDIT", True)
                Msg = Insert_Audit_Master(varr_AuditRef, Val(TxtItemCode.Text), Val(TxtItemCode.Text), "Master", "Edit Item", ActionType)
                If Msg <> "" Then Throw New Exception(Msg)

                Msg = Insert_Audit_Data(varr_AuditRef, Me, Val(TxtItemCode.Text), False)
                If Msg <> "" Then Throw New Exception(Msg)

                Set_RefNum("Audit", varr_AuditRef)

            End If

            ' Commit makes the item row, outlet links, EAN code, batch records and counter updates
            ' durable together.
            Con.CommitTransaction()
        Catch ex As Exception
            ' Rolls back everything since BeginTransaction, including counter updates, so the same
            ' item code is offered again on retry.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex)
            Return False
        Finally
            ' Runs after a successful commit and also after the Catch block's Return False.
            Con.Close()
        End Try

        ' Runs outside the transaction because the item is already saved; errors here are reported
        ' but the method still returns True.
        Try

            ' Shows the item id, which may have been generated from the item code above.
            Show_RefNo("Please note the Item ID : " & TxtItemId.Text)
            ' Item type id 4 opens menu 1049 for this item code; new items open it directly, edits
            ' only after the user confirms.
            If Val(CmbItemType.Items(CmbItemType.SelectedIndex).itemdata_id) = 4 Then
                If ActionType = "" Then
                    FrmMain.Call_Menu(1049, True, Val(TxtItemCode.Text), 0)
                Else
                    If Bp_Confirm("Do you want edit variant details ?", "Variant") = MsgBoxResult.Yes Then
                        FrmMain.Call_Menu(1049, True, Val(TxtItemCode.Text), 0)
                    End If
                End If
            End If

            ' Electronics installs with a catalogue path configured may upload catalogue files.
            ' Files go into a subfolder named after the item id, with the item name as file name,
            ' and the upload is optional.
            If Installed_Business_Type = Relax_Business_Type.Electronics Then
                If Cfg_Catelog_path <> "" Then
                    If Bp_Confirm("Do You Want Upload Catalouge Details ?", "Electronics") = MsgBoxResult.Yes Then

                        Dim frmitemimg As New FrmItemCatalouge
                        frmitemimg.Image_Head_Title = "Product Catalouge (Soft Copy)"
                        frmitemimg.Image_Sub_Title = "Catalouge for the product : " & Trim(TxtItemName.Text)
                        frmitemimg.Image_Target_Dir = Cfg_Catelog_path
                        frmitemimg.Image_Target_SubDir = Trim(TxtItemId.Text)
                        frmitemimg.Image_Target_FileName = Trim(TxtItemName.Text)
                        frmitemimg.Image_Upload_Mandatory = False
                        frmitemimg.ShowDialog()

                    End If
                End If

            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "After UpdateData", ex)
            ' Returns True because the database save has already committed; only the follow-up
            ' step failed.
            Return True
        End Try


        Return True

    End Function

#End Region

End Class
