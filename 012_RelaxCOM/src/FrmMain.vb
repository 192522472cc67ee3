' Main window of a reporting client, run as an MDI parent. On load it can embed itself inside a
' host window named on the command line, then loads outlet settings, checks the program version
' against the database, limits how many other machines may be connected, and shows a login dialog.
' After a successful login it builds a menu from database rows, filtered by the role's rights.
' Each leaf menu click passes through a date check and is then routed by menu id to a report form
' opened as a child window. CreateMenu and Create_MenuItem share the Temp_DataView and Menu_Count
' fields, so the view must be set before each item is built.
Imports System.Net
Imports System.Threading
Imports System.Runtime.InteropServices

Public Class FrmMain
    Private Delegate Sub MyDelegate()

    ''' <summary>
    ''' Win32 index for the window style value, used with GetWindowLong and SetWindowLong when the
    ''' form is embedded in a host window.
    ''' </summary>
    Public Shared GWL_STYLE As Integer = -16
    ''' <summary>
    ''' Style bit that makes the window a child, so that SetParent places it inside the host's
    ''' client area.
    ''' </summary>
    Public Shared WS_CHILD As Integer = &H40000000

    ''' <summary>
    ''' Host window handle taken from the first comma-separated part of a command-line argument;
    ''' zero means the form runs as a normal top-level window.
    ''' </summary>
    Private Shared hostHandle As IntPtr = 0
    ''' <summary>
    ''' Optional size in the form "width*height" (for example "800*600"), taken from the second
    ''' comma-separated part of the argument.
    ''' </summary>
    Private Shared strWidthHieght As String = String.Empty
