' Runs as a tray-resident monitor that waits for the local database service, reads Register.ini,
' opens a local connection and then lists the branches this outlet talks to. It reads the first
' active Info_Outlet row to learn its own code, type and head-office address, and builds the grid
' rows from that. For each grid row it starts its own Cls_OutletManagementService, passing the row
' index, both connection strings and the XML folders. Those objects raise Status, Status_Hq and
' Local_Identification, whose handlers copy the arguments into form fields and use Invoke to run a
' Show_* method on the UI thread, which updates the labels or one grid row. Load runs its steps in
' a fixed order: Check_RegisterIni sets up Con_Local, then Set_Connection queries through it and
' fills Dv_Branch_List and Con_hq, and only then can Fill_Branch_List use them.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Public Class FrmOutletManagementService

    ''' <summary>
    ''' Gets its connection string and is opened in Check_RegisterIni; Set_Connection queries
    ''' through it, and Fill_Branch_List passes its string to every status object.
    ''' </summary>
    Dim Con_Local As New ClsConnection
    ''' <summary>
    ''' Only ever receives a connection string, built in Set_Connection from the head-office
    ''' address; this form passes that string on and does not open it here.
    ''' </summary>
    Dim Con_hq As New ClsConnection


    ''' <summary>
    ''' These three are filled from the first active Info_Outlet row in Set_Connection; Val turns an
    ''' empty code into 0.
    ''' </summary>
    Dim Prop_Outlet_Code As Long = 0
    Dim Prop_Outlet_Type As String = String.Empty
    Dim Prop_Hq_Ip As String = String.Empty

    ''' <summary>
    ''' Hand-off fields: event handlers write them and the Show_* methods run through Invoke read
    ''' them, because MyDelegate takes no arguments.
    ''' </summary>
    Dim Prop_OMS_Message As String = String.Empty
    Dim Prop_OMS_Host_Name As String = String.Empty
    Dim Prop_OMS_Ip As String = String.Empty
    Dim Prop_OMS_SQLPort As String = String.Empty
    Dim Prop_OMS_Remote_RowIndex As Integer = 0
    Dim Prop_OMS_Remote_IP As String = String.Empty
    ''' <summary>
    ''' Column indexes into Dgv_Branch, 0 to 3; FlexBranch_ColCount must stay equal to the number of
    ''' index constants.
    ''' </summary>
    Const FlexBranch_Code = 0
    Const FlexBranch_Name = 1
    Const FlexBranch_Ip = 2
    Const FlexBranch_Status = 3
    Const FlexBranch_ColCount = 4
    ''' <summary>
    ''' Handlers are attached to this first instance in DesignForm; Fill_Branch_List then replaces
    ''' the field once per branch row, so after load it holds the last row's object.
    ''' </summary>
    Dim ClsOMS As New Cls_OutletManagementService
    Dim MnuHead As New ContextMenu
    Dim menuitem As New ContextMenuStrip

    ''' <summary>
    ''' Built in code rather than on the designer surface; DesignForm gives it its parent, look and
    ''' size.
    ''' </summary>
    Dim Dgv_Branch As New DataGridView
    ''' <summary>
    ''' Sorted by Branch_Code, and grid row i is always view row i, which is also the Index_Id given
    ''' to that row's status object.
    ''' </summary>
    Dim Dv_Branch_List As New DataView
    Public ClsLog As New Cls_Log

    Private Delegate Sub MyDelegate()
    ''' <summary>
    ''' Held by both status handlers across their Invoke calls, so a second status event cannot
    ''' overwrite the shared fields before the first one has been shown.
    ''' </summary>
    Private ReadOnly OMS_Status_Lock As New Object

    Private Sub FrmOutletConnector_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ClsLog.Log_File = "Oms_errorlog.txt"
            Me.BackColor = Color.FromArgb(198, 226, 255)
            Me.Text = "Checking SQL server connection, Please wait ..."
            Me.NotifyOutletManagementService.Icon = My.Resources.ResourceManager.GetObject("oms_icon")
            Me.NotifyOutletManagementService.Text = Me.Text
            ' Waits here, pausing a second between tries, until the database service reports Running. Where the
            ' service is not installed, or the platform has no service manager (Mono), the wait
            ' ends at once.
            Do
                ' Worked timing: a Stopped service costs 1 s inside the check plus 1 s below, so
                ' one try every 2 s; Running pauses 15 s and then leaves the loop; any other
                ' status returns False at once, so it retries every second.
                If Sql_Service_Online("MSSQL$BPS") = True Then
                    Exit Do
                End If
                Thread.Sleep(1000)
            Loop
            ' Set before DesignForm, which copies Me.Text into the first tray-menu item.
            Me.Text = "Relax Outlet Management Service"
            ModConnect.Get_Application_Path()
            ' A fixed connection string to the named local instance, kept in the shared module
            ' property; this form's own two connections are built from Register.ini instead.
            ModOutletManagementService.Prop_My_ServerConnection = "Data Source=.\BPS;Initial Catalog=BPartner;User ID=sa;Password=YOUR_PASSWORD"
            ' Order matters: Con_Local must be open before Set_Connection queries it, and
            ' Dv_Branch_List and Con_hq must be set before Fill_Branch_List uses them.
            Check_RegisterIni()
            Set_Connection()
            DesignForm()
            Fill_Branch_List()
            Me.Icon = My.Resources.ResourceManager.GetObject("oms_icon")
        Catch ex As Exception
            ' A failure at any step leaves the remaining steps undone; the error is shown both as
            ' a balloon tip and through ShowErrorMsg.
            NotifyOutletManagementService.BalloonTipText = "Form_Load" & vbCrLf & ex.Message
            NotifyOutletManagementService.ShowBalloonTip(3000)
            ModConnect.ShowErrorMsg("OMS", "Form_Load", ex, "")
        End Try
    End Sub
    Private Sub DesignForm()
        With MnuHead
            menuitem = New ContextMenuStrip
            ' Item positions are fixed: 0 is the title, 1 a separator, 2 Open and 3 Exit; the
            ' double-click handler renames item 2 by index.
            MnuHead.MenuItems.Add(Me.Text)
            MnuHead.MenuItems.Add("-")
            MnuHead.MenuItems.Add("Open")
            MnuHead.MenuItems.Add("Exit")
            With .MenuItems.Item(0)
                .Name = "Title"
            End With
            With .MenuItems.Item(2)
                .Name = "Open"
                ' Open and Exit share MenuItem_Click, which tells them apart by the Name set here.
                AddHandler .Click, AddressOf Me.MenuItem_Click
            End With
            With .MenuItems.Item(3)
                .Name = "Exit"
                AddHandler .Click, AddressOf Me.MenuItem_Click
            End With
        End With
        With Dgv_Branch
            .Parent = Me
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .EnableHeadersVisualStyles = False
            .ColumnHeadersHeight = 40
            .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .BackgroundColor = Me.BackColor
            .BorderStyle = BorderStyle.None
            .Font = New Font("verdana", 9, FontStyle.Regular)
            .MultiSelect = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .RowTemplate.MinimumHeight = 30
            .ScrollBars = ScrollBars.None
            .ReadOnly = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .StandardTab = True
            .Left = 0
            .Top = 79
            .Width = Me.ClientSize.Width - .Left
            ' Fills the client area below the top 79 pixels; the size is worked out once here and
            ' is not recomputed later.
            .Height = Me.ClientSize.Height - .Top
        End With
        With ClsOMS
            ' Fill_Branch_List attaches these same three handlers again to every new instance it
            ' creates.
            AddHandler .Local_Identification, AddressOf Me.ClsOMS_Local_Identification
            AddHandler .Status, AddressOf Me.ClsOMS_Status
            AddHandler .Status_Hq, AddressOf Me.ClsOMS_Status_Hq
        End With
        If True Then
            With NotifyOutletManagementService
                .ContextMenu = MnuHead
                AddHandler .DoubleClick, AddressOf Me.NotifyOutletManagementService_DoubleClick
            End With
        End If
    End Sub
    Private Sub ClsOMS_Status(ByVal OMS_Message As String)
        SyncLock OMS_Status_Lock
            Prop_OMS_Message = OMS_Message
            ' Invoke is synchronous, so the label is updated before the lock is released and the
            ' next event can store its message.
            Me.Invoke(New MyDelegate(AddressOf Show_OMS_Status))
        End SyncLock
    End Sub
    Private Sub ClsOMS_Status_Hq(ByVal OMS_RowIndex As Integer, ByVal OMS_IP As String, ByVal OMS_Message As String)
        SyncLock OMS_Status_Lock
            ' The row index picks which grid row Show_OMS_Status_Hq updates.
            Prop_OMS_Remote_RowIndex = OMS_RowIndex
            Prop_OMS_Message = OMS_Message
            Prop_OMS_Remote_IP = OMS_IP
            Me.Invoke(New MyDelegate(AddressOf Show_OMS_Status_Hq))
        End SyncLock
    End Sub
    Private Sub ClsOMS_Local_Identification(ByVal Local_HostName As String,
                                            ByVal Local_IPAddress As String,
                                            ByVal Local_SQLPort As String)
        ' Unlike the status handlers this one takes no lock; it only writes the identification
        ' fields.
        Prop_OMS_Host_Name = Local_HostName
        Prop_OMS_Ip = Local_IPAddress
        Prop_OMS_SQLPort = Local_SQLPort
        Me.Invoke(New MyDelegate(AddressOf Show_OMS_Identification))
    End Sub
    ''' <summary>
    ''' Toggles a slide animation. If the form sits flush with the right edge it slides off to the
    ''' right 1 pixel per step and hides; otherwise it starts just off-screen and slides left 4
    ''' pixels per step. Example: working width 1920 and form width 400 slide in over 100 steps to x
    ''' = 1520, and slide out over 400 steps.
    ''' </summary>
    Private Sub NotifyOutletManagementService_DoubleClick(sender As Object, e As EventArgs)
        Dim ScreenLeft As Integer
        Dim ScreenTop As Integer
        Me.WindowState = FormWindowState.Normal
        Me.Show()
        ScreenLeft = Screen.PrimaryScreen.WorkingArea.Width
        ScreenTop = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
        ' Reset to "Open" on every call; only the slide-in branch switches it to "Hide".
        MnuHead.MenuItems(2).Text = "Open"
        If Me.Left = (ScreenLeft - Me.Width) Then
            Me.TopMost = True
            ScreenLeft = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
            Do While ScreenLeft < Screen.PrimaryScreen.WorkingArea.Width
                ' DoEvents lets the form repaint at each step of the loop.
                Application.DoEvents()
                ScreenLeft = ScreenLeft + 1
                Me.Location = New Point(ScreenLeft, ScreenTop)
            Loop
            Me.TopMost = False
            Me.Hide()
            Me.WindowState = FormWindowState.Minimized
        Else
            MnuHead.MenuItems(2).Text = "Hide"
            Me.Location = New Point(ScreenLeft, ScreenTop)
            Me.TopMost = True
            Do While ScreenLeft > Screen.PrimaryScreen.WorkingArea.Width - Me.Width
                ScreenLeft = ScreenLeft - 4
                Me.Location = New Point(ScreenLeft, ScreenTop)
                Application.DoEvents()
            Loop
            Me.TopMost = False
        End If
    End Sub
    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With sender
                ' Late-bound Name lookup on sender, compared without regard to case; the shared
                ' menu items both carry a Name.
                If .name.ToString.ToUpper = ("Open").ToUpper Then
                    ' Reuses the double-click toggle, so choosing Open while the form is shown
                    ' slides it away again.
                    Call NotifyOutletManagementService_DoubleClick(NotifyOutletManagementService, Nothing)
                ElseIf .name.ToString.ToUpper = ("Exit").ToUpper Then
                    Call ModOutletManagementService.ExitApplication()
                End If
            End With
        Catch ex As Exception
            NotifyOutletManagementService.BalloonTipText = "MenuItem_Click" & vbCrLf & ex.Message
            NotifyOutletManagementService.ShowBalloonTip(3000)
            ModConnect.ShowErrorMsg("OMS", "MenuItem_Click", ex, "")
        End Try
    End Sub
    Private Sub Show_OMS_Status()
        Try
            ' Messages containing checking, online, offline or process anywhere, in any case,
            ' count as routine and are not logged. For example "Server Offline" is skipped but
            ' "Login failed" gets a timestamped log block.
            If InStr(Prop_OMS_Message.ToLower, "Checking".ToLower) > 0 Or _
                InStr(Prop_OMS_Message.ToLower, "Online".ToLower) > 0 Or _
                InStr(Prop_OMS_Message.ToLower, "Offline".ToLower) > 0 Or _
                InStr(Prop_OMS_Message.ToLower, "Process".ToLower) > 0 Then
            Else
                '=================================================================================
                'Write log for incident investigation
                ClsLog.SW_Write("======================================================================")
                ClsLog.SW_Write(Format(Now, "dd/MM/yyyy HH:mm:ss"))
                ClsLog.SW_Write("Show_OMS_Status - " & Prop_OMS_Message)
                ClsLog.SW_Write("======================================================================")
                '=================================================================================
            End If

            ' The label is updated whether or not the message was logged; the address is cleared
            ' because it is only shown after identification.
            Lbl_Status.Text = Prop_OMS_Message
            Lbl_Ip.Text = ""
        Catch ex As Exception
            NotifyOutletManagementService.BalloonTipText = "Show_OMS_Status" & vbCrLf & ex.Message
            NotifyOutletManagementService.ShowBalloonTip(3000)
            ModConnect.ShowErrorMsg("OMS", "Show_OMS_Status", ex, "")
        End Try
    End Sub
    Private Sub Show_OMS_Status_Hq()
        Try
            With Dgv_Branch
                If InStr(Prop_OMS_Message.ToLower, "Checking".ToLower) > 0 Or _
               InStr(Prop_OMS_Message.ToLower, "Online".ToLower) > 0 Or _
               InStr(Prop_OMS_Message.ToLower, "Offline".ToLower) > 0 Or _
               InStr(Prop_OMS_Message.ToLower, "Process".ToLower) > 0 Then
                Else
                    '==========================================================================================================
                    'Write log for incident investigation
                    ClsLog.SW_Write("======================================================================")
                    ClsLog.SW_Write(Format(Now, "dd/MM/yyyy HH:mm:ss"))
                    ClsLog.SW_Write("Show_OMS_Status_Hq - " & Prop_OMS_Message)
                    ClsLog.SW_Write("======================================================================")
                    '==========================================================================================================
                End If
                ' An index outside the grid's rows throws here and ends up in the Catch below.
                .Item(FlexBranch_Status, Prop_OMS_Remote_RowIndex).Value = Prop_OMS_Message
                .Item(FlexBranch_Ip, Prop_OMS_Remote_RowIndex).Value = Prop_OMS_Remote_IP
            End With
        Catch ex As Exception
            NotifyOutletManagementService.BalloonTipText = "Show_OMS_Status_Hq" & vbCrLf & ex.Message
            NotifyOutletManagementService.ShowBalloonTip(3000)
            ModConnect.ShowErrorMsg("OMS", "Show_OMS_Status_Hq", ex, "")
        End Try
    End Sub
    Private Sub Show_OMS_Identification()
        Try
            Lbl_Status.Text = "Online"
            Lbl_Ip.Text = Prop_OMS_Ip & "," & Prop_OMS_SQLPort
        Catch ex As Exception
            NotifyOutletManagementService.BalloonTipText = "Show_OMS_Identification" & vbCrLf & ex.Message
            NotifyOutletManagementService.ShowBalloonTip(3000)
            ModConnect.ShowErrorMsg("OMS", "Show_OMS_Identification", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True after a further 15 second pause once the service is Running, and at once where
    ''' the service is not installed or the platform has no service manager. Stopped waits 1 second
    ''' and returns False. Any other status returns False at once with no wait.
    ''' </summary>
    Private Function Sql_Service_Online(ByVal myServiceName As String) As Boolean
        Try
            Using objService As New System.ServiceProcess.ServiceController(myServiceName)
            If objService.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                Thread.Sleep(1000)
                Sql_Service_Online = False
            ElseIf objService.Status = ServiceProcess.ServiceControllerStatus.Running Then
                Thread.Sleep(15000)
                Sql_Service_Online = True
            End If
            End Using
        Catch ex As NotImplementedException
            ' No service manager on this platform (Mono): the server is not waited for, and the
            ' connection's own error handling follows.
            Sql_Service_Online = True
        Catch ex As InvalidOperationException
            ' The service is not installed: likewise not waited for.
            Sql_Service_Online = True
        Catch ex As Exception
            ' Any other error counts as not ready, so the Load loop keeps retrying.
            Sql_Service_Online = False
        End Try
    End Function
    ''' <summary>
    ''' Ends the whole process when Register.ini is missing, the local connection fails, or the
    ''' installation type is not Server. The tray icon is disposed before each End so it does not
    ''' stay in the notification area.
    ''' </summary>
    Private Sub Check_RegisterIni()
        Dim myObjRegister As New ZendeNo.Cls_RegisterIni
        Dim V_Branch_Name As String = String.Empty
        Dim V_Password As String = String.Empty
        Dim V_Installation_Type As String
        Dim V_Till_Name As String
        Dim V_DataSource As String

        Try
            If Not System.IO.File.Exists(MyAppPath & "\Register.ini") Then
                Call ModConnect.ShowErrorMsg("Backup", "", New Exception("Register.ini file not found"), "")
                NotifyOutletManagementService.Dispose()
                End
            End If

            ' The database name is fixed; the data source and password come from Register.ini.
            V_Branch_Name = "BPartner"
            V_Installation_Type = myObjRegister.Get_Installation_Type
            V_Till_Name = myObjRegister.Get_Till_Name
            V_DataSource = myObjRegister.Get_Server_DataSource
            V_Password = myObjRegister.Get_Server_Password
            With Con_Local
                .ServerConnection = "Data Source=" & V_DataSource & ";Initial Catalog=" & V_Branch_Name & ";User ID=sa;Password=" & V_Password
                .Open()
            End With
            ' Compared without regard to case; any other type exits without a message.
            If V_Installation_Type.ToUpper <> "Server".ToUpper Then
                NotifyOutletManagementService.Dispose()
                End
            End If
        Catch ex As Exception
            NotifyOutletManagementService.BalloonTipText = "Check_RegisterIni" & vbCrLf & ex.Message
            NotifyOutletManagementService.ShowBalloonTip(3000)
            ModConnect.ShowErrorMsg("OMS", "Check_RegisterIni", ex, "")
            NotifyOutletManagementService.Dispose()
            End
        End Try
    End Sub
    ''' <summary>
    ''' Reads this outlet's identity and picks the branch list by outlet type. It also builds the
    ''' head-office connection string, and ends the process if there is no active outlet row or no
    ''' head-office address.
    ''' </summary>
    Private Sub Set_Connection()
        Dim myObjRegister As New ZendeNo.Cls_RegisterIni
        Dim V_Branch_Name As String = String.Empty
        Dim V_Password As String = String.Empty
        Dim V_ServerName As String
        Dim Dv_Temp As New DataView

        Try
            '================================================================================================
            Sql = "Select Outlet_Code, Outlet_Hq_Sql_Ip, Outlet_Type from Info_Outlet with (nolock) where Outlet_Status = 1"
            Con_Local.Remove_DataTable("Oms_Info_Outlet")
            Con_Local.Fill_DataSet(Sql, "Oms_Info_Outlet")
            Dv_Temp = New DataView(Con_DataSet.Tables("Oms_Info_Outlet"), "", "", DataViewRowState.CurrentRows)
            ' Only the first active row is used if there are several; none at all ends the
            ' process.
            If Dv_Temp.Count > 0 Then
                Prop_Outlet_Code = Val(Dv_Temp.Item(0).Item("Outlet_Code").ToString & "")
                Prop_Outlet_Type = Dv_Temp.Item(0).Item("Outlet_Type").ToString & ""
                Prop_Hq_Ip = Dv_Temp.Item(0).Item("Outlet_Hq_Sql_Ip").ToString & ""
            Else
                NotifyOutletManagementService.Dispose()
                End
            End If
            '================================================================================================

            If Prop_Outlet_Type = "DC" Then
                Sql = "Select Branch_Code, Branch_Name, Branch_Ip, '' as Status from Mast_Branch with (nolock) where Branch_Status = 1"
                Sql = Sql & " union all "
                Sql = Sql & "Select outlet_Code, outlet_Name, Outlet_Hq_Sql_IP, '' as Status from Info_Outlet with (nolock) where Outlet_Status = 1"
            Else
                ' Single quotes are doubled so the address stays one SQL string literal.
                Sql = "Select Branch_Code, Branch_Name, '" & Prop_Hq_Ip.Replace("'", "''") & "' as Branch_Ip, '' as Status from Mast_Branch with (nolock) where Branch_Status = 1 and Branch_Type = 'DC'"
            End If

            Con_Local.Remove_DataTable("Oms_Mast_Branch")
            Con_Local.Fill_DataSet(Sql, "Oms_Mast_Branch")
            Dv_Branch_List = New DataView(Con_DataSet.Tables("Oms_Mast_Branch"), "", "Branch_Code", DataViewRowState.CurrentRows)

            V_Branch_Name = "BPartner"
            V_Password = myObjRegister.Get_Server_Password

            ' Checked only after the branch list is loaded, so an empty address still ends the
            ' process before any status object starts.
            If Prop_Hq_Ip = String.Empty Then
                Call ModConnect.ShowErrorMsg("Backup", "", New Exception("HQ IP address cannot be empty"), "")
                NotifyOutletManagementService.Dispose()
                End
            End If

            With Con_hq
                ' Uses the same password as the local server, read from Register.ini.
                .ServerConnection = "Data Source=" & Prop_Hq_Ip & ";Initial Catalog=" & V_Branch_Name & ";User ID=sa;Password=" & V_Password
            End With
        Catch ex As Exception
            NotifyOutletManagementService.BalloonTipText = "Set_Connection" & vbCrLf & ex.Message
            NotifyOutletManagementService.ShowBalloonTip(3000)
            ModConnect.ShowErrorMsg("OMS", "Set_Connection", ex, "")
        Finally
            ' The temporary tables are dropped from the shared data set whether the setup above
            ' succeeded or failed.
            Con_Local.Remove_DataTable("Oms_Info_Outlet")
            Con_Local.Remove_DataTable("OMS_Mast_Branch")
            Dv_Temp.Dispose()
        End Try
    End Sub
    Private Sub Fill_Branch_List()
        With Dgv_Branch
            ' An empty branch list gives zero rows, and no status objects are started.
            .RowCount = Dv_Branch_List.Count
            .ColumnCount = FlexBranch_ColCount
            With .Columns(FlexBranch_Code)
                .HeaderText = "Code"
                .Visible = False
            End With
            With .Columns(FlexBranch_Name)
                .HeaderText = "Name"
                ' Widths are 60/30/10 percent of the grid width; for a 500-pixel grid that is 300,
                ' 150 and 50, with Code hidden.
                .Width = Dgv_Branch.Width * 0.6
            End With
            With .Columns(FlexBranch_Ip)
                .HeaderText = "Ip"
                .Width = Dgv_Branch.Width * 0.3
            End With
            With .Columns(FlexBranch_Status)
                .HeaderText = "Status"
                .Width = Dgv_Branch.Width * 0.1
            End With
            For I = 0 To .RowCount - 1
                .Item(FlexBranch_Code, I).Value = Dv_Branch_List.Item(I).Item("Branch_Code").ToString
                .Item(FlexBranch_Name, I).Value = Dv_Branch_List.Item(I).Item("Branch_Name").ToString
                .Item(FlexBranch_Ip, I).Value = Dv_Branch_List.Item(I).Item("Branch_Ip").ToString
                .Item(FlexBranch_Status, I).Value = Dv_Branch_List.Item(I).Item("Status").ToString
                ClsOMS = New Cls_OutletManagementService
                With ClsOMS
                    AddHandler .Local_Identification, AddressOf Me.ClsOMS_Local_Identification
                    AddHandler .Status, AddressOf Me.ClsOMS_Status
                    AddHandler .Status_Hq, AddressOf Me.ClsOMS_Status_Hq
                    .Index_Id = I
                    .Local_ServerConnection = Con_Local.ServerConnection
                    .Remote_ServerConnection = Con_hq.ServerConnection
                    .Remote_Branch_Code = Val(Dv_Branch_List.Item(I).Item("Branch_Code").ToString)
                    .RemoteData_XMLDir = MyAppPath & "\OutletData"
                    ' For example branch code 12 gives the folder OutletData\Out_12 under the
                    ' application path.
                    .RemoteData_Outlet_XMLDir = MyAppPath & "\OutletData\Out_" & .Remote_Branch_Code
                    .Local_Outlet_Code = Prop_Outlet_Code
                    .Local_Outlet_Type = Prop_Outlet_Type
                    ' Every status object receives the same view object.
                    .Branch_List = Dv_Branch_List
                    .Start()
                End With
            Next
        End With
    End Sub

    ''' <summary>
    ''' Only outlets of type "O" can change this; the new address is written to every active
    ''' Info_Outlet row. Prop_Hq_Ip and Con_hq are read only during Load, so the form uses the new
    ''' address after its next start.
    ''' </summary>
    Private Sub Lbl_Ip_Click(sender As Object, e As EventArgs) Handles Lbl_Ip.Click
        Dim V_Ip As String = ""
        If Prop_Outlet_Type = "O" Then
            V_Ip = InputBox("Enter warehouse ip :", "IP")
            If V_Ip <> "" Then
                Con_Local.Execute("update Info_Outlet set Outlet_Hq_Sql_IP = '" & V_Ip.Replace("'", "''") & "' where Outlet_Status = 1")
            Else
                ' An empty entry, which is also what InputBox returns when cancelled, shows an
                ' error and leaves the table unchanged.
                ModConnect.ShowErrorMsg("OMS", "Form_Keydown", New Exception("Empty string connot be entered"), "")
            End If
        End If
    End Sub
End Class
