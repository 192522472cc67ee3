Partial Public Class FrmItem

#Region "Load"
    ''' <summary>
    ''' Lays out the function keys and the fields of the business type, fills the lists the save
    ''' reads and the item list, then starts a new item.
    ''' </summary>
    Private Sub FrmItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ScreenCode = 1015
            Design_Function_Key(Me, GrpFuncKey, ScreenCode)
            Fill_Item_Lists()
            Allign_Control_By_Business_Type()
            Set_Lov(Item_Lov, "Item_Lov", "Select Item_Code, Item_Id, Item_Name, Item_Short_Name, Item_Selling, Item_Mrp from Mast_Item",
                    "Code, Id, Name, Print Name, Selling, Mrp", "0, 0.15, 0.4, 0.25, 0.1, 0.1", "Item_Name")
            ClearAll(True)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmItem_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The lists of the screen: masters by code and name, fixed choices as the load of an item
    ''' maps them (discount "%" 1 / amount 2; packed and expiry none, D, M), the distributors after
    ''' a first empty entry.
    ''' </summary>
    Private Sub Fill_Item_Lists()
        Set_Item_Major() : Set_Item_Minor() : Set_Item_Inter() : Set_Item_SerialType() : Set_Item_Floor() : Set_Item_Uom()
        Set_Item_Inv_Flow_Type() : Set_Item_Outlet() : Set_Item_Tax() : Set_Item_Company() : Set_Kitchen()
        Fill_Combo_with_binding(CmbItemMfr, "Mast_Mfr", "Mfr_Name", "Mfr_Code", " where Mfr_Status = 1")
        Fill_Combo_with_binding(CmbItemBrand, "Mast_Brand", "Brand_Name", "Brand_Code", " where Brand_Status = 1")
        Fill_Combo_with_binding(CmbItemDistributor, "(Select '' as Dist_Name, 0 as Dist_Code union all Select Dist_Name, Dist_Code from Mast_Distributor where Dist_Status = 1) Dist", "Dist_Name", "Dist_Code")
        Fill_Combo_with_binding(CmbItemDiscType, "(Select '%' as Disc_Name, '1' as Disc_Type union all Select 'Amt', '2') Disc", "Disc_Name", "Disc_Type")
        CmbItemType.Items.Clear() : CmbItemBulk.Items.Clear()
        Con.Remove_DataTable("Item_Lists", False)
        Con.Fill_DataSet("Select Item_Type_Name, Item_Type_Code from Mast_Item_Type where Item_Type_Status = 1 order by Item_Type_Code", "Item_Lists", False)
        For Each Dr As DataRow In Con_DataSet.Tables("Item_Lists").Rows
            CmbItemType.Items.Add(New ItemData(Dr(0) & "", Dr(1) & ""))
        Next
        Con.Remove_DataTable("Item_Lists", False)
        CmbItemBulk.Items.Add(New ItemData("", "0"))
        Con.Fill_DataSet("Select Item_Name, Item_Code from Mast_Item where Item_Status = 1 order by Item_Name", "Item_Lists", False)
        For Each Dr As DataRow In Con_DataSet.Tables("Item_Lists").Rows
            CmbItemBulk.Items.Add(New ItemData(Dr(0) & "", Dr(1) & ""))
        Next
        Con.Remove_DataTable("Item_Lists", False)
        For Each Cmb As ComboBox In New ComboBox() {CmbItemPkdConf, CmbItemExpConf}
            Cmb.Items.Clear()
            Cmb.Items.Add(New ItemData("None", "")) : Cmb.Items.Add(New ItemData("Date", "D")) : Cmb.Items.Add(New ItemData("Month", "M"))
        Next
    End Sub
#End Region

#Region "Keys and tabs"
    ''' <summary>F1 to F12, or a function key's button: its action (the modifier button FuncKey_Type has none).</summary>
    Private Sub FuncKey_Press(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.KeyDown, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click, FuncKey_Type.Click
        Master_Key_Action(Me, GrpFuncKey, ScreenCode, sender, e, Ts_Tab_Search, AddressOf UpdateData, Sub() ClearAll())
    End Sub

    ''' <summary>Search shows the item list, General the entry fields.</summary>
    Private Sub Ts_Tab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ts_Tab_Search.Click, Ts_Tab_General.Click
        Show_Lov_Tab(Item_Lov, sender Is Ts_Tab_Search, Panel_Tab_General)
    End Sub

    ''' <summary>
    ''' The list raises Scrolling after each fill and row move (Bp_Lov.Fill_Lov: so that its host sizes it
    ''' to the grid): its panel holds the whole list under the search bar.
    ''' </summary>
    Private Sub Item_Lov_Scrolling(ByVal sender As Object) Handles Item_Lov.Scrolling
        Fit_Lov_Panel(Item_Lov)
    End Sub

    ''' <summary>An item picked in the list is loaded for editing.</summary>
    Private Sub Item_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles Item_Lov.Selected
        Fill_Cust_Control(sender)
        Ts_Tab_General.PerformClick()
    End Sub

    ''' <summary>
    ''' Starts a new item: empty fields, prices open again, the first entry of each list, active.
    ''' </summary>
    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False)
        Try
            If Prop_FromMaster And Not From_Form_Load Then Me.Close() : Exit Sub
            ActionType = "" : Me.Tag = "" : Load_Existing = False
            Set_FormHead_Text(Lblformhead, ActionType, 1, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
            For Each Txt As Control In New Control() {TxtItemCode, TxtItemId, TxtItemName, TxtItemPrintName, TxtItemLngPrintName, TxtItemAliasCode, TxtItemBasicCost, TxtItemSelling,
                                                     TxtItemNetCost, TxtItemMrp, TxtItemMinROI, TxtItemDiscPerc, TxtItemWeight, TxtItemDecimal, TxtItemRack, TxtItemShelf,
                                                     TxtItemMinStk, TxtItemMaxStk, TxtItemShelfLife, TxtItemMinShelfLife, TxtItemRemindQty, TxtItemWarranty, TxtItemCommodity,
                                                     TxtHsnDesc, TxtItemEancode, TxtItemReceipe, TxtLevyAmt, TxtAddlCessamt, txt_Recycle, TxtItemAcPrice, TxtItemDelivPrice, TxtItemStock}
                Txt.Text = ""
            Next
            For Each Txt As TextBoxBase In New TextBoxBase() {TxtItemSelling, TxtItemMrp, TxtItemBasicCost, TxtItemNetCost, TxtItemAcPrice, TxtItemDelivPrice, TxtItemStock}
                Txt.ReadOnly = False
            Next
            For Each Cmb As ComboBox In New ComboBox() {CmbItemType, CmbItemMfr, CmbItemBrand, CmbItemMajor, CmbItemMinor, CmbItemInter, CmbItemFloor, CmbItemPurTax, CmbItemSalTax,
                                                       CmbItemCompany, CmbItemUom, CmbItemBulk, CmbItemPkdConf, CmbItemExpConf, CmbItemSerialType, CmbItemKitchen, cmbinvflowtype,
                                                       CmbItemDiscType, CmbItemDistributor}
                Cmb.SelectedIndex = If(Cmb.Items.Count > 0, 0, -1)
            Next
            For Each Chk As CheckBox In New CheckBox() {ChkItemTaxable, ChkItemTaxInclusive, ChkItemBatchConf, ChkItemRemind, ChkItemBarPrint, ChkItemNegStock, ChkItemRateEdit,
                                                       ChkItemSingleSelling, ChkItemLoyalty, ChkItemWeighable, ChkItemMeter, ChqItemWarranty, ChqitemCustomerid, ChkItemnonSales,
                                                       ChkItemDiscount, ChkItemEcommerce, ChkItemKitchen, ChkSalesman}
                Chk.Checked = False
            Next
            ChkItemStatus.Checked = True
            ' A new item is not taxable: its tax fields start as the unticked box leaves them.
            ChkItemTaxable_CheckedChanged(ChkItemTaxable, EventArgs.Empty)
            CmbItemDistributor.Enabled = True : Ts_Tab_Search.Enabled = True
            Ts_Tab_General.PerformClick()
            If TxtItemName.Visible And TxtItemName.Enabled Then TxtItemName.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ClearAll", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Type and tax"
    ''' <summary>
    ''' The item type chosen lays the fields out again: type 13 in the Electronics layout, any other
    ''' in the licensed business type's.
    ''' </summary>
    Private Sub CmbItemType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbItemType.SelectedIndexChanged, CmbItemType.SelectionChangeCommitted
        Try
            If CmbItemType.SelectedIndex < 0 Then Exit Sub
            Allign_Control_By_Business_Type(Val(CmbItemType.Items(CmbItemType.SelectedIndex).itemdata_id))
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CmbItemType_SelectedIndexChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Only a taxable item takes the tax inclusive flag and its purchase and sales taxes.</summary>
    Private Sub ChkItemTaxable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkItemTaxable.CheckedChanged
        For Each Ctl As Control In New Control() {ChkItemTaxInclusive, CmbItemPurTax, CmbItemSalTax}
            Ctl.Enabled = ChkItemTaxable.Checked
        Next
    End Sub
#End Region

End Class
