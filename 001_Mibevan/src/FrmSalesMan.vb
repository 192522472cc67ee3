''' <summary>
''' Salesman master (menu 1052): the rows of Mast_Sales_Man.
''' </summary>
Public Class FrmSalesMan

    Protected Overrides Sub Set_Mode()
        Set_Master("SalesMan Master", "Mast_Sales_Man", "SalesMan_Code", "SalesMan Master", "SalesMan_Id", "SM", "SalesMan_Name", "SalesMan_Status")
    End Sub

End Class
