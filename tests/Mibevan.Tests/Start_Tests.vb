Imports System.IO
Imports Xunit
Imports Mibevan

''' <summary>
''' The back office's start as ModStart.Main runs it, against the SQL Server stand-in (database
''' BPartner with its seed; the installer's registry value InsType = S): the first start's
''' registration, the seeded admin's login behind the licence check (demo state), then FrmMain
''' with its menu from Mast_Menu, whose menu search opens a screen. A timer plays the user on
''' the modal forms and answers the messages.
''' </summary>
Public Class Start_Tests

    Private Shared ReadOnly Register_Ini As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Register.ini")

    Shared Sub New()
        ' What the installer writes for a server installation (FrmRegister reads it; run as root).
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\ellera_pos").SetValue("InsType", "S")
    End Sub

    ''' <summary>A stand-in setting: its environment variable, else the stand-in's App.config.</summary>
    Private Shared Function Setting(ByVal Key As String, ByVal Env As String) As String
        Dim V As String = Environment.GetEnvironmentVariable(Env)
        If Not String.IsNullOrEmpty(V) Then Return V
        Dim Config As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "SqlServerStandIn", "SqlServerStandIn.exe.config")
        Return XDocument.Load(Config).Descendants("add").First(Function(E) E.@key = Key).@value
    End Function

    Private Shared Function Find(ByVal Frm As Control, ByVal Name As String) As Control
        Return Frm.Controls.Find(Name, True)(0)
    End Function

    ''' <summary>
    ''' Runs Job while a timer fills the registration and login forms, searches the menu for
    ''' Search_For and clicks the first button of any message. Each step is posted, so the tick
    ''' returns before a step opens the next modal form.
    ''' </summary>
    Private Shared Sub Drive(ByVal Job As Action, Optional ByVal Search_For As String = "")
        Dim Done As New HashSet(Of Form)
        Using Tmr As New Timer With {.Interval = 300}
            AddHandler Tmr.Tick,
                Sub()
                    For Each Frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If Not Frm.Visible OrElse Not Frm.Enabled OrElse Done.Contains(Frm) Then Continue For
                        Dim Form_Step As Action = Nothing
                        If Frm.GetType() Is GetType(Form) OrElse Frm.GetType().Name = "MessageBoxForm" Then
                            Dim Btn = Frm.Controls.Cast(Of Control).SelectMany(Function(C) C.Controls.Cast(Of Control).Concat({C})).OfType(Of Button).FirstOrDefault(Function(B) B.Visible)
                            If Btn IsNot Nothing Then Form_Step = AddressOf Btn.PerformClick
                        ElseIf TypeOf Frm Is ZendeNo.FrmRegister Then
                            Form_Step = Sub()
                                            Find(Frm, "TxtCompName").Text = "Test Shop"
                                            Find(Frm, "TxtContactName").Text = "Admin"
                                            Find(Frm, "TxtContactMobile").Text = "9999999999"
                                            Find(Frm, "TxtSqlServerServer").Text = If(Environment.GetEnvironmentVariable("SQLSERVER_HOST"), "127.0.0.1")
                                            Find(Frm, "TxtSqlServerPassword").Text = Setting("Sa_Password", "SQLSERVER_SA_PASSWORD")
                                            CType(Find(Frm, "OK"), Button).PerformClick()
                                        End Sub
                        ElseIf TypeOf Frm Is FrmLogin Then
                            Form_Step = Sub()
                                            With CType(Frm, FrmLogin)
                                                .TxtUsername.Text = "admin" : .TxtPassword.Text = "admin"
                                                .TxtLoginDate.Text = Format(GetSqlDate(), "dd/MM/yyyy")
                                                .OK.PerformClick()
                                            End With
                                        End Sub
                        ElseIf TypeOf Frm Is Cls_Lov Then
                            Form_Step = Sub()
                                            Dim Lov = CType(Frm.Controls(0), ZendeNo.Bp_Lov)
                                            Find(Lov, "TxtSearch").Text = Search_For
                                            Lov.TxtSearch_KeyDown(Find(Lov, "TxtSearch"), New KeyEventArgs(Keys.Enter))
                                        End Sub
                        End If
                        If Form_Step Is Nothing Then Continue For
                        If Not Frm.GetType() Is GetType(Form) Then Done.Add(Frm)
                        Frm.BeginInvoke(Form_Step)
                        Exit For
                    Next
                End Sub
            Tmr.Start()
            Job()
        End Using
    End Sub

    ''' <summary>Start_Up, registering on a first start, then the login.</summary>
    Private Shared Function Start_And_Login() As Boolean
        Dim Logged_In As Boolean
        Drive(Sub()
                  ModStart.Start_Up()
                  Logged_In = ModStart.Login()
              End Sub)
        Return Logged_In
    End Function

    <Fact>
    Public Sub First_Start_Registers_And_Connects()
        File.Delete(Register_Ini)
        Drive(AddressOf ModStart.Start_Up)
        Assert.True(File.Exists(Register_Ini))
        Assert.Equal("Server", Instal_Type)
        Assert.Equal(Setting("Sa_Password", "SQLSERVER_SA_PASSWORD"), New ZendeNo.Cls_RegisterIni().Get_Server_Password)
        Assert.True(Con_DataSet.Tables("User_Master").Rows.Count > 0)
    End Sub

    ''' <summary>
    ''' The processes whose command line runs 011's backup tray (Mono names every program "mono") in
    ''' Folder, so that only the trays this test starts are ended.
    ''' </summary>
    Private Shared Function Backup_Trays(ByVal Folder As String) As List(Of Integer)
        Dim Trays As New List(Of Integer)
        For Each Pid As String In Directory.GetDirectories("/proc").Select(Function(D) Path.GetFileName(D)).Where(Function(N) N.All(AddressOf Char.IsDigit))
            Try
                If Not File.ReadAllText("/proc/" & Pid & "/cmdline").Contains("Relax_Backup.exe") Then Continue For
                Using Link As Process = Process.Start(New ProcessStartInfo("readlink", "-f /proc/" & Pid & "/cwd") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    If Link.StandardOutput.ReadToEnd.Trim = Path.GetFullPath(Folder) Then Trays.Add(CInt(Pid))
                End Using
            Catch ex As Exception
            End Try
        Next
        Return Trays
    End Function

    <Fact>
    Public Sub Start_On_An_Address_And_Port_Shows_No_Connection_Box()
        ' Registered as "address,port", which the start looks up in the cloud by the licence's customer id
        ' (the registration the other tests use comes back afterwards).
        Dim Registered() As Byte = If(File.Exists(Register_Ini), File.ReadAllBytes(Register_Ini), Nothing)
        Try
            Assert.Equal("", New ZendeNo.Cls_RegisterIni With {.Get_Installation_Type = "Server", .Get_Till_Name = "Serve", .Get_Server_Password = Setting("Sa_Password", "SQLSERVER_SA_PASSWORD"),
                                                               .Get_Server_DataSource = "127.0.0.1," & Setting("Port", "SQLSERVER_PORT")}.Write())
            Using Closer As New Modal_Closer
                ModStart.Start_Up()
                Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("Server connection failed"))
            End Using
        Finally
            If Registered Is Nothing Then File.Delete(Register_Ini) Else File.WriteAllBytes(Register_Ini, Registered)
        End Try
    End Sub

    ''' <summary>The login (012's FrmLogin) in the back office's folder and in the HQ program's (012) starts the tray beside it.</summary>
    <Fact>
    Public Sub Login_In_The_Programs_Folder_Starts_The_Backup_Tray()
        Dim Folder As String = Environment.CurrentDirectory
        For Each Program In {"Mibevan", "RelaxCOM"}
            Dim Program_Folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", Program), Running As List(Of Integer) = Backup_Trays(Program_Folder)
            Try
                Environment.CurrentDirectory = Program_Folder
                Assert.True(Start_And_Login())
                For I As Integer = 1 To 20
                    If Backup_Trays(Program_Folder).Except(Running).Any Then Exit For
                    Threading.Thread.Sleep(500)
                Next
                Assert.NotEmpty(Backup_Trays(Program_Folder).Except(Running))
            Finally
                Environment.CurrentDirectory = Folder
                For Each Pid As Integer In Backup_Trays(Program_Folder).Except(Running)
                    Process.GetProcessById(Pid).Kill()
                Next
            End Try
        Next
    End Sub

    <Fact>
    Public Sub Seeded_Admin_Logs_In_Behind_The_Licence_Check()
        Assert.True(Start_And_Login())
        Assert.Equal("admin", Login_Id.ToLower)
        Assert.Equal(Format(GetSqlDate(), "dd/MM/yyyy"), Login_Date)
    End Sub

    <Fact>
    Public Sub Main_Window_Builds_The_Menu_And_Its_Search_Opens_A_Screen()
        Assert.True(Start_And_Login())
        Dim Frm As FrmMain = Mibevan.My.MyProject.Forms.FrmMain ' the default instance, as Main runs it
        Try
            Frm.Show()
            Assert.True(Frm.IsMdiContainer)
            Assert.Contains(Frm.MainMenuStrip.Items.Cast(Of ToolStripItem), Function(I) I.Text.Replace("&", "") = "Master")
            Assert.Equal(Login_Name, Frm.MdiStatus_UserName.Text)
            ' The search finds menu id 1008, "Distributer", which opens FrmDistributor as an MDI child.
            Dim Search = CType(Find(Frm, "ToolHead"), ToolStrip).Items("Mnu_Search")
            Drive(AddressOf Search.PerformClick, "Distributer")
            Assert.Contains(Frm.MdiChildren, Function(C) TypeOf C Is FrmDistributor)
        Finally
            Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Centralized_Loyalty_Set_On_The_Configuration_Screen_Holds_From_The_Next_Start()
        Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Assert.True(Start_And_Login())
        Dim Frm As FrmMain = Mibevan.My.MyProject.Forms.FrmMain
        Try
            Using Closer As New Modal_Closer
                Frm.Show()
                ' Shipped off: the loyalty upload (7006) is refused.
                Frm.Call_Menu(7006)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Centralized loyalty is diabled"))
                ' Set to 1 on the configuration screen (1043): <<Configuration>>, its Loyalty group.
                Frm.Call_Menu(1043)
                Dim Cfg As FrmRoleRights = Frm.MdiChildren.OfType(Of FrmRoleRights).Last
                Dim Member = Function(Name As String) If(Cfg.GetType().GetProperty(Name, Flags), CObj(Cfg.GetType().GetField(Name, Flags))).GetValue(Cfg)
                For Each Pick In {"Cmb_Screen|0", "Cmb_Screen_Group|Loyalty"}
                    Dim Cmb As ComboBox = Member(Pick.Split("|"c)(0))
                    Cmb.SelectedIndex = Enumerable.Range(0, Cmb.Items.Count).First(Function(I) Cmb.Items(I).ItemData_Id & "" = Pick.Split("|"c)(1))
                    GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Flags).Invoke(Cmb, {EventArgs.Empty})
                Next
                CType(Member("Btn_Load"), Button).PerformClick()
                Dim Value As DataGridViewCell = Cfg.Bp_Menu.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells(CStr(Member("FlexCfg_KeyValue"))).Value & "") = 76).Cells(CStr(Member("FlexCfg_Value")))
                Cfg.Bp_Menu.CurrentCell = Value
                Value.Value = "1"
                Cfg.Dispose()
            End Using
            Frm.Dispose()
            ' The next start loads it: the upload opens its sync screen.
            Assert.True(Start_And_Login())
            Assert.True(Cfg_Centralized_Loyalty)
            Frm = Mibevan.My.MyProject.Forms.FrmMain
            Using Closer As New Modal_Closer
                Frm.Show()
                Frm.Call_Menu(7006)
                Assert.Contains(Closer.Texts, Function(T) T.StartsWith("Loyalty Data Upload"))
            End Using
        Finally
            Frm.Dispose()
            Con.Execute("Update Mast_Config set Cfg_value = '0' where Cfg_Screen_Code = 0 and Cfg_KeyValue = 76")
            Cfg_Centralized_Loyalty = False
        End Try
    End Sub
End Class
