' Adjusts the item form's layout for the shop's business type. It shows or hides each group of
' item fields, renames some labels, and moves controls and tab order into place. The method first
' picks a business type and stores it in Installed_Business_Type. A chain of type-specific blocks
' then runs in a fixed order, so a later block can undo what an earlier one set. A block that
' depends on the levy setting positions the levy and additional-cess fields. A final branch stacks
' the recycle, e-commerce and salesman rows. Any exception stops the rest of the layout and is
' reported through ShowErrorMsg.
Imports System.Data.SqlClient
Imports ZendeNo
Imports Bp_Panel
Imports System.Math
Imports RawPrint
Imports Newtonsoft.Json

Partial Public Class FrmItem
    Inherits System.Windows.Forms.Form
#Region "Allign Control"

    ''' <summary>
    ''' Only an Item_Type of 13 changes the outcome: it forces the Electronics layout. Every other
    ''' value, including the default 1, falls back to the licensed business type.
    ''' </summary>
    Private Sub Allign_Control_By_Business_Type(Optional Item_Type As Integer = 1)
        Try
            ''Newly modified based on total the business type starts

            If Item_Type = 13 Then
                ' Installed_Business_Type is overwritten on every call, and every check below
                ' reads it. The layout therefore always matches the most recent call, not the
                ' license alone.
                Installed_Business_Type = Relax_Business_Type.Electronics
            Else
                Installed_Business_Type = MyLic.License_Business_Type
            End If

            ' An empty department list hides the department picker for every business type. The
            ' food branch further down hides it unconditionally as well.
            If CmbDistDept.Items.Count = 0 Then
                CmbDistDept.Visible = False
                LblDistDept.Visible = False
            End If

            ' HyperMarket shows the full set of grocery fields (weight, bulk, reminder, cess,
            ' packing/expiry, shelf life, rack, shelf) and hides the warranty and serial fields.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                LblItemWeight.Visible = True
                TxtItemWeight.Visible = True
                LblBulkItem.Visible = True
                CmbItemBulk.Visible = True
                LblItemRemind.Visible = True
                ChkItemRemind.Visible = True
                LblItemRemindQty.Visible = True
                TxtItemRemindQty.Visible = True
                lbladdlcess.Visible = True
                TxtAddlCessamt.Visible = True
                LblItemPkdConf.Visible = True
                CmbItemPkdConf.Visible = True
                LblItemExpConf.Visible = True
                CmbItemExpConf.Visible = True
                LblItemShelfLife.Visible = True
                TxtItemShelfLife.Visible = True
                LblItemMinShelfLife.Visible = True
                TxtItemMinShelfLife.Visible = True
                LblItemShelf.Visible = True
                TxtItemShelf.Visible = True
                LblItemRack.Visible = True
                TxtItemRack.Visible = True

                ChqItemWarranty.Visible = False
                LblItemWarranty.Visible = False
                LblitemWarrantymonths.Visible = False
                TxtItemWarranty.Visible = False
                LblItemSerialtype.Visible = False
                CmbItemSerialType.Visible = False
                LblCustomerId.Visible = False
                ChqitemCustomerid.Visible = False

                ' Rack and shelf move into the decimal field's column, on the rows used by the
                ' packed-date and expiry-date settings. This placement is specific to HyperMarket.
                LblItemRack.Top = LblItemPkdConf.Top
                LblItemRack.Left = LblItemDecimal.Left
                TxtItemRack.Left = TxtItemDecimal.Left
                TxtItemRack.Top = LblItemRack.Top
                LblItemShelf.Left = LblItemRack.Left
                LblItemShelf.Top = LblItemExpConf.Top
                TxtItemShelf.Top = LblItemShelf.Top
                TxtItemShelf.Left = TxtItemRack.Left

            End If

            ' This group covers the non-grocery retail types. HyperMarket is not in it, so the
            ' HyperMarket block above is never undone here. Types in this group never reach the
            ' ElseIf branches that follow.
            If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.WineShop Or Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.Electronics Or Installed_Business_Type = Relax_Business_Type.Elctricals_Hardware Or Installed_Business_Type = Relax_Business_Type.Paint Then
                If Installed_Business_Type = Relax_Business_Type.WineShop Then
                    ' WineShop keeps the weight box but relabels it for volume. The other types in
                    ' the group hide it.
                    LblItemWeight.Text = "Litre (ml)"
                Else
                    LblItemWeight.Visible = False
                    TxtItemWeight.Visible = False
                End If
                LblBulkItem.Visible = False
                CmbItemBulk.Visible = False
                LblItemRemind.Visible = False
                ChkItemRemind.Visible = False
                LblItemRemindQty.Visible = False
                TxtItemRemindQty.Visible = False
                lbladdlcess.Visible = False
                TxtAddlCessamt.Visible = False

                ' The empty Then branch lets MetalShop keep the weighable checkbox while the rest
                ' of the group hides it.
                If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                Else
                    LblItemWeighable.Visible = False
                    ChkItemWeighable.Visible = False
                End If

                LblItemPkdConf.Visible = False
                CmbItemPkdConf.Visible = False
                LblItemExpConf.Visible = False
                CmbItemExpConf.Visible = False
                LblItemShelfLife.Visible = False
                TxtItemShelfLife.Visible = False
                LblItemMinShelfLife.Visible = False
                TxtItemMinShelfLife.Visible = False

                ' Rack and shelf are hidden for the whole group first. Later blocks re-show them
                ' for MetalShop, Electronics and Electricals/Hardware, so this step must stay
                ' ahead of those blocks.
                LblItemShelf.Visible = False
                TxtItemShelf.Visible = False
                LblItemRack.Visible = False
                TxtItemRack.Visible = False
                ' Only Apparel loses the minimum and maximum stock fields.
                If Installed_Business_Type = Relax_Business_Type.Apparel Then
                    LblItemMinStk.Visible = False
                    TxtItemMinStk.Visible = False
                    LblItemMaxStk.Visible = False
                    TxtItemMaxStk.Visible = False
                End If
                ' WineShop, MetalShop and Electronics keep single-item selling. Apparel, Paint and
                ' Electricals/Hardware lose it, although Electricals/Hardware gets it back in the
                ' warranty block below.
                If Installed_Business_Type = Relax_Business_Type.WineShop Or Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.Electronics Then
                    If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                        LblItemRack.Visible = True
                        TxtItemRack.Visible = True
                        LblItemShelf.Visible = True
                        TxtItemShelf.Visible = True
                    End If


                Else

                    LblItemSingleSelling.Visible = False
                    ChkItemSingleSelling.Visible = False
                End If

                ' Electronics and Electricals/Hardware re-show the warranty, serial type,
                ' customer-id, rack, shelf and single-selling fields hidden earlier in this
                ' branch.
                If Installed_Business_Type = Relax_Business_Type.Electronics Or Installed_Business_Type = Relax_Business_Type.Elctricals_Hardware Then
                    ChqItemWarranty.Visible = True
                    LblItemWarranty.Visible = True
                    LblitemWarrantymonths.Visible = True
                    TxtItemWarranty.Visible = True
                    LblItemSerialtype.Visible = True
                    CmbItemSerialType.Visible = True
                    LblCustomerId.Visible = True
                    ChqitemCustomerid.Visible = True

                    LblItemShelf.Visible = True
                    TxtItemShelf.Visible = True
                    LblItemRack.Visible = True
                    TxtItemRack.Visible = True
                    LblItemSingleSelling.Visible = True
                    ChkItemSingleSelling.Visible = True

                End If
                ' Electricals/Hardware and Paint hide the meter-sales option. The other types in
                ' this group keep it.
                If Installed_Business_Type = Relax_Business_Type.Elctricals_Hardware Or Installed_Business_Type = Relax_Business_Type.Paint Then
                    LblItemMeter.Visible = False
                    ChkItemMeter.Visible = False
                End If

                ' The commodity label is renamed for every type in the first group.
                Lblitemcommodity.Text = "Hsn Code"
            ElseIf Installed_Business_Type = Relax_Business_Type.Electronics Or Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.WineShop Or Installed_Business_Type = Relax_Business_Type.Super_Market Then
                ' Electronics, MetalShop and WineShop already matched the first branch, so only
                ' Super_Market arrives here. Its only change is hiding the meter option.
                LblItemMeter.Visible = False
                ChkItemMeter.Visible = False
            ElseIf Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Or Installed_Business_Type = Relax_Business_Type.Restaurant Or Installed_Business_Type = Relax_Business_Type.Cafe_Coffee Then
                ' Bakery, Restaurant and Cafe get a food-service layout. Supplier, manufacturer,
                ' unit, floor, brand, discount, batch, rack and shelf fields are hidden. The
                ' kitchen, price-variant and stock fields are shown.
                LblItemWeight.Visible = True
                TxtItemWeight.Visible = True
                LblBulkItem.Visible = True
                CmbItemBulk.Visible = True
                LblItemDistributor.Visible = False
                CmbItemDistributor.Visible = False
                LblDistDept.Visible = False
                CmbDistDept.Visible = False
                LblItemMfr.Visible = False
                CmbItemMfr.Visible = False
                LblItemUom.Visible = False
                CmbItemUom.Visible = False
                LblItemFloor.Visible = False
                CmbItemFloor.Visible = False
                LblItemBrand.Visible = False
                CmbItemBrand.Visible = False
                LblItemDiscPerc.Visible = False
                TxtItemDiscPerc.Visible = False
                CmbItemDiscType.Visible = False
                LblItemBatchConf.Visible = False
                ChkItemBatchConf.Visible = False

                LblItemRack.Visible = False
                TxtItemRack.Visible = False
                LblItemShelf.Visible = False
                TxtItemShelf.Visible = False

                LblItemNegStock.Visible = True
                ChkItemNegStock.Visible = True
                LblItemSingleSelling.Visible = True
                ChkItemSingleSelling.Visible = True
                LblItemBarPrint.Visible = True
                ChkItemBarPrint.Visible = True
                LblItemRateEdit.Visible = True
                ChkItemRateEdit.Visible = True
                LblItemLoyalty.Visible = True
                ChkItemLoyalty.Visible = True

                ' Restaurant and Cafe also drop the packing/expiry and shelf-life fields and the
                ' counter options that Bakery keeps (negative stock, single selling, barcode
                ' print, rate edit). They show the recipe field instead. Cafe then hides the
                ' recipe again, so in this branch only Restaurant ends with it visible.
                If Installed_Business_Type = Relax_Business_Type.Restaurant Or Installed_Business_Type = Relax_Business_Type.Cafe_Coffee Then
                    LblItemPkdConf.Visible = False
                    CmbItemPkdConf.Visible = False
                    LblItemExpConf.Visible = False
                    CmbItemExpConf.Visible = False
                    LblItemShelfLife.Visible = False
                    TxtItemShelfLife.Visible = False
                    LblItemMinShelfLife.Visible = False
                    TxtItemMinShelfLife.Visible = False

                    LblItemReceipes.Visible = True
                    TxtItemReceipe.Visible = True
                    LblItemNegStock.Visible = False
                    ChkItemNegStock.Visible = False
                    LblItemSingleSelling.Visible = False
                    ChkItemSingleSelling.Visible = False
                    LblItemBarPrint.Visible = False
                    ChkItemBarPrint.Visible = False
                    LblItemRateEdit.Visible = False
                    ChkItemRateEdit.Visible = False

                    If Installed_Business_Type = Relax_Business_Type.Cafe_Coffee Then
                        LblItemReceipes.Visible = False
                        TxtItemReceipe.Visible = False
                    End If
                End If

                LblItemMinStk.Visible = False
                TxtItemMinStk.Visible = False
                LblItemMaxStk.Visible = False
                TxtItemMaxStk.Visible = False
                LblItemRemind.Visible = False
                ChkItemRemind.Visible = False
                LblItemRemindQty.Visible = False
                TxtItemRemindQty.Visible = False

                LblItemNetCost.Visible = False
                TxtItemNetCost.Visible = False

                LblItemMrp.Visible = False
                TxtItemMrp.Visible = False

                LblItemMinROI.Visible = False
                TxtItemMinROI.Visible = False
                LblItemKitchen.Visible = True
                CmbItemKitchen.Visible = True
                Lblkitchen.Visible = True
                ChkItemKitchen.Visible = True
                LblItemAcPrice.Visible = True
                TxtItemAcPrice.Visible = True

                LblitemDelivPrice.Visible = True
                TxtItemDelivPrice.Visible = True
                LblItemnonSales.Visible = False
                ChkItemnonSales.Visible = False
                LblItemMeter.Visible = False
                ChkItemMeter.Visible = False
                LblItemStock.Visible = True
                TxtItemStock.Visible = True

                lblrecycle.Visible = False
                txt_Recycle.Visible = False
                ' The weighable checkbox moves into the kitchen checkbox's column.
                LblItemWeighable.Left = Lblkitchen.Left
                ChkItemWeighable.Left = ChkItemKitchen.Left

                ' The kitchen combo takes the row of the now-hidden distributor. Major, minor and
                ' inter groups take the barcode, manufacturer and brand rows, offset by 2, 5 and
                ' 10 pixels.
                LblItemKitchen.Top = LblItemDistributor.Top
                CmbItemKitchen.Top = LblItemKitchen.Top

                ' This reads the barcode label's position before it is moved further down. Moving
                ' the barcode first would place the major group under inter.
                LblItemMajor.Top = LblItemEancode.Top + 2
                CmbItemMajor.Top = LblItemMajor.Top
                LblItemMinor.Top = LblItemMfr.Top + 5
                CmbItemMinor.Top = LblItemMinor.Top
                LblItemInter.Top = LblItemBrand.Top + 10
                CmbItemInter.Top = LblItemInter.Top

                ' Cost, selling, AC and delivery prices are lined up with the kitchen, major,
                ' minor and inter rows, so each price sits beside one combo.
                LblItemBasicCost.Top = LblItemKitchen.Top
                TxtItemBasicCost.Top = LblItemBasicCost.Top
                LblItemSelling.Top = LblItemMajor.Top
                TxtItemSelling.Top = LblItemSelling.Top
                LblItemAcPrice.Top = LblItemMinor.Top
                TxtItemAcPrice.Top = LblItemAcPrice.Top
                LblitemDelivPrice.Top = LblItemInter.Top
                TxtItemDelivPrice.Top = LblitemDelivPrice.Top

                LblItemWeighable.Width = 103
                LblItemWeighable.Text = "Weighable"

                ' Stock sits 10 pixels under the inter label. For example, an inter label at Top
                ' 200 with Height 20 puts stock at 230.
                LblItemStock.Top = LblItemInter.Top + LblItemInter.Height + 10
                TxtItemStock.Top = LblItemStock.Top

                ' The decimal field moves into the sales-tax column and takes its width.
                LblItemDecimal.Left = LblItemSalTax.Left
                TxtItemDecimal.Left = CmbItemSalTax.Left
                TxtItemDecimal.Width = CmbItemSalTax.Width

                LblItemBasicCost.Text = "Cost"
                ' Fixed tab indexes 17 to 21 make Tab go cost, selling, AC price, delivery price,
                ' stock.
                TxtItemBasicCost.TabIndex = 17
                TxtItemSelling.TabIndex = 18
                TxtItemAcPrice.TabIndex = 19
                TxtItemDelivPrice.TabIndex = 20
                TxtItemStock.TabIndex = 21
                If Installed_Business_Type = Relax_Business_Type.Restaurant Then
                    LblItemWeighable.Visible = False
                    ChkItemWeighable.Visible = False
                End If
                ' The barcode row moves 5 pixels under the inter label. Its tab index follows the
                ' inter combo, so keyboard order tracks the new position.
                LblItemEancode.Top = LblItemInter.Top + LblItemInter.Height + 5
                TxtItemEancode.Top = LblItemEancode.Top
                TxtItemEancode.TabIndex = CmbItemInter.TabIndex + 1

                LblItemWeight.Text = "Measure"
                lbladdlcess.Visible = False
                TxtAddlCessamt.Visible = False
                ' The loyalty row moves relative to its own current Top, so each time this branch
                ' runs it moves a further 20 pixels down.
                LblItemLoyalty.Top = LblItemLoyalty.Top + 20
                ChkItemLoyalty.Top = LblItemLoyalty.Top
            End If
            ' MetalShop and Bakery reuse the meter option for kilogram sales by relabelling it.
            If Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Then
                LblItemMeter.Text = "Allow Kilogram Sales"
            End If
            ' Val turns the setting into a number, so any text that does not parse to 1 takes the
            ' Else path. With the levy on, the cess row goes 14 pixels under the levy box: for
            ' example, a levy box at Top 300 and Height 20 puts cess at 334.
            If Val(Cfg_Levy_Applicable) = 1 Then
                LblLevy.Visible = True
                TxtLevyAmt.Visible = True
                lbladdlcess.Top = TxtLevyAmt.Top + TxtLevyAmt.Height + 14
                TxtAddlCessamt.Top = lbladdlcess.Top
                ' For these food types the levy row is first moved 15 pixels under the recipe box.
                ' The cess row is then recomputed from the new levy position, which is why the two
                ' cess assignments repeat.
                If Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
                    LblLevy.Top = TxtItemReceipe.Top + TxtItemReceipe.Height + 15
                    TxtLevyAmt.Top = LblLevy.Top
                    lbladdlcess.Top = TxtLevyAmt.Top + TxtLevyAmt.Height + 14
                    TxtAddlCessamt.Top = lbladdlcess.Top
                End If
            Else
                ' Without the levy, the cess row takes the levy label's row. The levy controls are
                ' not made visible on this path.
                lbladdlcess.Top = LblLevy.Top
                TxtAddlCessamt.Top = lbladdlcess.Top
            End If


            ' In a chain setup without multiple companies, the outlet picker gets the tab stop
            ' right after weight.
            If Inst_Module_Chain_Solution = True And Inst_Module_Multi_Company = False Then
                cmbItemoutlet.TabIndex = TxtItemWeight.TabIndex + 1
            End If

            ' For Electronics and Electricals/Hardware, rack goes to the warranty column on the
            ' minimum-stock row, and shelf goes 10 pixels under it. This runs after the earlier
            ' blocks that re-showed both.
            If Installed_Business_Type = Relax_Business_Type.Electronics Or Installed_Business_Type = Relax_Business_Type.Elctricals_Hardware Then
                LblItemRack.Top = LblItemMinStk.Top
                LblItemRack.Left = LblItemWarranty.Left
                TxtItemRack.Left = ChqItemWarranty.Left
                TxtItemRack.Top = LblItemRack.Top
                LblItemShelf.Left = LblItemRack.Left
                LblItemShelf.Top = LblItemRack.Top + LblItemRack.Height + 10
                TxtItemShelf.Left = TxtItemRack.Left
                TxtItemShelf.Top = LblItemShelf.Top
            End If

            ' Salesman tagging is shown for HyperMarket, Apparel and Electronics. The group below
            ' shows it too.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.Electronics Then
                lbl_salesman.Visible = True
                ChkSalesman.Visible = True
            End If

            ' These types get the grocery fields hidden (batch, shelf, shelf life, packing/expiry,
            ' reminder, cess, weighable) and salesman tagging shown. This runs after every
            ' visibility block above, so the hiding here holds for these types.
            If Installed_Business_Type = Relax_Business_Type.AutoMobile Or Installed_Business_Type = Relax_Business_Type.Fashion_Jewellery Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Boutique Or Installed_Business_Type = Relax_Business_Type.FancyStore Or Installed_Business_Type = Relax_Business_Type.Footwear Or Installed_Business_Type = Relax_Business_Type.Tyres_Wheels Then
                LblItemBatchConf.Visible = False
                ChkItemBatchConf.Visible = False
                LblItemShelf.Visible = False
                TxtItemShelf.Visible = False
                LblItemMinShelfLife.Visible = False
                TxtItemMinShelfLife.Visible = False
                LblItemPkdConf.Visible = False
                CmbItemPkdConf.Visible = False
                LblItemExpConf.Visible = False
                CmbItemExpConf.Visible = False
                LblItemRemind.Visible = False
                ChkItemRemind.Visible = False
                TxtItemRemindQty.Visible = False
                LblItemRemindQty.Visible = False
                LblItemShelfLife.Visible = False
                TxtItemShelfLife.Visible = False
                lbladdlcess.Visible = False
                TxtAddlCessamt.Visible = False
                lbl_salesman.Visible = True
                ChkSalesman.Visible = True
                LblItemWeighable.Visible = False
                ChkItemWeighable.Visible = False

            End If
            ''newly added to arrange 
            If Installed_Business_Type = Relax_Business_Type.Departmental Or Installed_Business_Type = Relax_Business_Type.Super_Market Or Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Fertilizer Or Installed_Business_Type = Relax_Business_Type.Fruits_N_Veg Or Installed_Business_Type = Relax_Business_Type.Oil Then
                ' Grocery-style types stack the recycle row 10 pixels under cess, and e-commerce
                ' 10 under recycle. Oil also appears in a later branch but always lands here.
                lblrecycle.Top = lbladdlcess.Top + lbladdlcess.Height + 10
                txt_Recycle.Top = lblrecycle.Top
                LblitemEcom.Top = lblrecycle.Top + lblrecycle.Height + 10
                ChkItemEcommerce.Top = LblitemEcom.Top
                ' Only HyperMarket moves salesman under e-commerce. The other types here leave
                ' salesman where it already is.
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                    lbl_salesman.Top = LblitemEcom.Top + LblitemEcom.Height + 10
                    ChkSalesman.Top = lbl_salesman.Top
                End If
                ' The tab chain runs discount, reminder, cess, recycle, e-commerce, salesman, in
                ' that order. It is built from the discount checkbox's current index.
                ChkItemRemind.TabIndex = ChkItemDiscount.TabIndex + 1
                TxtAddlCessamt.TabIndex = ChkItemRemind.TabIndex + 1
                txt_Recycle.TabIndex = TxtAddlCessamt.TabIndex + 1
                ChkItemEcommerce.TabIndex = txt_Recycle.TabIndex + 1
                ChkSalesman.TabIndex = ChkItemEcommerce.TabIndex + 1

                ' The inventory flow-type picker is placed under the salesman row in that row's
                ' columns. It is then made visible and given the next tab stop.
                If Inst_Module_Chain_Solution = True Then
                    lblinvflowtype.Top = lbl_salesman.Top + lbl_salesman.Height + 10
                    lblinvflowtype.Left = lbl_salesman.Left
                    lblinvflowtype.Width = lbl_salesman.Width
                    lblinvflowtype.Visible = True


                    cmbinvflowtype.Top = lblinvflowtype.Top
                    cmbinvflowtype.Left = ChkSalesman.Left
                    cmbinvflowtype.TabIndex = ChkSalesman.TabIndex + 1
                    cmbinvflowtype.Visible = True

                End If

            ElseIf Installed_Business_Type = Relax_Business_Type.Restaurant Or Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Then
                ' Bakery places e-commerce under the weighable row. Restaurant and FoodCourt keep
                ' their existing positions.
                If Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Then
                    LblitemEcom.Top = LblItemWeighable.Top + LblItemWeighable.Height + 10
                    ChkItemEcommerce.Top = LblitemEcom.Top
                End If

            ElseIf Installed_Business_Type = Relax_Business_Type.Elctricals_Hardware Or Installed_Business_Type = Relax_Business_Type.WineShop Or Installed_Business_Type = Relax_Business_Type.Paint Or Installed_Business_Type = Relax_Business_Type.Oil Then
                ' These types put recycle on the barcode-print row and e-commerce under it,
                ' without moving salesman.
                lblrecycle.Top = LblItemBarPrint.Top
                txt_Recycle.Top = lblrecycle.Top
                LblitemEcom.Top = lblrecycle.Top + lblrecycle.Height + 10
                ChkItemEcommerce.Top = LblitemEcom.Top

            Else

                ' All remaining types stack recycle on the barcode-print row, salesman under it,
                ' then e-commerce, each 10 pixels apart.
                lblrecycle.Top = LblItemBarPrint.Top
                txt_Recycle.Top = lblrecycle.Top
                lbl_salesman.Top = lblrecycle.Top + lblrecycle.Height + 10
                ChkSalesman.Top = lbl_salesman.Top
                LblitemEcom.Top = lbl_salesman.Top + lbl_salesman.Height + 10
                ChkItemEcommerce.Top = LblitemEcom.Top
            End If
        Catch ex As Exception
            ' The form and method names are passed on for the error report. Steps after the
            ' failing one are skipped, so the form may be only partly arranged.
            Call ShowErrorMsg(Me.Name, "Allign_Control_By_Business_Type", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region

End Class
