' Checks that the seeded BPartner and MibeVan_HQ databases hold the rows the programs read at
' start-up, reading them through ClsConnection. The BPartner test fills users, transaction books
' and version into the connection's DataSet and finds admin through a DataView sorted on User_ID.
' It then uses admin's role code to build the rights-filtered menu query and checks the menu tree.
' The HQ test reads single values with GetValue.
Imports Xunit

''' <summary>
''' The databases the stand-in builds from Database/: the rows 001's start loads through ZendeNo.ClsConnection
''' (ModConnect.main, FrmMain.CreateMenu) and the login that 012's FrmLogin checks.
''' </summary>
Public Class Database_Schema_Tests

#Region "Helpers"
    Private Shared Function Setting(ByVal Key As String, ByVal Env As String) As String
        Dim V As String = Environment.GetEnvironmentVariable(Env)
        If Not String.IsNullOrEmpty(V) Then Return V
        Dim Config As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "SqlServerStandIn", "SqlServerStandIn.exe.config")
        Return XDocument.Load(Config).Descendants("add").First(Function(E) E.@key = Key).@value
    End Function

    Private Shared Function Connect(ByVal Db As String) As ZendeNo.ClsConnection
        Dim Server As String = "127.0.0.1," & Setting("Port", "SQLSERVER_PORT")
        Dim Con As New ZendeNo.ClsConnection
        Con.Build_Connection_Server_DataSource(Server)
        Con.Build_Connection_String(Server, Db, Setting("Sa_Password", "SQLSERVER_SA_PASSWORD"), "")
        Con.Open()
        Return Con
    End Function
#End Region

    <Fact>
    Public Sub Start_Loads_Users_Books_Version_And_Menu()
        Dim Con = Connect("BPartner")
        Con.Fill_DataSet("Select * from Mast_User where user_status = 1", "User_Master", False)
        Con.Fill_DataSet("Select * from Tran_Ref_Master", "Tran_Ref_Master", False)
        Con.Fill_DataSet("Select Ver_Cur, Ver_New, Ver_Updates_path, Ver_RelNotes_Path from Info_Version", "Info_Version_Master", False)
        ' Find searches the sort column User_ID and returns -1 when no row matches, which the next
        ' assert catches.
        Dim Login = New DataView(Con.Con_DataSet.Tables("User_Master"), "", "User_ID", DataViewRowState.CurrentRows)
        Dim Idx As Integer = Login.Find("admin")
        Assert.True(Idx >= 0)
        Assert.Equal("admin", Login(Idx).Item("User_Password").ToString)
        ' Val turns empty or non-numeric text into 0, so a missing admin flag fails here.
        Assert.NotEqual(0, Val(Login(Idx).Item("User_Admin").ToString))
        ' Exactly one book must exist for screen 15 with book type 1.
        Assert.Equal(1, Con.Con_DataSet.Tables("Tran_Ref_Master").Select("Tran_Ref_Screen_Code = 15 and Tran_Ref_Book_Type = 1").Length)
        Assert.Equal("9.0.5.6", Con.Con_DataSet.Tables("Info_Version_Master").Rows(0)("Ver_Cur").ToString)

        ' The admin's role code is put into the menu SQL as a number.
        Dim Role As Integer = CInt(Val(Login(Idx).Item("User_Role_Code").ToString))
        ' R holds the role's rights on the menu itself, and R0 holds its rights on the level-0
        ' parent found through Lvl0. A missing rights row counts as allowed through isnull(...,
        ' 1). Parent yields Parent_Menu only when the parent id exists, otherwise ''. Menu 12 is
        ' always left out.
        Dim Sql As String = "Select Menu_Id, Menu_Name, Menu_Caption, Menu_Parent_Level, Menu_ShortKey_Disp, Menu_ShortKey_Value, Menu_Image, Menu_QuickAccess, Menu_Parent_Id, isnull(Parent_Menu, '') Parent_Menu" &
            ", isnull(R.Rights_Allow, 1) as Rights_Allow, isnull(R.Rights_Admin_Approval, 1) as Rights_Admin_Approval from mast_menu" &
            " left outer join (Select Distinct Menu_Id Lvl0_Menu_ID, Menu_Parent_Id Lvl0_Menu_Parent_Id from Mast_Menu where menu_parent_level = 0) Lvl0 on Lvl0_Menu_Id = Menu_Parent_Id" &
            " left outer join Mast_Role_rights R on Rights_Menu_Id = Menu_Id and Rights_Role_Code = " & Role &
            " left outer join Mast_Role_rights R0 on R0.Rights_Menu_Id = Lvl0_Menu_Id and R0.Rights_Role_Code = " & Role &
            " left outer join (Select Menu_Id Parent_ID, Menu_Id Parent_Menu from Mast_Menu) Parent on Parent_ID = Menu_Parent_Id" &
            " where isnull(R.Rights_Allow, 1) = 1 and isnull(R0.Rights_Allow, 1) = 1 and Menu_Id <> 12 Order by Menu_Parent_Level, Menu_Parent_Id, Menu_Order"
        Con.Fill_DataSet(Sql, "Menu", False)
        Dim Menu = Con.Con_DataSet.Tables("Menu")
        Dim Leaves = Menu.Select("Menu_Parent_Level > 0")
        ' 229 non-top-level menus survive the rights filter for this role.
        Assert.Equal(229, Leaves.Length)
        ' Each leaf's Parent_Menu must name a level-0 row that is still in the result. Appending
        ' "" turns DBNull into text, and Val of "" gives 0, which matches no row, so a leaf
        ' without a parent fails the check.
        Assert.All(Leaves, Sub(R) Assert.Equal(1, Menu.Select("Menu_Id = " & Val(R("Parent_Menu") & "") & " and Menu_Parent_Level = 0").Length))
        Assert.Equal("Brand Master", Menu.Select("Menu_Id = 1002")(0)("Menu_Caption"))
        Con.Close()
    End Sub

    <Fact>
    Public Sub Hq_Database_Holds_The_Hq_Login_And_Menu()
        Dim Con = Connect("MibeVan_HQ")
        Assert.Equal("admin", Con.GetValue("Select User_Password from Mast_User where User_Id = 'admin'"))
        Assert.Equal("1.0.0.0", Con.GetValue("Select Ver_Cur from Info_Version"))
        ' All three ids must exist as level-1 menus in the HQ database.
        Assert.Equal(3, CInt(Con.GetValue("Select count(*) from Mast_Menu where Menu_Id in (1002, 10001, 10002) and Menu_Parent_Level = 1")))
        Con.Close()
    End Sub
End Class
