''' <summary>
''' Price level master (menu 1058): the rows of Mast_Price_Level that the price-level auto fix (1057) and the tables use.
''' </summary>
Public Class FrmPriceLevel

    Protected Overrides Sub Set_Mode()
        Set_Master("Price Level Master", "Mast_Price_Level", "Pl_Code", "PriceLevel Master", "Pl_Id", "PL", "Pl_Name", "Pl_Status")
    End Sub

End Class
