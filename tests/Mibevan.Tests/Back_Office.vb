Imports Mibevan

''' <summary>
''' The back office as the start leaves it, for the job tests: Con on the SQL Server stand-in, the loads
''' of ModConnect.main and Get_Config_data, the seeded admin logged in as FrmLogin sets it, and FrmMain
''' shown, whose Call_Menu opens the screens.
''' </summary>
Friend Module Back_Office

    Private Prop_Main As FrmMain

    ''' <summary>FrmMain, logged in and shown once for all the tests.</summary>
    Friend Function Main_Form() As FrmMain
        If Prop_Main IsNot Nothing Then Return Prop_Main
        Dim Config As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "SqlServerStandIn", "SqlServerStandIn.exe.config")
        Dim Setting = Function(Key As String, Env As String) If(Environment.GetEnvironmentVariable(Env),
                          XDocument.Load(Config).Descendants("add").First(Function(E) E.@key = Key).@value)
        Server_DataSource = "127.0.0.1," & Setting("Port", "SQLSERVER_PORT")
        Instal_Type = "Server" : Till_Name = "Serve" : MyappPath = IO.Path.GetTempPath()
        Con = New ZendeNo.ClsConnection
        Con.Build_Connection_Server_DataSource(Server_DataSource)
        Con.Build_Connection_String(Server_DataSource, "BPartner", Setting("Sa_Password", "SQLSERVER_SA_PASSWORD"), "")
        Con.Initiate_Dll_Connetion(Con)
        ModConnect.main()
        Get_Config_data()
        Dim Admin As DataRow = Con_DataSet.Tables("User_Master").Select("User_Id = 'admin'")(0)
        Login_Code = Admin("User_Code") : Login_Id = "admin" : Login_Name = Admin("User_Name") & ""
        Login_Role = Val(Admin("User_Role_Code") & "") : Login_Date = Format(GetSqlDate(), "dd/MM/yyyy")
        Prop_Main = New FrmMain
        Prop_Main.Show()
        Return Prop_Main
    End Function

    ''' <summary>Opens menu id Menu_Id through FrmMain.Call_Menu and returns the screen it opened.</summary>
    Friend Function Open_Menu(ByVal Menu_Id As Integer) As Form
        Dim Main As FrmMain = Main_Form()
        Main.Call_Menu(Menu_Id)
        Return Main.MdiChildren.First(Function(C) C.Tag & "" = CStr(Menu_Id))
    End Function

    ''' <summary>Runs a private member of a screen (its save, for one), as its function key would.</summary>
    Friend Function Run(ByVal Frm As Form, ByVal Member As String, ParamArray Args() As Object) As Object
        Return Frm.GetType().GetMethod(Member, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(Frm, Args)
    End Function

    <Runtime.InteropServices.DllImport("libX11")>
    Private Function XSetInputFocus(ByVal Display As IntPtr, ByVal Window As IntPtr, ByVal Revert_To As Integer, ByVal Time As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Gives Frm the X input focus, as a window manager does for the window a user clicks (Xvfb runs
    ''' none): Mono's Form.ActiveForm reads it.
    ''' </summary>
    Friend Sub Focus_Window(ByVal Frm As Form)
        Dim X11 As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim Display As IntPtr = X11.GetField("DisplayHandle", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        XSetInputFocus(Display, Frm.Handle, 1, IntPtr.Zero)
    End Sub

    ''' <summary>Types Text into a control and presses Key on it, as a user does.</summary>
    Friend Sub Type_Key(ByVal Ctl As Control, ByVal Text As String, Optional ByVal Key As Keys = Keys.Enter)
        If Text IsNot Nothing Then Ctl.Text = Text
        Ctl.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl, {New KeyEventArgs(Key)})
    End Sub

    ''' <summary>
    ''' Types Text into a grid's cell as a user does: the cell made current and edited, each key pressed
    ''' on its editing control (through the grid's key filter) and landing unless the filter takes it,
    ''' then the edit ended.
    ''' </summary>
    Friend Sub Type_Cell(ByVal Grid As DataGridView, ByVal Column As Object, ByVal Row As Integer, ByVal Text As String)
        Grid.CurrentCell = Grid.Item(Column, Row)
        Grid.BeginEdit(True)
        Dim Box As TextBox = CType(Grid.EditingControl, TextBox)
        For Each Key_Char As Char In Text
            Dim Press As New KeyPressEventArgs(Key_Char)
            Box.GetType().GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box, {Press})
            If Not Press.Handled Then Box.SelectedText = Press.KeyChar
        Next
        Grid.EndEdit()
    End Sub

    ''' <summary>
    ''' Types Text and then presses Key as the keyboard does: each key goes to the control of Frm that has
    ''' the focus (and is lost when none has it) as its key-down message, through PreProcessMessage (the
    ''' dialog keys, a grid's Enter) and else WndProc, then as its character message to the same control;
    ''' the messages posted meanwhile are handled between keys. A grid's current cell starts its edit on
    ''' the first character and hands the keys on to its editing control.
    ''' </summary>
    Friend Sub Press_Keys(ByVal Frm As Form, ByVal Text As String, Optional ByVal Key As Keys = Keys.Enter)
        Dim All As Func(Of Control, IEnumerable(Of Control)) = Nothing
        All = Function(C) C.Controls.Cast(Of Control).SelectMany(Function(X) {X}.Concat(All(X)))
        Dim WndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim Press = Sub(Code As Integer, Key_Char As Char)
                        Dim Target As Control = All(Frm).FirstOrDefault(Function(C) C.Focused)
                        If Target Is Nothing Then Exit Sub
                        Dim M As Message = Message.Create(Target.Handle, &H100, New IntPtr(Code), IntPtr.Zero)
                        If Not Target.PreProcessMessage(M) Then WndProc.Invoke(Target, {M})
                        If Key_Char <> Nothing Then WndProc.Invoke(Target, {Message.Create(Target.Handle, &H102, New IntPtr(AscW(Key_Char)), IntPtr.Zero)})
                        Application.DoEvents()
                    End Sub
        For Each Key_Char As Char In Text
            Press(AscW(Char.ToUpper(Key_Char)), Key_Char)
        Next
        Press(Key, Nothing)
    End Sub

    ''' <summary>
    ''' The text (pdftotext -layout) of the PDF printouts (CUPS PDF, ~/PDF) written since Since that name
    ''' Marker, read again until one does or 20 seconds pass.
    ''' </summary>
    Friend Function Printed_Text(ByVal Since As Date, ByVal Marker As String) As String
        Dim Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF"), Text As String = ""
        Dim Until As Date = Now.AddSeconds(20)
        Do While Not Text.Contains(Marker) And Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(200)
            Text = ""
            For Each Pdf As String In IO.Directory.GetFiles(Folder, "*.pdf").Where(Function(F) IO.File.GetLastWriteTime(F) >= Since.AddSeconds(-1))
                Using Proc As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    Dim Page As String = Proc.StandardOutput.ReadToEnd()
                    If Page.Contains(Marker) Then Text &= Page
                End Using
            Next
        Loop
        Return Text
    End Function
End Module
