' Collects first-run setup for either a server or a client installation, then writes a license
' through Cls_License and a local registration through Cls_RegisterIni. Load reads the
' installation type from the local-machine registry and fixes the path to take. The radio buttons
' and the Back and Next buttons only change which detail panel is visible. OK runs a fixed chain
' (ChkRegistry, Validate_Regisrty, Validate_LicenseReq, Create_LicenseReq, Create_Regisrty) and
' stops at the first non-empty message. LicCon, opened against the master catalog by OpenCon, is
' shared by every Cls_License call, and several failures end the whole process instead of
' returning.
Imports Microsoft.Win32

Public Class FrmRegister

    ''' <summary>
    ''' OpenCon replaces LicCon on every call, and each Cls_License instance is given that
    ''' connection. AttachMyDb and CheckMyDb recreate MasterCon for their own checks.
    ''' </summary>
    Dim LicCon As New ClsConnection
    Dim MasterCon As New ClsConnection

    ''' <summary>
    ''' Only ChkRegistry sets this, when the license layer answers "FOUND". Once it is true,
    ''' Validate_LicenseReq skips the business fields and Create_LicenseReq writes the license
    ''' without them.
    ''' </summary>
    Dim Registry_Found As Boolean = False

    ''' <summary>
    ''' These values are captured when the form is constructed, not when OK is pressed.
    ''' Create_LicenseReq parses Prop_Install_Date back with the same "MM/dd/yyyy" pattern, so the
    ''' two patterns must stay in step.
    ''' </summary>
    Dim Prop_Install_Date As String = Format(Now.Date, "MM/dd/yyyy")
    ''' <summary>
    ''' In .NET patterns lowercase mm means minutes and MM means month. The result is 14 digits:
    ''' seconds, four-digit year, minutes, month, 24-hour hour, then day.
    ''' </summary>
    Dim Prop_Install_DateTime As String = Format(Date.Now, "ssyyyymmMMHHdd")
    Dim Prop_Renew_Date As Date = Now.Date
    ''' <summary>
    ''' The same name is the license product name, the stem of the .mdf/.ldf file names, the catalog
    ''' the code connects to, and the switch that picks the registry key.
    ''' </summary>
    Private Prop_Database_Name As String = "BPartner"
    Public Property Database_Name() As String
        Get
            Return Prop_Database_Name
        End Get
        Set(ByVal value As String)
            Prop_Database_Name = value
        End Set
    End Property

    ''' <summary>
    ''' Each flag latches on its key press, and no code in this form clears it. The combination in
    ''' KeyDown therefore fires once all six keys have been pressed in any order, provided Ctrl and
    ''' Shift are held on a later key press.
    ''' </summary>
    Dim is_Insert As Boolean = False
    Dim is_Delete As Boolean = False
    Dim is_Home As Boolean = False
    Dim is_End As Boolean = False
    Dim is_PageUp As Boolean = False
    Dim is_PageDown As Boolean = False

    Private Sub FrmRegister_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape ends the process at once, so no DialogResult reaches a caller and the code below
        ' does not run.
        If e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            e.Handled = True
            System.Diagnostics.Process.GetCurrentProcess().Kill() '' Sends Kill signal to Own process
        End If

        Select Case e.KeyCode
            Case Keys.Insert
                is_Insert = True
            Case Keys.Delete
                is_Delete = True
            Case Keys.Home
                is_Home = True
            Case Keys.End
                is_End = True
            Case Keys.PageUp
                is_PageUp = True
            Case Keys.PageDown
                is_PageDown = True
        End Select
        ' The current key event supplies Control and Shift, and the six flags come from earlier
        ' presses. The connection and product name given to RemoveMasterTable are the same ones
        ' the license write uses.
        If e.Control = True And e.Shift = True And is_Insert = True And is_Delete = True And is_Home = True And is_End = True And is_PageUp = True And is_PageDown = True Then

            Dim d1 As Cls_License
            d1 = New Cls_License
            ' A failed OpenCon only shows a message here. RemoveMasterTable still runs with LicCon
            ' as OpenCon left it.
            If OpenCon() = False Then
                MsgBox("connection failed to initiated...")
            End If

            d1.License_Product_Name = Prop_Database_Name
            d1.License_File_Path = ""
            d1.License_File_Name = "License.ini"
            d1.License_Connection = LicCon

            d1.RemoveMasterTable()

        End If

    End Sub

    ''' <summary>
    ''' Handlers for Cancel, Next and Back are attached at the end of the Try rather than by
    ''' Handles. If an exception occurs earlier in Load, those three buttons stay inert.
    ''' </summary>
    Private Sub FrmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try
            MyColor.UserColourTheme = Cls_ColorTheme.Color_Theme.Indian_Blue
            MyColor.SetThemes(Me, True, False)

            OK.BackColor = MyColor.UserColourTextBackColor
            Cancel.BackColor = MyColor.UserColourTextBackColor

            With Pan_Top
                .BorderStyle = BorderStyle.None
                .BackColor = MyColor.UserColourGridBackSelectColor
                .BackColour1 = MyColor.UserColourGridBackSelectColor
                .BackColour2 = MyColor.UserColourBackColor
                .GradientMode = Drawing2D.LinearGradientMode.Horizontal
            End With


            With Pan_Bot
                .BackColor = MyColor.UserColourBackColor
                .BackColour1 = MyColor.UserColourBackColor
                .BackColour2 = MyColor.UserColourGridBackSelectColor
                .GradientMode = Drawing2D.LinearGradientMode.Vertical
            End With

            With Pan_Server
                .BackColor = MyColor.UserColourTextBackColor
                .Left = 0
                ' Pan_Server spans Pan_Dtl's client width. Pan_Client and Pan_Activation later
                ' copy its exact bounds, so visibility alone decides which of the three panels
                ' shows.
                .Width = Pan_Dtl.ClientSize.Width - .Left
            End With

            With Pan_Sub_Server
                .Parent = Pan_Server
                .BackColor = Pan_Server.BackColor
                .Left = 0
                .Width = .Parent.ClientSize.Width
            End With

            With Pan_Client
                .BackColor = Pan_Server.BackColor
                .Top = Pan_Server.Top
                .Left = Pan_Server.Left
                .Width = Pan_Server.Width
                .Height = Pan_Server.Height
            End With

            With Pan_Activation
                .BackColor = Pan_Server.BackColor
                .Top = Pan_Server.Top
                .Left = Pan_Server.Left
                .Width = Pan_Server.Width
                .Height = Pan_Server.Height
            End With

            With PbLogo
                ' Centres the logo. For example, a 200-wide area and a 120-wide picture give Left
                ' = (200 - 120) / 2 = 40.
                .Left = (Pan_Logo.ClientSize.Width - .Width) / 2
                .Top = (Pan_Logo.ClientSize.Height - .Height) / 2
            End With

            With BtnBack
                ' Puts BtnBack 5 pixels above Pan_Server's bottom edge, with its right edge
                ' aligned to TxtCompName's. BtnNext then takes exactly the same bounds.
                .Top = Pan_Server.ClientSize.Height - .Height - 5
                .Left = TxtCompName.Left + TxtCompName.Width - .Width
            End With

            With BtnNext
                .Top = BtnBack.Top
                .Left = BtnBack.Left
                .Width = BtnBack.Width
                .Height = BtnBack.Height
            End With

            With TxtSqlServerServer
                ' This default already contains the instance suffix, so the later InStr checks
                ' leave it unchanged.
                .Text = "localhost\ELLERA"
            End With

            With TxtClients
                .TextAlign = HorizontalAlignment.Left
                ' Create_LicenseReq reads this with Val, so text that is not numeric becomes 0.
                .Text = "1"
            End With

            ' Fills CmbBusinessType. Create_LicenseReq later reads itemdata_id from the selected
            ' item and rejects a value of 0 or less.
            Mod_License.Set_Business_Type(CmbBusinessType, Prop_Database_Name)
            Set_InstallationType()

            AddHandler Cancel.Click, AddressOf Cancel_Click
            AddHandler BtnNext.Click, AddressOf Next_Click
            AddHandler BtnBack.Click, AddressOf Back_Click


        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Me.Name + " - Load")
        End Try
    End Sub

    ''' <summary>
    ''' An InsType of "S" or "C" (case ignored) forces the server or client path and hides both
    ''' radio buttons so the user cannot switch. Any other value, including the "" default for a
    ''' missing value, shows a message and kills the process. A missing key makes OpenSubKey return
    ''' Nothing; GetValue then throws, and the catch only shows the message.
    ''' </summary>
    Private Sub Set_InstallationType()
        Dim InstKey As RegistryKey
        Dim installed_type As String = ""
        Try

            InstKey = Registry.LocalMachine.OpenSubKey("Software\ellera_pos", False)
            ' For the alternative database name (case ignored), a second key replaces the one
            ' opened above.
            If Prop_Database_Name.ToUpper = "Elvilin".ToUpper Then
                InstKey = Registry.LocalMachine.OpenSubKey("Software\elvilin", False)
            End If
            installed_type = InstKey.GetValue("InsType", "")
            InstKey.Close()


            If installed_type.ToUpper = "S" Then
                OptClient.Visible = False
                OptServer.Visible = False
                ' Setting Checked raises CheckedChanged, which runs BtnSErver_CheckedChanged. That
                ' handler shows the matching panel, so panel visibility follows from this line.
                OptServer.Checked = True
                TxtCompName.Focus()
            ElseIf installed_type.ToUpper = "C" Then
                OptClient.Visible = False
                OptServer.Visible = False
                OptClient.Checked = True
                TxtSQLServer.Focus()
            Else
                MyMsg.Show_Msg("Installation not done.", "InstallationType")
                System.Diagnostics.Process.GetCurrentProcess().Kill() '' Sends Kill signal to Own process
            End If
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, "InstallationType")
        End Try
    End Sub
    ''' <summary>
    ''' Both radio buttons share this handler. It branches on which button raised the event,
    ''' compared by Name, and not on that button's Checked value.
    ''' </summary>
    Private Sub BtnSErver_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptServer.CheckedChanged, OptClient.CheckedChanged
        Dim rad As RadioButton = CType(sender, RadioButton)
        If rad.Name = OptServer.Name Then

            Pan_Client.Visible = False
            Pan_Activation.Visible = False
            Pan_Server.Visible = True

        ElseIf rad.Name = OptClient.Name Then

            Pan_Client.Visible = True
            Pan_Server.Visible = False
            Pan_Activation.Visible = False

        End If
        rad = Nothing
    End Sub

    ''' <summary>
    ''' Pressing Enter on a radio button moves focus to the first field of that path. sender.name is
    ''' late-bound.
    ''' </summary>
    Private Sub OptClient_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles OptClient.KeyDown, OptServer.KeyDown
        If e.KeyCode = Keys.Enter Then
            If sender.name = OptServer.Name Then
                TxtCompName.Focus()
            ElseIf sender.name = OptClient.Name Then
                TxtSQLServer.Focus()
            End If
        End If
    End Sub

    Private Sub Pan_Top_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pan_Top.Paint
        Using sd As New StringFormat()
            sd.Alignment = StringAlignment.Near
            sd.LineAlignment = StringAlignment.Near

            Dim s As String = "REGISTRATION"
            ' Puts a space between letters, so "REGISTRATION" becomes "R E G I S T R A T I O N".
            s = String.Join(" ", Array.ConvertAll(Of Char, String)(s.ToCharArray(), Function(c) c.ToString()))

            ' Black at (10, y), then white at (9, y-1), gives a one-pixel shadow. y centres the
            ' drawn font in the top bar.
            Using TitleFont As New System.Drawing.Font("Garamond", 16, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                e.Graphics.DrawString(s, TitleFont, Brushes.Black, 10, Convert.ToInt32((Pan_Top.ClientRectangle.Height - TitleFont.Height) / 2) - 0, sd)
                e.Graphics.DrawString(s, TitleFont, Brushes.White, 9, Convert.ToInt32((Pan_Top.ClientRectangle.Height - TitleFont.Height) / 2) - 1, sd)
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Next swaps Pan_Server for Pan_Activation, the panel that holds the SQL server fields. Back
    ''' reverses this, and neither one touches Pan_Client.
    ''' </summary>
    Private Sub Next_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Pan_Server.Visible = False
        Pan_Activation.Visible = True
        Pan_Activation.BringToFront()

        TxtSqlServerServer.Focus()

    End Sub

    Private Sub Back_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Pan_Activation.Visible = False
        Pan_Server.Visible = True
        Pan_Server.BringToFront()

        TxtCompName.Focus()

    End Sub

    ''' <summary>
    ''' OK is disabled while the chain runs, so a second click cannot start another pass, and each
    ''' validation exit re-enables it. A message of "." means the check already focused the field or
    ''' showed its own dialog. The Create steps throw instead, and their catch kills the process, so
    ''' they cannot be retried.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click



        Dim msg As String = ""

        Try

            OK.Enabled = False
            If ChkRegistry() = False Then
                OK.Enabled = True
                Exit Sub
            End If

            msg = Validate_Regisrty()
            If msg <> "" Then
                If msg <> "." Then Mod_Message.Bp_Confirm(msg, "Error", MessageBoxIcon.Exclamation)
                OK.Enabled = True
                Exit Sub
            End If

            msg = Validate_LicenseReq()
            If msg <> "" Then
                If msg <> "." Then Mod_Message.Bp_Confirm(msg, "Error", MessageBoxIcon.Exclamation)
                OK.Enabled = True
                Exit Sub
            End If

            ' The license is written before the registration. Create_Regisrty is the step that
            ' attaches or checks the database.
            msg = Create_LicenseReq()
            If msg <> "" Then Throw New Exception(msg)

            msg = Create_Regisrty()
            If msg <> "" Then Throw New Exception(msg)

            ' OK tells the caller the registration is done (Cancel, 2, ends the program).
            DialogResult = DialogResult.OK
            Close()
            Dispose()

        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Me.Name + " - OK_Click")
            System.Diagnostics.Process.GetCurrentProcess().Kill() '' Sends Kill signal to Own process
        End Try
    End Sub

    ''' <summary>
    ''' Closes without setting DialogResult, so a modal caller gets Cancel.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Close()
        Dispose()

    End Sub

    ''' <summary>
    ''' First counts sysdatabases rows in master whose name matches Prop_Database_Name; exactly one
    ''' match counts as attached. If the data file is absent, it copies both files from OrgData,
    ''' then attaches DbName with the given files when not attached and sets database options.
    ''' Finally it reopens on the database catalog to confirm access. The count and the copy use
    ''' Prop_Database_Name, not the parameters.
    ''' </summary>
    Friend Function AttachMyDb(ByVal DbName As Object, ByVal DataFileName As Object, ByVal LogfileName As Object) As Boolean

        Dim Cmd As String
        Dim DbPath As String
        Dim Server As String = TxtSqlServerServer.Text.Trim
        Dim Pwd As String = TxtSqlServerPassword.Text.Trim
        Dim IsAttached As Boolean = False

        Try
            ' Example: "localhost" becomes "localhost\ELLERA". The check ignores case.
            If InStr(TxtSqlServerServer.Text.ToUpper, "\ELLERA".ToUpper) = 0 Then Server = TxtSqlServerServer.Text + "\ELLERA"

            MasterCon = New ClsConnection

            MasterCon.main()
            MasterCon.Master_Open("Data Source=" & Server & ";Initial Catalog=Master;User ID=sa;Password=" & Pwd)


            Try
                ' This first count runs inside its own Try, so its failure is ignored. The count
                ' on the next line is the one whose result is used.
                MasterCon.GetValue("Select Count(*) from sysdatabases where Name like '" & Replace(Prop_Database_Name, "'", "''") & "'")
            Catch ex As Exception
            End Try

            ' Val turns the scalar into a number. Both 0 and more than 1 matches leave IsAttached
            ' False, and LIKE treats % or _ in the name as wildcards.
            If Val(MasterCon.GetValue("Select Count(*) from sysdatabases where Name like '" & Replace(Prop_Database_Name, "'", "''") & "'")) = 1 Then
                IsAttached = True
            End If

            ' Only the data file's absence triggers the copy. The log file is copied without its
            ' own check, so if the log already exists File.Copy throws, and the function shows the
            ' error and returns False.
            If System.IO.File.Exists(MyappPath + "\database\" + Prop_Database_Name + "_dat.mdf") = False Then

                System.IO.File.Copy(MyappPath + "\OrgData\" + Prop_Database_Name + "_dat.mdf", MyappPath + "\database\" + Prop_Database_Name + "_dat.mdf")
                System.IO.File.Copy(MyappPath + "\OrgData\" + Prop_Database_Name + "_log.ldf", MyappPath + "\database\" + Prop_Database_Name + "_log.ldf")
                System.Threading.Thread.Sleep(1000)

            End If

            If IsAttached = False Then

                DbPath = MyappPath + "\database\"

                ' Single quotes are doubled so that names containing apostrophes stay literal
                ' inside the N'...' strings.
                Cmd = " EXEC sp_attach_db @dbname = N'" & Replace(DbName, "'", "''") & "',"
                Cmd = Cmd & " @filename1 = N'" & Replace(DbPath & DataFileName, "'", "''") & "',"
                Cmd = Cmd & " @filename2 = N'" & Replace(DbPath & LogfileName, "'", "''") & "'"

                MasterCon.Execute(Cmd)

            End If

            ' A closing bracket in the name is doubled, so the name stays inside the [ ]
            ' identifier.
            Cmd = "ALTER DATABASE [" & Replace(Prop_Database_Name, "]", "]]") & "] SET RECOVERY SIMPLE, PAGE_VERIFY CHECKSUM,AUTO_CLOSE ON,AUTO_SHRINK OFF,AUTO_UPDATE_STATISTICS ON,AUTO_CREATE_STATISTICS ON"
            MasterCon.Execute(Cmd)


            MasterCon.Master_Close()
            ' Reconnecting to the database itself confirms the attach. A False Connection_State
            ' returns False without raising an error.
            MasterCon.Master_Open("Data Source=" & Server & ";Initial Catalog=" & Prop_Database_Name & ";User ID=sa;Password=" & Pwd)
            If MasterCon.Connection_State = False Then
                AttachMyDb = False
                Exit Function
            End If
            MasterCon = Nothing
            AttachMyDb = True

        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Me.Name + " - AttachMyDb")
            AttachMyDb = False
        End Try

    End Function

    ''' <summary>
    ''' Used on the client path. It uses the client server and password fields and opens directly on
    ''' the database catalog, with no attach. It returns True only when that connection reports an
    ''' open state.
    ''' </summary>
    Private Function CheckMyDb() As Boolean

        Dim server As String = TxtSQLServer.Text.Trim
        Dim pwd As String = TxtSQLPassword.Text.Trim

        Try

            If InStr(TxtSQLServer.Text.ToUpper, "\ELLERA".ToUpper) = 0 Then server = TxtSQLServer.Text + "\ELLERA"

            MasterCon = New ClsConnection

            MasterCon.main()
            MasterCon.Master_Open("Data Source=" & server & ";Initial Catalog=" & Prop_Database_Name & ";User ID=sa;Password=" & pwd)
            If MasterCon.Connection_State = False Then
                CheckMyDb = False
                Exit Function
            End If
            MasterCon.Master_Close()
            MasterCon = Nothing
            CheckMyDb = True

        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Me.Name + " - CheckMyDb")
            CheckMyDb = False
        End Try

    End Function

    ''' <summary>
    ''' Only the initial value of a local variable in OpenCon uses this.
    ''' </summary>
    Private Enum Relax_InstallType
        Install = 1
        ReInstall = 2
    End Enum

    ''' <summary>
    ''' Takes the server field upper-cased (not trimmed) in server mode, or the trimmed client
    ''' fields when the client option is checked, then appends the instance suffix if it is absent.
    ''' Each call builds a new LicCon on the master catalog. KeyDown, ChkRegistry and
    ''' Create_LicenseReq all depend on it.
    ''' </summary>
    Private Function OpenCon() As Boolean

        Dim server As String = TxtSqlServerServer.Text.ToUpper()
        Dim pwd As String = TxtSqlServerPassword.Text.Trim

        Dim restorepos As Integer = 0
        Dim restoreno As Relax_InstallType = Relax_InstallType.Install

        Try

            If OptClient.Checked = True Then
                server = TxtSQLServer.Text.Trim
                pwd = TxtSQLPassword.Text.Trim
            End If

            If InStr(server.ToUpper, "\ELLERA".ToUpper) = 0 Then server = server + "\ELLERA"

            LicCon = Nothing
            LicCon = New ClsConnection

            LicCon.main()
            LicCon.Master_Open("Data Source=" & server & ";Initial Catalog=Master;User ID=sa;Password=" & pwd)
            If LicCon.Connection_State = False Then
                OpenCon = False
                Exit Function
            End If

            OpenCon = True

        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Me.Name + " - OpenCon")
            OpenCon = False
        End Try

    End Function

    ''' <summary>
    ''' The client path always passes. In server mode it opens the license connection (a failure
    ''' kills the process) and asks Cls_License. It returns True whenever no exception occurs, so OK
    ''' continues even after "FOUND"; only an exception returns False, and OK is then re-enabled.
    ''' </summary>
    Private Function ChkRegistry() As Boolean

        Dim msg As String = ""


        Try


            If OptServer.Checked = False Then
                ChkRegistry = True
                Exit Function
            End If


            If OpenCon() = False Then System.Diagnostics.Process.GetCurrentProcess().Kill() '' Sends Kill signal to Own process

            Dim lic As New Cls_License
            lic.License_Product_Name = Prop_Database_Name
            lic.License_Connection = LicCon

            msg = lic.ChkRegistry()
            If msg = "FOUND" Then
                Registry_Found = True
                ' The message text uses markup tags that Bp_Confirm receives as part of the
                ' string.
                Mod_Message.Bp_Confirm("<SIZE=14><COLOR=RED><B>Application already Installation in this system</B></COLOR></SIZE>" & vbLf & vbLf & vbLf & "<ALIGN=Right><SIZE=8><B>Please use the correct database and license file ...</B></SIZE></ALIGN>", "Check files", MessageBoxIcon.Information)
            ElseIf msg <> "" Then
                Mod_Message.Bp_Confirm(msg, "Check files", MessageBoxIcon.Information)
            End If

            ChkRegistry = True

        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Me.Name + " - ChkRegistry")
            ChkRegistry = False
        End Try


    End Function

    ''' <summary>
    ''' Returns "." after focusing the first empty required field for the chosen option. The check
    ''' does not trim, so a field of spaces passes.
    ''' </summary>
    Private Function Validate_Regisrty() As String

        Dim msg As String = ""

        Try

            If OptServer.Checked = False And OptClient.Checked = False Then
                OptServer.Focus()
                Return "."
            End If

            If OptServer.Checked = True Then
                If TxtSqlServerServer.Text = String.Empty Then
                    TxtSqlServerServer.Focus()
                    Return "."
                End If
                If TxtSqlServerPassword.Text = String.Empty Then
                    TxtSqlServerPassword.Focus()
                    Return "."
                End If

            End If

            If OptClient.Checked = True Then
                If TxtSQLServer.Text = String.Empty Then
                    TxtSQLServer.Focus()
                    Return "."
                End If
                If TxtSQLPassword.Text = String.Empty Then
                    TxtSQLPassword.Focus()
                    Return "."
                End If
            End If

            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' The server path stores the fixed till name "Serve"; the client path stores TxtCtrName.
    ''' Whatever the data source becomes after the suffix rule is written through Cls_RegisterIni.
    ''' </summary>
    Private Function Create_Regisrty() As String

        Dim msg As String = ""

        Dim inst_type As String = String.Empty
        Dim till_name As String = String.Empty
        Dim server As String = String.Empty
        Dim pwd As String = String.Empty

        Try

            If OptServer.Checked = True Then
                inst_type = "Server"
                till_name = "Serve"

                server = TxtSqlServerServer.Text
                pwd = TxtSqlServerPassword.Text

            ElseIf OptClient.Checked = True Then
                inst_type = "Client"
                till_name = TxtCtrName.Text

                server = TxtSQLServer.Text
                pwd = TxtSQLPassword.Text

            End If

            If InStr(server, ",") = 0 And InStr(server.ToUpper, "\ELLERA".ToUpper) = 0 Then server = server + "\ELLERA"

            If OptServer.Checked = True Then
                ' In server mode both AttachMyDb calls pass Prop_Database_Name as the database
                ' name, with the main files and then the Audit files. Either failure kills the
                ' process.
                If AttachMyDb(Prop_Database_Name, Prop_Database_Name + "_dat.mdf", Prop_Database_Name + "_log.ldf") = False Then System.Diagnostics.Process.GetCurrentProcess().Kill() '' Sends Kill signal to Own process
                If AttachMyDb(Prop_Database_Name, Prop_Database_Name + "_Audit_dat.mdf", Prop_Database_Name + "_Audit_log.ldf") = False Then System.Diagnostics.Process.GetCurrentProcess().Kill() '' Sends Kill signal to Own process
            Else
                If CheckMyDb() = False Then System.Diagnostics.Process.GetCurrentProcess().Kill() '' Sends Kill signal to Own process
            End If

            ' Registration is written only after the database step has succeeded. A non-empty
            ' Write result is rethrown, and the catch returns it.
            Dim clReg As New Cls_RegisterIni

            clReg.Get_Installation_Type = inst_type
            clReg.Get_Till_Name = till_name

            clReg.Get_Server_DataSource = server
            clReg.Get_Server_Password = pwd


            msg = clReg.Write()
            If msg <> "" Then Throw New Exception(msg)


            Create_Regisrty = ""

        Catch ex As Exception
            Create_Regisrty = ex.Message
        End Try


    End Function

    ''' <summary>
    ''' Applies only to a new server installation. The business name, contact name and contact
    ''' mobile must be non-blank after trimming. Each failure shows its own message and returns ".",
    ''' so OK adds no second dialog.
    ''' </summary>
    Private Function Validate_LicenseReq() As String

        Dim msg As String = ""

        Try

            If OptClient.Checked = True Then
                Return ""
            End If

            If Registry_Found = True Then
                Return ""
            End If

            If Trim(TxtCompName.Text) = String.Empty Then
                Mod_Message.Bp_Confirm("Business Name cannot be empty", "Empty Data", MessageBoxIcon.Information)
                ' Next may have hidden Pan_Server. Making it visible lets the focus land on a
                ' field the user can see.
                If Pan_Server.Visible = False Then Pan_Server.Visible = True
                TxtCompName.Focus()
                Return "."
            End If

            If Trim(TxtContactName.Text) = String.Empty Then
                Mod_Message.Bp_Confirm("Contact Name cannot be empty", "Empty Data", MessageBoxIcon.Information)
                If Pan_Server.Visible = False Then Pan_Server.Visible = True
                TxtContactName.Focus()
                Return "."
            End If

            If Trim(TxtContactMobile.Text) = String.Empty Then
                Mod_Message.Bp_Confirm("Contact Mobile cannot be empty", "Empty Data", MessageBoxIcon.Information)
                If Pan_Server.Visible = False Then Pan_Server.Visible = True
                TxtContactMobile.Focus()
                Return "."
            End If

            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' With nothing selected, SelectedIndex is -1, the Items indexer throws, and that message is
    ''' returned the same way as the business-type error. OK then rethrows it and ends the process.
    ''' </summary>
    Private Function Create_LicenseReq() As String

        Dim msg As String = ""

        Dim inst_type As String = String.Empty
        Dim till_name As String = String.Empty
        Dim server As String = String.Empty
        Dim pwd As String = String.Empty

        Dim IsFirstLicense As Boolean = False

        Try

            If OptClient.Checked = True Then
                Return ""
            End If

            If Val(CmbBusinessType.Items(CmbBusinessType.SelectedIndex).itemdata_id) <= 0 Then Throw New Exception("Please select the correct business type")

            If OpenCon() = False Then System.Diagnostics.Process.GetCurrentProcess().Kill() '' Sends Kill signal to Own process

            ' The client path has already returned, so this is a first license unless an existing
            ' registration was found below.
            If OptServer.Checked = True Then IsFirstLicense = True

            Dim pLic As New Cls_License
            pLic.License_Product_Name = Prop_Database_Name
            pLic.License_Connection = LicCon

            If Registry_Found = True Then
                IsFirstLicense = False
                ' An existing registration only rewrites the license. None of the company or
                ' contact fields are set.
                msg = pLic.Write_License(True, IsFirstLicense)

            Else
                pLic.License_Business_Type = Val(CmbBusinessType.Items(CmbBusinessType.SelectedIndex).itemdata_id)
                pLic.License_Channel_Partner_Id = ""

                pLic.License_Comp_Name = TxtCompName.Text
                pLic.License_Comp_TagLine = TxtCompTagLine.Text
                pLic.License_Comp_Address_Print = TxtCompAddrSingleLine.Text

                pLic.License_Comp_Address = TxtCompAdd1.Text
                pLic.License_Comp_Place = TxtCompPlace.Text
                pLic.License_Comp_City = TxtCompCity.Text

                pLic.License_Comp_Pin = TxtCompPin.Text
                pLic.License_Comp_Phone = TxtCompPhone.Text
                pLic.License_Comp_Tin = TxtCompTin.Text

                ' The date was formatted and is parsed again with the current culture, so the
                ' round trip holds whatever date separator that culture uses.
                pLic.License_Installed_Date = Date.ParseExact(Prop_Install_Date, "MM/dd/yyyy", Nothing)
                pLic.License_Comp_Installed_Date = Prop_Install_Date
                pLic.License_Comp_Installed_DateTime = Prop_Install_DateTime

                pLic.License_Renew_Date = Prop_Renew_Date
                ' Val yields 0 for empty or non-numeric text, and a leading number such as "3
                ' tills" yields 3.
                pLic.License_Comp_Clients = Val(TxtClients.Text)
                pLic.License_Comp_ContPerson = TxtContactName.Text
                pLic.License_Comp_ContNumber = TxtContactMobile.Text
                pLic.License_Comp_ContEmail = TxtContactEmail.Text
                pLic.License_Comp_WebAddress = TxtContactWeb.Text

                msg = pLic.Write_License(True, IsFirstLicense)

            End If
            If msg <> "" Then Throw New Exception(msg)


            Create_LicenseReq = ""

        Catch ex As Exception
            Create_LicenseReq = ex.Message
        End Try


    End Function

End Class
