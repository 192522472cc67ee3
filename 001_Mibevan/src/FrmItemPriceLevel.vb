''' <summary>
''' Item vs price level (menu 1051): the fixed price of an item in a price level, rows of Mast_Price_Level_Dtl.
''' </summary>
Public Class FrmItemPriceLevel

    Protected Overrides Sub Set_Mode()
        Set_Master("Item vs Price Level", "Mast_Price_Level_Dtl", "Pl_No", "PriceLevel Item", "", "", "")
        Add_Field("Pl_Code", "Price Level", "L", "Select Pl_Code, Pl_Name from Mast_Price_Level where Pl_Status = 1 order by Pl_Name")
        Add_Field("Pl_Item_Code", "Item", "L", "Select Item_Code, Item_Name from Mast_Item where Item_Status = 1 order by Item_Name")
        Add_Field("Pl_Perc", "Discount %", "N")
        Add_Field("Pl_Value", "Price", "N")
    End Sub

End Class
