''' <summary>
''' Floor master (menu 1056): the rows of Mast_Floor.
''' </summary>
Public Class FrmFloor

    Protected Overrides Sub Set_Mode()
        Set_Master("Floor Master", "Mast_Floor", "Floor_Code", "Floor Master", "Floor_Id", "F", "Floor_Name", "Floor_Status")
    End Sub

End Class
