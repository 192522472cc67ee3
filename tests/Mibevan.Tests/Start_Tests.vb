Imports Xunit
Imports Mibevan

''' <summary>
''' The back office's start against the SQL Server stand-in (database Bpartner with its seed): the
''' start-up loads of ModConnect.main, the login values FrmLogin sets for the seeded admin, then
''' FrmMain, whose Load builds the menu and the menu search from Mast_Menu and opens a screen.
''' </summary>
Public Class Start_Tests

    ''' <summary>A stand-in setting: its environment variable, else the stand-in's App.config.</summary>
    Private Shared Function Setting(ByVal Key As String, ByVal Env As String) As String
        Dim V As String = Environment.GetEnvironmentVariable(Env)
        If Not String.IsNullOrEmpty(V) Then Return V
        Dim Config As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "SqlServerStandIn", "SqlServerStandIn.exe.config")
        Return XDocument.Load(Config).Descendants("add").First(Function(E) E.@key = Key).@value
    End Function

    <Fact>
    Public Sub Start_Logs_In_The_Admin_And_Builds_The_Menu()
        ' What Get_App_Details does once Register.ini names the server.
        Server_DataSource = "127.0.0.1," & Setting("Port", "SQLSERVER_PORT")
        Instal_Type = "Server" : Till_Name = "Serve" : MyappPath = IO.Path.GetTempPath()
        Con = New ZendeNo.ClsConnection
        Con.Build_Connection_Server_DataSource(Server_DataSource)
        Con.Build_Connection_String(Server_DataSource, "BPartner", Setting("Sa_Password", "SQLSERVER_SA_PASSWORD"), "")
        ModConnect.main()
        Get_Config_data()

        ' What FrmLogin.Validate_UserID sets for the seeded admin.
        Dim Admin As DataRow = Con_DataSet.Tables("User_Master").Select("User_Id = 'admin'")(0)
        Login_Code = Admin("User_Code") : Login_Id = "admin" : Login_Name = Admin("User_Name") & ""
        Login_Role = Val(Admin("User_Role_Code") & "") : Login_Date = Format(GetSqlDate(), "dd/MM/yyyy")

        Dim Frm As New FrmMain
        Try
            Frm.Show()
            Assert.True(Frm.IsMdiContainer)
            Assert.True(Frm.MainMenuStrip.Items.Count > 0)
            Assert.Equal("Administrator", Frm.MdiStatus_UserName.Text)
            Assert.True(Con_DataSet.Tables("Menu_Search").Rows.Count > 0)
            ' Menu id 1053 (Dist vs items) opens FrmDistItem as an MDI child tagged with its id.
            Frm.Call_Menu(1053)
            Assert.Contains(Frm.MdiChildren, Function(C) C.Tag & "" = "1053")
        Finally
            Frm.Dispose()
        End Try
    End Sub
End Class
