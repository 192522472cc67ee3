''' <summary>
''' Crate master (menu 1054): the rows of Mast_Crate.
''' </summary>
Public Class FrmCrate

    Protected Overrides Sub Set_Mode()
        Set_Master("Crate Master", "Mast_Crate", "Crate_Code", "Crate Master", "Crate_Id", "CR", "Crate_Name", "Crate_Status")
    End Sub

End Class
