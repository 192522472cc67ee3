''' <summary>
''' User master (menu 1017): the rows of Mast_User, the login, role and admin flag of each user.
''' </summary>
Public Class FrmUser

    Protected Overrides Sub Set_Mode()
        Set_Master("User Master", "Mast_User", "User_Code", "User Master", "User_Id", "U", "User_Name", "User_Status", "TS")
        Add_Field("User_Password", "Password")
        Add_Field("User_Pin", "PIN", "N")
        Add_Field("User_Role_Code", "Role", "L", "Select Role_Code, Role_Name from Mast_Role where Role_Status = 1 order by Role_Name")
        Add_Field("User_Admin", "Admin", "C")
    End Sub

End Class
