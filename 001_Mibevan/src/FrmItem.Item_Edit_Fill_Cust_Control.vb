' Loads one item's master record into the item form's controls for editing, or for copying into a
' new item. When the form's Tag says Dashboard or Audit, it instead opens a statistics dialog or
' the audit view for the grid's current item. The item code comes from the sender grid's current
' row unless a nonzero code is passed in. Con fills a named table in the shared dataset, and the
' first row is copied into text boxes, combos and check boxes. Load_Existing chooses between edit
' mode, with prices locked, and template mode, with identity and price fields cleared.
Imports C1.Win.C1BarCode
Imports C1.Win.C1Report
Imports System.Data.OleDb
Partial Public Class FrmItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sender is late-bound and must offer RowCount, Columns, CurrentRow and Item as a DataGridView
    ''' does; Item_Code 0 means read the code from the current row.
    ''' </summary>
    Private Sub Fill_Cust_Control(ByVal sender As Object, Optional ByVal Item_Code As Long = 0)
        Dim Dv_Dtl As New DataView
        Dim Dv_Stock_Dtl As New DataView
        Dim Distributor As String = String.Empty
        Try
            ' Tag is compared upper-cased, so any casing of Dashboard matches; a Nothing Tag
            ' throws here and is reported by the Catch.
            If Me.Tag.ToString.ToUpper = "Dashboard".ToUpper Then
                Dim Frm_Criteria As New FrmDistItem
                With Frm_Criteria
                    .WindowState = FormWindowState.Normal
                    .FormBorderStyle = FormBorderStyle.None
                    .StartPosition = FormStartPosition.Manual
                    ' The dialog is placed between FrmMain's menu panel and status bar with a
                    ' 2-pixel gap; for a FrmMain width of 1000 the width is 1000 - 4 = 996.
                    .Top = FrmMain.PanelMenu.Top + FrmMain.PanelMenu.Height + 2
                    .Left = 2
                    .Width = FrmMain.Width - (.Left * 2)
                    .Height = FrmMain.StatusBar.Top - (FrmMain.PanelMenu.Top + FrmMain.PanelMenu.Height)
                    .Transaction_Type = ClsTransaction.Transaction.Nt_Item_Statistics
                    ' Appending "" turns a null cell into an empty string, which Val reads as 0.
                    .Item_code = Val(sender.Item(sender.Columns("Item_Code").Index, sender.CurrentRow.Index).Value & "")
                    .Item_Name = Trim(sender.Item(sender.Columns("Item_Name").Index, sender.CurrentRow.Index).Value & "")
                    .ShowDialog(Me)
                    ' ShowDialog blocks until the dialog closes, and clearing Tag afterwards lets
                    ' the next call fill the form normally.
                    Me.Tag = ""
                End With
                ' Return still runs the Finally block, so the table removal and Dispose happen on
                ' this path too.
                Return
            End If
            If Me.Tag.ToString.ToUpper = "Audit".ToUpper Then
                Ts_Tab_General.PerformClick()
                ' The current row's code and name are passed to Load_Audit_Mast_Details after the
                ' General tab is selected.
                Call Load_Audit_Mast_Details(Val(sender.Item(sender.Columns("Item_Code").Index, sender.CurrentRow.Index).Value & ""), Me, Trim(sender.Item(sender.Columns("Item_Name").Index, sender.CurrentRow.Index).Value & ""), "Edit Item")
                Me.Tag = ""
                Return
            End If
            With sender

                ' An empty grid or a missing current row only stops the fill when no explicit
                ' Item_Code was given.
                If .RowCount = 0 And Item_Code = 0 Then Exit Sub
                If .CurrentRow Is Nothing And Item_Code = 0 Then Exit Sub
                ' AndAlso keeps CurrentRow from being read when a code was passed in, since the
                ' row may be Nothing then.
                If Item_Code = 0 AndAlso Val(.CurrentRow.Index) < 0 Then Exit Sub

                ' In edit mode, prices and stock become read-only; in template mode they stay
                ' editable and ActionType is left as it was.
                If Load_Existing = False Then
                    '' To avoid unnecessary discount changes in Existing Item; make it in Read-Only mode;
                    '' End-User may use Item Discount Setup for this
                    ActionType = "Edit"
                    TxtItemSelling.ReadOnly = True
                    TxtItemMrp.ReadOnly = True
                    TxtItemBasicCost.ReadOnly = True
                    TxtItemNetCost.ReadOnly = True
                    TxtItemAcPrice.ReadOnly = True
                    TxtItemDelivPrice.ReadOnly = True
                    TxtItemStock.ReadOnly = True
                End If
                If Val(Item_Code) = 0 Then
                    Item_Code = Val(.Item(.Columns("Item_Code").Index, .CurrentRow.Index).Value & "")
                End If
                ' The table is dropped and refilled under the same name, so every read of Dv_Dtl
                ' below refers to this item's query.
                Sql = GetSqlItem(Val(Item_Code))
                Con.Remove_DataTable("Item_Mast_Fill_Item_Details", False)
                Con.Fill_DataSet(Sql, "Item_Mast_Fill_Item_Details", False)
                Dv_Dtl = New DataView(Con_DataSet.Tables("Item_Mast_Fill_Item_Details"), "", "", DataViewRowState.CurrentRows)

                Call Set_FormHead_Text(Lblformhead, ActionType, 1, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")

                ' Every Dv_Dtl(0) read assumes the query returned a row; with none, the indexer
                ' throws and the Catch shows the error.
                TxtItemCode.Text = Val(Dv_Dtl(0).Item("Item_Code") & "")
                TxtItemId.Text = Dv_Dtl(0).Item("Item_Id") & ""
                TxtItemName.Text = Dv_Dtl(0).Item("Item_Name") & ""
                TxtItemPrintName.Text = Dv_Dtl(0).Item("Item_Short_Name") & ""
                TxtItemLngPrintName.Text = Dv_Dtl(0).Item("Item_LngShort_Name") & ""
                TxtItemAliasCode.Text = Dv_Dtl(0).Item("Item_Alias") & ""
                CmbItemType.Text = Dv_Dtl(0).Item("Item_Type_Name") & ""
                CmbItemMfr.Text = Dv_Dtl(0).Item("Item_Mfr_Name") & ""
                CmbItemBrand.Text = Dv_Dtl(0).Item("Item_Brand_Name") & ""
                CmbItemMajor.Text = Dv_Dtl(0).Item("Item_Cat_Major_Name") & ""
                CmbItemMinor.Text = Dv_Dtl(0).Item("Item_Cat_Minor_Name") & ""
                CmbItemInter.Text = Dv_Dtl(0).Item("Item_Cat_Inter_Name") & ""

                CmbItemFloor.Text = Dv_Dtl(0).Item("Item_Floor_Name") & ""
                CmbItemFloor.Tag = Dv_Dtl(0).Item("Item_Floor_Name") & ""

                ' Costs keep four decimals, so 12.5 shows as 12.5000; selling price and MRP use
                ' the shared Format_AmtWithPaise pattern.
                TxtItemBasicCost.Text = Format(Val(Dv_Dtl(0).Item("Item_Basic_Cost") & ""), "#0.0000")
                TxtItemSelling.Text = Format(Val(Dv_Dtl(0).Item("Item_Selling") & ""), Format_AmtWithPaise)
                TxtItemNetCost.Text = Format(Val(Dv_Dtl(0).Item("Item_Net_Cost") & ""), "#0.0000")
                TxtItemMrp.Text = Format(Val(Dv_Dtl(0).Item("Item_Mrp") & ""), Format_AmtWithPaise)
                TxtItemMinROI.Text = Format(Val(Dv_Dtl(0).Item("Item_Min_ROI") & ""), "#0.00")
                TxtItemDiscPerc.Text = Format(Val(Dv_Dtl(0).Item("Item_Disc_Perc") & ""), "#0.00")

                ' A stored "%" selects value "1"; any other text, including an empty field,
                ' selects "2".
                CmbItemDiscType.SelectedValue = "1"
                If (Dv_Dtl(0).Item("Item_Disc_Type") & "") <> "%" Then
                    CmbItemDiscType.SelectedValue = "2"
                End If
                ' Val maps the stored number onto CheckState, so 0 is Unchecked, 1 is Checked and
                ' 2 is Indeterminate.
                ChkItemTaxable.CheckState = Val(Dv_Dtl(0).Item("Item_Tax_Excempted") & "")
                ChkItemTaxInclusive.CheckState = Val(Dv_Dtl(0).Item("Item_Tax_IE") & "")

                CmbItemPurTax.Text = Dv_Dtl(0).Item("Item_Pur_TaxCode_Name") & ""
                CmbItemSalTax.Text = Dv_Dtl(0).Item("Item_Sal_TaxCode_Name") & ""

                CmbItemCompany.Text = Dv_Dtl(0).Item("Item_Company_Name") & ""
                ' An item with no company name falls back to the first company entry.
                If (Dv_Dtl(0).Item("Item_Company_Name") & "") = "" Then CmbItemCompany.SelectedIndex = 0

                TxtItemWeight.Text = Dv_Dtl(0).Item("Item_Weight") & ""
                TxtItemDecimal.Text = Dv_Dtl(0).Item("Item_Decimal") & ""
                CmbItemUom.Text = Dv_Dtl(0).Item("Item_Uom_Name") & ""
                TxtItemRack.Text = Dv_Dtl(0).Item("Item_Rack") & ""
                TxtItemShelf.Text = Dv_Dtl(0).Item("Item_Shelf") & ""
                TxtItemMinStk.Text = Dv_Dtl(0).Item("Item_Min_Stock") & ""
                TxtItemMaxStk.Text = Dv_Dtl(0).Item("Item_Max_Stock") & ""

                CmbItemBulk.Text = Dv_Dtl(0).Item("Item_Bulk_Code_Name") & ""

                CmbItemSerialType.Text = Dv_Dtl(0).Item("Sl_Mast_Name") & ""
                ChkItemBatchConf.CheckState = Val(Dv_Dtl(0).Item("Item_Batch_Conf") & "")
                CmbItemPkdConf.SelectedIndex = 0
                ' A stored "D" selects index 1, "M" selects index 2, and anything else keeps index
                ' 0; the expiry setting below follows the same mapping.
                Select Case Trim(Dv_Dtl(0).Item("Item_Pkd_Conf") & "")
                    Case "D"
                        CmbItemPkdConf.SelectedIndex = 1
                    Case "M"
                        CmbItemPkdConf.SelectedIndex = 2
                End Select

                CmbItemExpConf.SelectedIndex = 0
                Select Case Trim(Dv_Dtl(0).Item("Item_Exp_Conf") & "")
                    Case "D"
                        CmbItemExpConf.SelectedIndex = 1
                    Case "M"
                        CmbItemExpConf.SelectedIndex = 2
                End Select
                TxtItemShelfLife.Text = Dv_Dtl(0).Item("Item_Shelf_Life") & ""
                TxtItemMinShelfLife.Text = Dv_Dtl(0).Item("Item_Min_shelf_Life") & ""
                ChkItemRemind.CheckState = Val(Dv_Dtl(0).Item("Item_Is_Remind") & "")
                TxtItemRemindQty.Text = Dv_Dtl(0).Item("Item_Remind_Qty") & ""

                ChkItemBarPrint.CheckState = Val(Dv_Dtl(0).Item("Item_Allow_Barcode_Print") & "")
                ChkItemNegStock.CheckState = Val(Dv_Dtl(0).Item("Item_Allow_Neg") & "")
                ChkItemRateEdit.CheckState = Val(Dv_Dtl(0).Item("Item_Allow_EditRate") & "")
                ChkItemSingleSelling.CheckState = Val(Dv_Dtl(0).Item("Item_Selling_Type") & "")
                ChkItemLoyalty.CheckState = Val(Dv_Dtl(0).Item("Item_Allow_Loyalty") & "")
                ChkItemWeighable.CheckState = Val(Dv_Dtl(0).Item("Item_Is_Weighable") & "")
                ChkItemStatus.CheckState = Val(Dv_Dtl(0).Item("Item_Status") & "")
                TxtItemWarranty.Text = Val(Dv_Dtl(0).Item("Item_Warranty_Month") & "")
                ChqitemCustomerid.CheckState = Val(Dv_Dtl(0).Item("Item_id_proof") & "")
                ChkItemnonSales.CheckState = Val(Dv_Dtl(0).Item("Item_non_Sales") & "")
                ChkItemDiscount.CheckState = Val(Dv_Dtl(0).Item("Item_Allow_Discount") & "")
                ChkItemEcommerce.CheckState = Val(Dv_Dtl(0).Item("Item_Allow_Ecommerce") & "") ''New for Ecommerce

                CmbItemKitchen.Text = Dv_Dtl(0).Item("Item_Kitchen_Name") & ""
                TxtItemReceipe.Text = Trim(Dv_Dtl(0).Item("Item_Receipes") & "")
                ChkItemKitchen.CheckState = Val(Dv_Dtl(0).Item("Item_Veg") & "")
                TxtLevyAmt.Text = Val(Dv_Dtl(0).Item("Item_Levy") & "")
                TxtAddlCessamt.Text = Val(Dv_Dtl(0).Item("Item_Addl_Cess_Rate") & "")
                ' This only turns the warranty box on; a zero warranty leaves its state unchanged.
                If (TxtItemWarranty.Text) > 0 Then
                    ChqItemWarranty.CheckState = CheckState.Checked
                End If
                TxtItemCommodity.Text = Dv_Dtl(0).Item("Item_Gst_Hsn") & ""
                If Val(TxtItemCommodity.Text) > 0 Then
                    ' The HSN lookup only runs for a nonzero code, and the description's Tag is
                    ' cleared afterwards.
                    Call Find_Item_Gst_Hsn(Val(TxtItemCommodity.Text))
                    TxtHsnDesc.Tag = ""
                End If

                ChkItemMeter.CheckState = Val(Dv_Dtl(0).Item("Item_Meter_Conf") & "")
                ' Of several EAN codes, the one with the latest ts is shown.
                TxtItemEancode.Text = Con.GetValue("Select top 1 Item_EanCode from Mast_Item_Eancode where Item_Code = " & Val(TxtItemCode.Text) & " Order by ts desc") & ""

                'Set distributor--
                Sql = "select top 1 Dist_Name from Mast_Dist_Item_Dtl"
                ' The distributor comes from the item's highest DistItem_BatchDtl_Code link and is
                ' locked for editing; template mode unlocks it.
                Sql = Sql & " inner join (Select Dist_code, Dist_Name from Mast_Distributor) Dist on Dist_Code = DistItem_Dist_Code"
                Sql = Sql & " where DistItem_Item_Code = " & Val(TxtItemCode.Text) & " order by DistItem_BatchDtl_Code desc"
                Distributor = Con.GetValue(Sql) & ""
                CmbItemDistributor.Text = Distributor
                CmbItemDistributor.Enabled = False

                ChkSalesman.CheckState = Val(Dv_Dtl(0).Item("Item_Is_Salesman") & "")

                txt_Recycle.Text = Val(Dv_Dtl(0).Item("Item_Recycle_Days") & "")

                cmbinvflowtype.Text = Dv_Dtl(0).Item("Item_Inv_Type_Name") & ""


                ' Template mode keeps the descriptive settings but blanks the code, id, weight,
                ' EAN and prices. It then resets the flag, so the next call edits.
                If Load_Existing = True Then
                    TxtItemCode.Text = ""
                    TxtItemId.Text = ""
                    TxtItemWeight.Text = ""
                    TxtItemEancode.Text = ""
                    TxtItemSelling.Text = ""
                    TxtItemMrp.Text = ""
                    TxtItemBasicCost.Text = ""
                    TxtItemNetCost.Text = ""
                    CmbItemDistributor.Enabled = True
                    Load_Existing = False
                End If

                If Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
                    ' In template mode TxtItemCode was just cleared, so Val gives 0 and this query
                    ' looks up Batch_Item_code = 0.
                    Sql = "Select Batch_code,Batch_Ws_Price1,Batch_Ws_Price2,Batch_Cur_Stock From Mast_Item_Batch Where Batch_Item_code=" & Val(TxtItemCode.Text) & ""
                    Con.Remove_DataTable("Batch_Details", False)
                    Con.Fill_DataSet(Sql, "Batch_Details", False)
                    Dv_Stock_Dtl = New DataView(Con.Con_DataSet.Tables("Batch_Details"), "", "", DataViewRowState.CurrentRows)

                    ' With no batch rows these fields are left as they are, and the audit and
                    ' edit steps below still run.
                    If Dv_Stock_Dtl.Count > 0 Then
                        ' Only the first batch row returned supplies the wholesale prices and
                        ' current stock.
                        TxtItemAcPrice.Text = Val(Dv_Stock_Dtl(0).Item("Batch_Ws_Price1") & "")
                        TxtItemDelivPrice.Text = Val(Dv_Stock_Dtl(0).Item("Batch_Ws_Price2") & "")
                        TxtItemStock.Text = Val(Dv_Stock_Dtl(0).Item("Batch_Cur_Stock") & "")
                    End If


                End If

            End With
            ' ActionType is set to Edit above only when Load_Existing was False; in template mode
            ' this branch depends on its earlier value.
            If ActionType = "Edit" Then
                ''Edit Mode start
                Call Insert_Audit_Data(0, Me, 0, True)
                ' Stored value 2 shows as unchecked, and Tag 1 keeps that fact; other values are
                ' copied into CheckState as at load.
                If Val(Dv_Dtl(0).Item("Item_Allow_Ecommerce") & "") = 2 Then  '' Hide it in E-com screen If the Audit value is 2
                    ChkItemEcommerce.CheckState = CheckState.Unchecked
                    ChkItemEcommerce.Tag = 1
                Else
                    ChkItemEcommerce.CheckState = Val(Dv_Dtl(0).Item("Item_Allow_Ecommerce") & "")
                End If
                ' Outlet details are filled only for a chain install without multi-company.
                If Inst_Module_Chain_Solution = True And Inst_Module_Multi_Company = False Then
                    Call Fill_Edit_Outlet_Details()
                End If

            End If

            ' The search tab stays disabled once an item is loaded into the form.
            Ts_Tab_Search.Enabled = False

        Catch ex As Exception
            ' Any failure during the fill, including a missing row, ends here with a critical
            ' message naming this method.
            Call ShowErrorMsg(Me.Name, "Fill_Cust_Control", ex, "", MsgBoxStyle.Critical)
        Finally

            ' Only the item table is dropped here; Batch_Details stays until the next bakery or
            ' restaurant fill removes it.
            Con.Remove_DataTable("Item_Mast_Fill_Item_Details", False)
            Dv_Dtl.Dispose()

        End Try

    End Sub


End Class
