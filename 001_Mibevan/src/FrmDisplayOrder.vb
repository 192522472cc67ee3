''' <summary>
''' Display order (menu 1092, Nt_Item_DisplayOrder): the Item_Order of every item, which the
''' touch screens sort by; size order by (1106, Nt_Item_Vs_Variant_Size): the order of the variant
''' sizes (FrmVarMast's type 4).
''' </summary>
Public Class FrmDisplayOrder

#Region "Declarations"
    Private Prop_Transaction_Type As ClsTransaction.Transaction
#End Region

#Region "Properties set by the caller"
    Public Property Transaction_Type As ClsTransaction.Transaction
        Get
            Return Prop_Transaction_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Transaction_Type = value
        End Set
    End Property
#End Region

    Protected Overrides Sub Set_Mode()
        If Prop_Transaction_Type = ClsTransaction.Transaction.Nt_Item_Vs_Variant_Size Then
            Set_Edit("Size Order By", "Mast_Variant_Type_Dtl", "VarTypeDtl_Code", "VarTypeDtl_Name", "VarTypeDtl_Type_Code = 4", "VarTypeDtl_Order, VarTypeDtl_Name")
            Add_Column("VarTypeDtl_Order", "Order")
        Else
            Set_Edit("Item Display Order", "Mast_Item", "Item_Code", "Item_Name", "Item_Status = 1", "Item_Order, Item_Name")
            Add_Column("Item_Order", "Display Order")
        End If
    End Sub

End Class
