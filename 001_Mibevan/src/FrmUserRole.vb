''' <summary>
''' Role master (menu 1018): the rows of Mast_Role that users and role rights point at.
''' </summary>
Public Class FrmUserRole

    Protected Overrides Sub Set_Mode()
        Set_Master("Role Master", "Mast_Role", "Role_Code", "Role Master", "", "", "Role_Name", "Role_Status")
    End Sub

End Class