#Region " Dll Functions"
    <DllImport("User32.Dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    End Function

    <DllImport("User32.Dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("User32.Dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
    End Function
#End Region


    Dim Parent_Id As Integer = 0
    Dim ThreadTimerCallBack As TimerCallback
    Dim ThreadTimer As System.Threading.Timer

    ''' <summary>
    ''' Reads every command-line argument, so the last non-empty argument decides the values. Split
    ''' always returns at least one element, so the first branch runs for any non-empty argument,
    ''' and CInt throws if the first part is not numeric. For "1234,800*600", Parent_Id and
    ''' hostHandle become 1234 and strWidthHieght becomes "800*600".
    ''' </summary>
    Private Sub Get_Command_Line()
        Dim Lst_Arg = My.Application.CommandLineArgs
        Dim Cur_Arg As String

        For Each Cur_Arg In Lst_Arg
            If Cur_Arg <> String.Empty Then
                If Cur_Arg.Split(",").Count >= 1 Then
                    Parent_Id = CInt(Cur_Arg.Split(",").ToArray()(0))
                    hostHandle = Parent_Id
                End If


                If Cur_Arg.Split(",").Count >= 2 Then
                    Parent_Id = CInt(Cur_Arg.Split(",").ToArray()(0))
                    hostHandle = Parent_Id
                    strWidthHieght = Cur_Arg.Split(",").ToArray()(1)
                End If

            End If
        Next
    End Sub

    Private Sub FrmMain_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Shared by Initialize_Variables, CreateMenu and Create_MenuItem; Create_MenuItem reads rows
    ''' by index from whatever view this field holds at the time.
    ''' </summary>
    Dim Temp_DataView As DataView
    ''' <summary>
    ''' Running number for the child items under the current parent, used to build the "&amp;1."
    ''' style accelerator prefix; while it is 0 no prefix is added.
    ''' </summary>
    Dim Menu_Count As Integer = 0
    ''' <summary>
    ''' Startup sequence: embed the form, load settings and theme, check the version and client
    ''' count, log in, then build the menu. The steps that call End terminate the process before the
    ''' login is reached.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Get_Command_Line()

        If Parent_Id <> 0 Then
            ' "800*600" splits on "*" into Width 800 and Height 600; a value without "*" makes the
            ' Height index fail.
            If Not String.IsNullOrEmpty(strWidthHieght) Then
                Dim strOneLastParts() As String
                strOneLastParts = strWidthHieght.Split("*")
                Me.Width = Convert.ToInt32(strOneLastParts(0))
                Me.Height = Convert.ToInt32(strOneLastParts(1))
            End If
            ' The form is hidden and stripped of its border while the child style is applied and
            ' it is re-parented, then shown inside the host at location 0,0.
            Me.Hide()
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.SetBounds(0, 0, 0, 0, BoundsSpecified.Location)

            Dim mforms = Me.Handle
            Dim windowsLong As Integer
            ' Reads the current style and ORs in WS_CHILD so that the other style bits are kept.
            windowsLong = GetWindowLong(mforms, GWL_STYLE)
            windowsLong = windowsLong Or WS_CHILD

            SetWindowLong(mforms, GWL_STYLE, windowsLong)

            SetParent(mforms, hostHandle)
            Me.Show()

        End If

        PanelMenu.Visible = False

        Get_App_Details()

        Initialize_Variables()

        Me.Text = "Relax HQ"

        Me.Icon = My.Resources.ResourceManager.GetObject("Relax_Hq1")
        PanelMenu.Visible = True
        SetColor()
        main()
        SetThemes(Me, True, True)
        DesignForm()
        ' The background image resource is chosen by a name built from "BP_" and the partner id; a
        ' missing resource gives Nothing.
        Me.BackgroundImage = My.Resources.ResourceManager.GetObject("BP_" & Channel_Partner_Id)
        Me.BackgroundImageLayout = ImageLayout.Stretch
        If Instal_Type.ToUpper = "Server".ToUpper Then
            Show_Server_Name("Server : " & Server_DataSource)
        Else
            Show_Server_Name("Client : " & Server_DataSource)
        End If

        Show_Version(Exe_Version())
        ' When the converted versions differ in either direction, a message is shown and the
        ' process ends. The greater-than case first starts AutoRelaxUpdate.
        If Version_Convert("") > Version_Convert(Db_Version) Then
            ShowMsg(Me.Text, "", "Database version " & Db_Version & " is less than" & vbCrLf & vbCrLf & "Exe version " & Exe_Version() & vbCrLf & vbCrLf & "Please apply Relax Updates " & Exe_Version() & " in server to proceed....", MsgBoxStyle.Information)
            Dispose()
            End
        End If

        If Version_Convert("") < Version_Convert(Db_Version) Then
            ShowMsg(Me.Text, "", "Database version " & Db_Version & " is greater than" & vbCrLf & vbCrLf & "Exe version " & Exe_Version() & vbCrLf & vbCrLf & "Upgrading Relax features ...", MsgBoxStyle.Information)
            AutoRelaxUpdate()
            Dispose()
            End
        End If

        ' Only client installs run the connection count check; server installs skip it.
        If Instal_Type.ToUpper = "Server".ToUpper Then
        Else
            Dim CSName As String = Dns.GetHostName()

            'Bp_billing and Config checking

            Sql = "select distinct DB_NAME(dbid) as DBName, hostname from master..sysprocesses where dbid > 0 and DB_NAME(dbid) = 'Bpartner_HQ'"
            Sql += " and hostname <> '" & CSName.Replace("'", "''") & "'"
            con.Remove_DataTable("Check_Client_List", False)
            con.Fill_DataSet(Sql, "Check_Client_List", False)

            ' This local variable hides the Temp_DataView field inside this block, so the field
            ' used by the menu code is left untouched.
            Dim Temp_DataView As New DataView
            Dim Msg As String = ""
            Temp_DataView = New DataView(con.Con_DataSet.Tables("Check_Client_List"), "", "", DataViewRowState.CurrentRows)
            For I As Integer = 0 To Temp_DataView.Count - 1
                Msg = Msg & "System " & I + 1 & " - " & Temp_DataView.Item(I).Item("hostname") & vbLf
            Next
            ' With InstComp_Clients of "2", the check triggers once 3 or more other hosts are
            ' connected, because the server counts as one of the entitled systems. The message
            ' then lists each host, and End terminates the process.
            If Temp_DataView.Count >= Val(InstComp_Clients) + 1 Then
                Dim ErrMsg As String = ""
                ErrMsg = ""
                ' The markup tags are passed to Bp_Confirm together with the text.
                ErrMsg = "<FONT=Verdana><SIZE=11><B><COLOR=Red> You are entitled to use only "
                ErrMsg = ErrMsg & "1 Server"
                ErrMsg = ErrMsg & " + " & Val(InstComp_Clients) & " client(s)"
                ErrMsg = ErrMsg & "</COLOR> </B></SIZE></FONT>. <B>" & vbLf & vbLf
                ErrMsg = ErrMsg & Temp_DataView.Count
                ErrMsg = ErrMsg & " system(s) are already running </B>." & vbLf & vbLf
                ErrMsg = ErrMsg & Msg

                Mod_Message.Bp_Confirm(ErrMsg, "Client count mismatch", Windows.Forms.MessageBoxIcon.Exclamation)
                End
            End If
            Temp_DataView.Dispose()

            ''End of  Bp_billing and Config checking
        End If


        Dim ReturnValue As String
        FrmLogin.Text = ""
        FrmLogin.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' The login dialog is shown modally; a Cancel result closes the main form without asking
        ' for confirmation.
        ReturnValue = FrmLogin.ShowDialog()

        If ReturnValue = Windows.Forms.DialogResult.Cancel Then
            ExitScreen(True)
            Exit Sub
        End If

        CreateMenu()
        Me.Opacity = 100
    End Sub

    ''' <summary>
    ''' Escape asks whether to exit. Ctrl+E switches the keyboard input language to English and
    ''' Ctrl+T switches it to Tamil, using the installed input language for each culture.
    ''' </summary>
    Private Sub FrmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitScreen()
        End If

        If (e.Control) And (e.KeyCode = Keys.E) Then
            Dim newCulture As New System.Globalization.CultureInfo("en")
            Windows.Forms.InputLanguage.CurrentInputLanguage = _
            Windows.Forms.InputLanguage.FromCulture(newCulture)
        End If

        If (e.Control) And (e.KeyCode = Keys.T) Then
            Dim newCulture As New System.Globalization.CultureInfo("ta")
            Windows.Forms.InputLanguage.CurrentInputLanguage = _
            Windows.Forms.InputLanguage.FromCulture(newCulture)
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Opacity = 80
    End Sub

    ''' <summary>
    ''' Without Confirmed, the user is asked first and answering No leaves the form open. Passing
    ''' True closes and disposes the form at once.
    ''' </summary>
    Private Sub ExitScreen(Optional ByVal Confirmed As Boolean = False)
        If Confirmed = False Then
            If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then Return
        End If
        Me.Close()

        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Controls of the custom title bar, created in code by DesignForm.
    ''' </summary>
    Dim Pan_Main As New Bp_Panel.Bp_Panel
    Dim BtnMin As New Button
    Dim BtnClose As New Button
    Dim ImgIco As New PictureBox
    ''' <summary>
    ''' Builds a 23-pixel gradient title bar docked at the top. It holds a square icon at the left,
    ''' a close button at the right edge and a minimise button just left of it. Both buttons share
    ''' the Form_Minimize handler, which tells them apart by Name.
    ''' </summary>
    Private Sub DesignForm()
        Try
            With Pan_Main
                .Parent = Me
                .Name = "Pan_Main"
                .Dock = DockStyle.Top
                .Height = 23
                .BackColour1 = UserColourGridBackSelectColor
                .BackColour2 = UserColourBackColor
                .GradientMode = Drawing2D.LinearGradientMode.Horizontal


                AddHandler .Paint, AddressOf Pan_Paint
                AddHandler .DoubleClick, AddressOf FrmMain_DoubleClick


            End With

            With ImgIco
                .Parent = Pan_Main
                .Name = "ImgIco"
                .Height = Pan_Main.Height - 2
                .Width = .Height
                .Top = 1
                .Left = 1
                .BackColor = Color.Transparent
                .SizeMode = PictureBoxSizeMode.StretchImage
                .Image = My.Resources.ResourceManager.GetObject("Relax_Hq")
            End With

            With BtnClose
                .Parent = Pan_Main
                .Name = "BtnClose"
                .Height = Pan_Main.Height - 2
                .Width = .Height
                .Top = 1
                ' Placed against the right edge using the panel's current client width; the
                ' minimise button is positioned relative to this one.
                .Left = Pan_Main.ClientSize.Width - .Width - 1
                .Font = New System.Drawing.Font("Verdana", 8, FontStyle.Bold)
                .BackColor = Color.Transparent
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 0
                .FlatAppearance.MouseOverBackColor = Color.White
                .FlatAppearance.MouseDownBackColor = Pan_Main.BackColour2


                .TextImageRelation = TextImageRelation.ImageBeforeText

                .TextAlign = ContentAlignment.MiddleCenter
                .Text = "X"
                .TabStop = False

                AddHandler .Click, AddressOf Form_Minimize
            End With

            With BtnMin
                .Parent = Pan_Main
                .Name = "BtnMin"
                .Height = BtnClose.Height
                .Width = .Height
                .Top = BtnClose.Top
                .Left = BtnClose.Left - .Width - 1
                .Font = BtnClose.Font
                .BackColor = BtnClose.BackColor
                .FlatStyle = BtnClose.FlatStyle
                .FlatAppearance.BorderSize = BtnClose.FlatAppearance.BorderSize
                .FlatAppearance.MouseOverBackColor = BtnClose.FlatAppearance.MouseOverBackColor
                .FlatAppearance.MouseDownBackColor = BtnClose.FlatAppearance.MouseDownBackColor

                .TextImageRelation = TextImageRelation.ImageBeforeText
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = "_"
                .TabStop = False

                AddHandler .Click, AddressOf Form_Minimize


            End With

            With Me.StatusBar
                .Left = 2
                .Top = Me.Height - .Height - 2
                .Width = Me.ClientSize.Width
                .Dock = DockStyle.Bottom
                .AutoSize = False
                .Visible = True

                ' Status panel widths are fractions of the bar width that add up to 80%. At 1000
                ' px they come to 350, 50, 150, 45, 150 and 55 pixels.
                MdiStatus_Message.Width = .ClientSize.Width * 0.35
                MdiStatus_Ctr.Width = .ClientSize.Width * 0.05
                MdiStatus_ServerName.Width = .ClientSize.Width * 0.15
                MdiStatus_ServerStatus.Width = .ClientSize.Width * 0.045
                MdiStatus_UserName.Width = .ClientSize.Width * 0.15
                MdiStatus_Version.Width = .ClientSize.Width * 0.055
            End With

            With PanelMenu
                .Visible = True
            End With

            ' Calling SetChildIndex with 0 twice leaves PanelMenu at the front and Pan_Main just
            ' behind it, which sets the order in which the docked controls are laid out.
            Me.Controls.SetChildIndex(Pan_Main, 0)
            Me.Controls.SetChildIndex(PanelMenu, 0)


        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    '//For Design form 
    Private Sub Pan_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        'Draw the combined text
        Using fmt As New StringFormat

            fmt.Alignment = StringAlignment.Near
            fmt.LineAlignment = StringAlignment.Near

            Dim StringUser As String = " Relax_COM [" & InstComp_Name.ToUpper & "]"

            Using TitleFont As New Font("Verdana", 8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                e.Graphics.DrawString(StringUser, TitleFont, Brushes.Black, ImgIco.Left + ImgIco.Width + 1, (Pan_Main.ClientSize.Height - TitleFont.Height) / 2, fmt)
                e.Graphics.DrawString(StringUser, TitleFont, Brushes.White, ImgIco.Left + ImgIco.Width, ((Pan_Main.ClientSize.Height - TitleFont.Height) / 2) - 1, fmt)
            End Using

        End Using
    End Sub

    ''' <summary>
    ''' Click handler for both title bar buttons: the minimise button minimises the form, and the
    ''' close button goes through ExitScreen, so the user is asked for confirmation.
    ''' </summary>
    Private Sub Form_Minimize(sender As System.Object, e As System.EventArgs)
        Try
            Dim Ctrl As System.Windows.Forms.Button = DirectCast(sender, System.Windows.Forms.Button)
            Select Case Ctrl.Name
                Case BtnMin.Name
                    Me.WindowState = FormWindowState.Minimized
                Case BtnClose.Name
                    ExitScreen()
            End Select
            Ctrl = Nothing

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Form_Minimize", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the first Info_Outlet row. An outlet code that is 0 or not numeric is replaced with 1.
    ''' Any outlet type other than "DC" ends the process after a message. The Finally block drops
    ''' the cached table and disposes the view whether or not an exception occurred.
    ''' </summary>
    Private Sub Initialize_Variables()
        Try

            Sql = "Select Outlet_Code, Outlet_Type from Bpartner..Info_Outlet"
            Con.Remove_DataTable("Info_Outlet", False)
            Con.Fill_DataSet(Sql, "Info_Outlet", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("Info_Outlet"), "", "", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                Inst_Module_Outlet_Type = Temp_DataView.Item(0).Item("Outlet_Type").ToString & ""
                Config_Var_Outlet_Code_Value = Temp_DataView.Item(0).Item("Outlet_Code").ToString & ""
                If Val(Config_Var_Outlet_Code_Value) = 0 Then
                    Config_Var_Outlet_Code_Value = 1
                End If

                If Inst_Module_Outlet_Type <> "DC" Then
                    Mod_Message.Bp_Confirm("HQ Reports cannot be view in outlets", "HQ Reports", Windows.Forms.MessageBoxIcon.Exclamation)
                    End
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Initialize_Variables", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Info_Outlet", False)
            If Temp_DataView IsNot Nothing Then Temp_DataView.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the menu in two passes over one query. The first pass adds level-0 rows as top-level
    ''' items. The second pass attaches the deeper rows under the item whose Tag equals their parent
    ''' id. Because rows are ordered by level, a parent already exists when its children are
    ''' attached.
    ''' </summary>
    Private Sub CreateMenu()
        Try
            Dim MenuStrip As New MenuStrip
            Dim Current_Level As String = String.Empty

            Sql = "Select Menu_Id, Menu_Name, Menu_Caption, Menu_Parent_Level, Menu_ShortKey_Disp, Menu_ShortKey_Value, isnull(Parent_Menu, '') Parent_Menu"
            Sql &= ", isnull(Rights_Allow, 1) as Rights_Allow"
            Sql &= ", isnull(Rights_Admin_Approval, 1) as Rights_Admin_Approval"
            Sql = Sql & " from mast_menu"
            ' The left joins keep menus that have no rights row for the role; isnull turns that
            ' missing row into allowed (1), so only rows with an explicit Rights_Allow of 0 are
            ' filtered out.
            Sql = Sql & " left outer join Mast_Role_rights on Rights_Menu_Id = Menu_Id and Rights_Role_Code = " & Val(Login_Role)
            Sql &= " left outer join ("
            ' The self-join exposes the parent's Menu_Id as Parent_Menu; top-level rows get an
            ' empty string through isnull.
            Sql = Sql & " Select Menu_Id Parent_ID, Menu_Id Parent_Menu from Mast_Menu"
            Sql = Sql & " ) Parent on Parent_ID = Menu_Parent_Id"
            Sql = Sql & " where isnull(Rights_Allow, 1) = 1"
            Sql = Sql & " and Menu_Id <> 12"
            Sql = Sql & Get_Menu_List(Installed_Edition)
            Sql = Sql & " Order by Menu_Parent_Level, Menu_Parent_Id, Menu_Order"

            Con.Remove_DataTable("Menu", False)
            Con.Fill_DataSet(Sql, "Menu", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("Menu"), "Menu_Parent_Level = 0", "", DataViewRowState.CurrentRows)

            For I As Integer = 0 To Temp_DataView.Count - 1
                Dim MenuItem As New ToolStripMenuItem
                Create_MenuItem(MenuItem, I)
                AddHandler MenuItem.Click, AddressOf MenuItem_Click
                MenuStrip.Items.Add(MenuItem)
            Next

            Temp_DataView = New DataView(Con.Con_DataSet.Tables("Menu"), "Menu_Parent_Level > 0", "", DataViewRowState.CurrentRows)

            For J As Integer = 0 To Temp_DataView.Count - 1
                Dim MenuItem As New ToolStripMenuItem
                ' Because the rows are ordered by parent id within a level, siblings are
                ' contiguous. Numbering therefore restarts at each change of parent, and
                ' separators ("-") do not advance it.
                If Val(Current_Level) <> Temp_DataView.Item(J).Item("Parent_Menu") & "" Then
                    Menu_Count = 0
                End If

                If Temp_DataView.Item(J).Item("Menu_Caption") <> "-" Then
                    Menu_Count += 1
                End If

                Create_MenuItem(MenuItem, J)
                AddHandler MenuItem.Click, AddressOf MenuItem_Click
                Current_Level = Temp_DataView.Item(J).Item("Parent_Menu") & ""

                ' Each top-level item is checked directly; otherwise Check_Menu_DropDownList
                ' searches its submenus recursively for the parent.
                For Each DropDownMenu As ToolStripMenuItem In MenuStrip.Items
                    If DropDownMenu.Tag = Current_Level Then
                        If MenuItem.Text = "-" Then
                            DropDownMenu.DropDownItems.Add(New ToolStripSeparator)
                        Else
                            DropDownMenu.DropDownItems.Add(MenuItem)
                        End If
                        Exit For
                    Else
                        Check_Menu_DropDownList(DropDownMenu, MenuItem, Current_Level)
                    End If
                Next
            Next

            Me.Controls.Add(MenuStrip)
            Me.MainMenuStrip = MenuStrip

            With MenuStrip
                .Parent = PanelMenu
                .BackColor = UserColourBackColor
                .Visible = True
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CreateMenu", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills an item from row Index of the current Temp_DataView. Non-separator items get an
    ''' accelerator prefix, for example the 10th sibling "Sales" becomes "&amp;A. Sales". The Tag
    ''' holds the numeric menu id that is used for matching parents and for dispatch.
    ''' </summary>
    Public Sub Create_MenuItem(MenuItem As ToolStripMenuItem, Index As Integer)
        With MenuItem
            .Text = Temp_DataView.Item(Index).Item("Menu_Caption")

            If .Text <> "-" And Menu_Count > 0 Then
                .Text = "&" & Alpha_Menu_Count(Menu_Count) & ". " & .Text
            End If
            .Name = Temp_DataView.Item(Index).Item("Menu_Name")
            .Tag = Val(Temp_DataView.Item(Index).Item("Menu_ID") & "")
            .ShortcutKeyDisplayString = Temp_DataView.Item(Index).Item("Menu_ShortKey_Disp")
            .ShortcutKeys = Val(Temp_DataView.Item(Index).Item("Menu_ShortKey_Value"))
            If Val(Temp_DataView.Item(Index).Item("Rights_Allow")) = 0 Then
                .Visible = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Depth-first search through the drop-down items of ChildMenu for a menu item whose Tag equals
    ''' Parent, adding MenuItem under it; separator entries in the list are skipped by the type
    ''' check.
    ''' </summary>
    Public Sub Check_Menu_DropDownList(ChildMenu As ToolStripMenuItem, MenuItem As ToolStripMenuItem, Parent As String)

        If Not ChildMenu.HasDropDownItems Then Exit Sub
        For Each DropDownMenu In ChildMenu.DropDownItems
            If TypeOf DropDownMenu Is System.Windows.Forms.ToolStripMenuItem Then
                If DropDownMenu.Tag = Parent Then
                    If MenuItem.Text = "-" Then
                        DropDownMenu.DropDownItems.Add(New ToolStripSeparator)
                    Else
                        DropDownMenu.DropDownItems.Add(MenuItem)
                        Exit For
                    End If
                End If

                Check_Menu_DropDownList(DropDownMenu, MenuItem, Parent)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Items that have children only open their drop-down; leaf items pass their Tag (the menu id)
    ''' to Call_Menu.
    ''' </summary>
    Public Sub MenuItem_Click(sender As Object, e As System.EventArgs)
        Dim MenuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        If MenuItem.DropDownItems.Count > 0 Then Exit Sub
        MenuItem = Nothing
        Call_Menu(sender.tag)

    End Sub

    Public Sub Mnu_Exit()
        Me.Close()

        Me.Dispose()

    End Sub

    ''' <summary>
    ''' 1–9 stay as digits and 10–35 map to letters by adding 55 to the character code: 10 gives "A"
    ''' (65) and 35 gives "Z" (90). Larger counts are returned as numbers.
    ''' </summary>
    Public Function Alpha_Menu_Count(MenuCount As Integer) As String
        If MenuCount < 10 Then
            Return MenuCount
        ElseIf MenuCount >= 10 And MenuCount <= 35 Then
            Return Chr(MenuCount + 55)
        Else
            Return MenuCount
        End If
    End Function

    Public Sub Call_Menu(Menu_Id As Integer, Optional From_Master As Boolean = False, Optional Tran_Number As Long = 0)
        ' Every menu action is blocked when the login date differs from the date returned by
        ' GetSqlDate, and both dates are shown in the message.
        If CDate(DatePharse(Login_Date, True)) <> GetSqlDate() Then
            ShowMsg(Me.Name, "Date Mismatch", "System Date not matched with Login Date" & vbCrLf & vbCrLf & "System Date : " & Format(GetSqlDate(), "dd/MM/yyyy") & vbCrLf & "Login Date : " & Login_Date, MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Menu ids that are not listed here do nothing.
        Select Case Menu_Id
            Case 1002
                Mnu_StockReport()
            Case 10001
                Mnu_SaleReport_BillWise()
            Case 10002
                Mnu_SaleReport_ItemWise()
            Case 9
                Mnu_Exit()
        End Select

    End Sub

    ''' <summary>
    ''' ChkIfFormOpen is checked against the name that is also stored in Tag, so a second copy of an
    ''' already open report is not shown. The form object is created before that check either way.
    ''' </summary>
    Public Sub Mnu_StockReport()
        Dim New_Rpt As New FrmReports
        Try
            Dim Form_Name As String = "Stock_Report"
            If ChkIfFormOpen(Form_Name) Then Exit Sub

            New_Rpt.Tag = Form_Name
            New_Rpt.MdiParent = Me
            New_Rpt.WindowState = FormWindowState.Maximized
            New_Rpt.Report_Type = FrmReports.Reports_Type.Stock_Wise
            New_Rpt.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_StockReport", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as Mnu_StockReport, using its own form name for the open-form check.
    ''' </summary>
    Public Sub Mnu_SaleReport_BillWise()
        Dim New_Rpt As New FrmReports
        Try
            Dim Form_Name As String = "Sales_Report_BillWise"
            If ChkIfFormOpen(Form_Name) Then Exit Sub

            New_Rpt.Tag = Form_Name
            New_Rpt.MdiParent = Me
            New_Rpt.WindowState = FormWindowState.Maximized
            New_Rpt.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_SaleReport_BillWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as Mnu_StockReport, opening the report with the Item_Wise type.
    ''' </summary>
    Public Sub Mnu_SaleReport_ItemWise()
        Dim New_Rpt As New FrmReports
        Try
            Dim Form_Name As String = "Sales_Report_ItemWise"
            If ChkIfFormOpen(Form_Name) Then Exit Sub

            New_Rpt.Tag = Form_Name
            New_Rpt.MdiParent = Me
            New_Rpt.WindowState = FormWindowState.Maximized
            New_Rpt.Report_Type = FrmReports.Reports_Type.Item_Wise
            New_Rpt.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_SaleReport_ItemWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Once the main form is shown, the dashboard opens as a maximised MDI child.
    ''' </summary>
    Private Sub FrmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        With Frm_DashBoard
            .MdiParent = Me
            .WindowState = FormWindowState.Maximized
            .Show()
        End With
    End Sub
End Class
