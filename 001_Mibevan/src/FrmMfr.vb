''' <summary>
''' Manufacturer master (menu 1001): the rows of Mast_Mfr.
''' </summary>
Public Class FrmMfr

    Protected Overrides Sub Set_Mode()
        Set_Master("Manufacturer Master", "Mast_Mfr", "Mfr_Code", "Mfr Master", "Mfr_Id", "MF", "Mfr_Name", "Mfr_Status")
    End Sub

End Class
