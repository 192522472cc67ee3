''' <summary>
''' Brand (1002), unit (1067) and wallet (1069) masters: the rows of Mast_Brand, Mast_Uom or Mast_Wallet by Transaction_Type.
''' </summary>
Public Class FrmBrand

    Protected Overrides Sub Set_Mode()
        Select Case Prop_Transaction_Type
            Case ClsTransaction.Transaction.Nt_Item_Uom
                Set_Master("UOM Master", "Mast_Uom", "Uom_Code", "Uom Master", "Uom_Id", "U", "Uom_Name", "Uom_Status")
            Case ClsTransaction.Transaction.Nt_Wallet_Master
                Set_Master("Wallet Master", "Mast_Wallet", "Wallet_Code", "Wallet Master", "", "", "Wallet_Name", "Wallet_Status")
            Case Else
                Set_Master("Brand Master", "Mast_Brand", "Brand_Code", "Brand Master", "Brand_Id", "B", "Brand_Name", "Brand_Status")
        End Select
    End Sub

End Class
