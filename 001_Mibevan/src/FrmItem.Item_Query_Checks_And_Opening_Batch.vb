Partial Public Class FrmItem

#Region "Item query and checks"
    ''' <summary>
    ''' One item with the names of its masters (type, maker, brand, categories, floor, taxes,
    ''' company, unit, bulk item, serial type, kitchen, stock flow), as Fill_Cust_Control reads them.
    ''' </summary>
    Private Function GetSqlItem(ByVal Item_Code As Long) As String
        Dim Sql_Item As String = "Select Item.*, Item_Type_Name, Mfr_Name as Item_Mfr_Name, Brand_Name as Item_Brand_Name"
        Sql_Item += ", Maj_Name as Item_Cat_Major_Name, Min_Name as Item_Cat_Minor_Name, Int_Name as Item_Cat_Inter_Name, Floor_Name as Item_Floor_Name"
        Sql_Item += ", PurTax.Tax_Name as Item_Pur_TaxCode_Name, SalTax.Tax_Name as Item_Sal_TaxCode_Name, Comp_Name as Item_Company_Name"
        Sql_Item += ", Uom_Name as Item_Uom_Name, isnull(BulkItem.Item_Name, '') as Item_Bulk_Code_Name, Sl_Mast_Name, Kn_Name as Item_Kitchen_Name"
        Sql_Item += ", Inv_Type_Name as Item_Inv_Type_Name"
        Sql_Item += " from Mast_Item Item"
        Sql_Item += " left outer join Mast_Item_Type on Item_Type_Code = Item.Item_Type"
        Sql_Item += " left outer join Mast_Mfr on Mfr_Code = Item.Item_Mfr"
        Sql_Item += " left outer join Mast_Brand on Brand_Code = Item.Item_Brand"
        Sql_Item += " left outer join Mast_Category_Major on Maj_Code = Item.Item_Cat_Major"
        Sql_Item += " left outer join Mast_Category_Minor on Min_Code = Item.Item_Cat_Minor"
        Sql_Item += " left outer join Mast_Category_Inter on Int_Code = Item.Item_Cat_Inter"
        Sql_Item += " left outer join Mast_Floor on Floor_Code = Item.Item_Floor"
        Sql_Item += " left outer join Mast_Tax PurTax on PurTax.Tax_Code = Item.Item_Pur_TaxCode"
        Sql_Item += " left outer join Mast_Tax SalTax on SalTax.Tax_Code = Item.Item_Sal_TaxCode"
        Sql_Item += " left outer join Mast_Company on Comp_Code = Item.Item_Comp"
        Sql_Item += " left outer join Mast_Uom on Uom_Code = Item.Item_Uom"
        Sql_Item += " left outer join (Select Item_Code as Bulk_Code, Item_Name from Mast_Item) BulkItem on Bulk_Code = Item.Item_Bulk_Code"
        Sql_Item += " left outer join Mast_Serialized_head on Sl_Mast_Code = Item.Item_Serial_Type"
        Sql_Item += " left outer join Mast_Kitchen on Kn_Code = Item.Item_Kitchen"
        Sql_Item += " left outer join Mast_Inv_Flow_Type on Inv_Type_Code = Item.Item_Inv_Flow_Type"
        Sql_Item += " where Item.Item_Code = " & Val(Item_Code)
        Return Sql_Item
    End Function

    ''' <summary>
    ''' Shows beside the HSN code the GST rate the items of that HSN already carry.
    ''' </summary>
    Private Sub Find_Item_Gst_Hsn(ByVal Hsn_Code As Long)
        TxtHsnDesc.Text = Con.GetValue_Params("Select top 1 Tax_Name from Mast_Item inner join Mast_Tax on Tax_Code = Item_Sal_TaxCode where Item_Gst_Hsn = @P0 and Item_Code <> @P1",
                                              CStr(Hsn_Code), Val(TxtItemCode.Text)) & ""
        TxtHsnDesc.Tag = Hsn_Code
    End Sub

    ''' <summary>
    ''' Ticks the outlets the item is active in (Mast_Outlet_Item).
    ''' </summary>
    Private Sub Fill_Edit_Outlet_Details()
        For i As Integer = 0 To Dgv_Out.RowCount - 1
            Dgv_Out.Item(DgvOut_Select, i).Value = Val(Con.GetValue_Params("Select Outlet_Status from Mast_Outlet_Item where Out_Item_code = @P0 and Outlet_Code = @P1",
                                                                          Val(TxtItemCode.Text), Val(Dgv_Out.Item(DgvOut_Code, i).Value & "")) & "") = 1
        Next
    End Sub

    ''' <summary>
    ''' An item needs a name, a choice in each list the save reads, and an id no other item has.
    ''' </summary>
    Private Function Validateall_ItemMast() As Boolean
        Try
            If Entry_Refused(TxtItemName.Text.Trim = String.Empty, TxtItemName, "Item Name cannot be empty") Then Return False
            If List_Not_Chosen(CmbItemType, CmbItemCompany, CmbItemFloor, CmbItemPurTax, CmbItemSalTax, CmbItemUom, CmbItemBulk,
                               CmbItemPkdConf, CmbItemExpConf, CmbItemSerialType, CmbItemKitchen, cmbinvflowtype) Then Return False
            Dim Msg As String = Validate_Item_Exist(0)
            Return Not Entry_Refused(Msg <> String.Empty, TxtItemId, Msg)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_ItemMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The message when another item already has this Item ID (or, with Id_Only 0, this name),
    ''' else empty. The save checks again (1) once the new code has become the id.
    ''' </summary>
    Private Function Validate_Item_Exist(ByVal Id_Only As Integer) As String
        If TxtItemId.Text.Trim <> String.Empty AndAlso Val(Con.GetValue_Params("Select count(*) from Mast_Item where Item_Id = @P0 and Item_Code <> @P1", TxtItemId.Text.Trim, Val(TxtItemCode.Text)) & "") > 0 Then
            Return "Item ID [" & TxtItemId.Text.Trim & "] already exists"
        End If
        If Id_Only = 0 AndAlso Val(Con.GetValue_Params("Select count(*) from Mast_Item where Item_Name = @P0 and Item_Code <> @P1", TxtItemName.Text.Trim, Val(TxtItemCode.Text)) & "") > 0 Then
            Return "Item Name [" & TxtItemName.Text.Trim & "] already exists"
        End If
        Return String.Empty
    End Function
#End Region

#Region "Opening batch"
    ''' <summary>
    ''' The item's first batch (Mast_Item_Batch) at its selling price and MRP, no stock; Batch_No
    ''' gets its code for Item_Batch_Code.
    ''' </summary>
    Private Function Update_Batch_Sum(ByVal Batch_Tran As Cls_Tran_Batch, ByRef Batch_No As Long) As String
        With Batch_Tran
            .Batch_Head_Item_Code = Val(TxtItemCode.Text)
            .Batch_Head_Mrp = Val(TxtItemMrp.Text)
            .Batch_Head_Selling = Val(TxtItemSelling.Text)
            .Batch_Head_Variant_Code = 0
            .Batch_Head_Batch_No = ""
            .Batch_Head_Exp_Dt = DatePharse("01/01/1900", True)
            .Batch_Head_Pkd_Dt = DatePharse("01/01/1900", True)
            .Batch_Head_Cur_Stock = 0
            .Batch_Head_Cust_Off = ""
            .Batch_Head_Stock_Class = 1
            .Batch_Head_Book_type = 1
            .Batch_Head_StockPlusMinus = 1
            Update_Batch_Sum = .Find_Batch_Summary_Code(Con)
            Batch_No = .Batch_Head_Code
        End With
    End Function

    ''' <summary>
    ''' The batch's first detail row: the item's cost and selling price, no stock received.
    ''' </summary>
    Private Function Insert_Batch_Dtl(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Batch_No As Long, ByVal BatchDtl_No As Long) As String
        Dim Cost As Double = Val(TxtItemBasicCost.Text), Selling As Double = Val(TxtItemSelling.Text)
        With Batch_Tran
            .Batch_Dtl_Code = BatchDtl_No
            .Batch_Dtl_Batch_Code = Batch_No
            .Batch_Dtl_Item_Code = Val(TxtItemCode.Text)
            .Batch_Dtl_Tran_Type = Mod_WebService.Get_voucher_code(ClsTransaction.Transaction.Inventory, 1)
            .Batch_Dtl_Tran_Dt = GetSqlDate()
            .Batch_Dtl_Tran_Sno = 1
            .Batch_Dtl_StockPlusMinus = 1
            .Batch_Dtl_Pur_Cost = Cost
            .Batch_Dtl_Pur_Taxable = Cost
            .Batch_Dtl_Sal_Taxable = Selling
            If Selling <> 0 Then .Batch_Dtl_Profit = Math.Round((Selling - Cost) * 100 / Selling, 2)
            If Cost <> 0 Then .Batch_Dtl_ROI = Math.Round((Selling - Cost) * 100 / Cost, 2)
            Return .Insert_Batch_Detail(Con, True)
        End With
    End Function
#End Region

End Class
