''' <summary>
''' Tax master (menu 1013): the rows of Mast_Tax, a tax rate and its cess.
''' </summary>
Public Class FrmTax

    Protected Overrides Sub Set_Mode()
        Set_Master("Tax Master", "Mast_Tax", "Tax_Code", "Tax Master", "", "", "Tax_Name", "Tax_Status")
        Add_Field("Tax_Perc", "Tax %", "N")
        Add_Field("Tax_Cess_Perc", "Cess %", "N")
        Add_Field("Tax_Type", "Tax Type", "N")
    End Sub

End Class
