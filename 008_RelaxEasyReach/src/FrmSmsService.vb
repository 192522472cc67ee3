' Runs the system-tray window for the SMS service. On load it waits for the local SQL Server
' service and reads Register.ini to open the database connection. It then builds the tray menu and
' the history grid, and starts the Cls_Relax_SMS_Service worker with that connection. The order
' matters: Check_RegisterIni sets Con.ServerConnection before it is handed to the worker, and
' DesignForm attaches the Status and Local_Identification handlers before Start, so the events
' raised from then on reach the form. The handlers store the event values in shared fields and
' Invoke Show_Sms_Status on the UI thread. The tray menu routes Open, Check Balance, Show History
' and Exit through MenuItem_Click, and the window slides in and out at the bottom-right of the
' primary screen.
Imports System.ServiceProcess
Imports ZendeNo

Public Class FrmSmsService

    ''' <summary>
    ''' This is the database connection whose ServerConnection is built from Register.ini in
    ''' Check_RegisterIni; the worker is given the same string, and Show_History fills this
    ''' connection's DataSet.
    ''' </summary>
    Private Con As New ClsConnection
    ''' <summary>
    ''' Parameterless signature used to marshal Show_Sms_Status onto the UI thread through Invoke.
    ''' </summary>
    Private Delegate Sub MyDelegate()
    Private Sms_Mobile As String
    Private Sms_Message As String
    ''' <summary>
    ''' Starts as an empty string so Show_Sms_Status can call ToUpper even when a
    ''' Local_Identification event arrives before any Status event.
    ''' </summary>
    Private Sms_Status As String = ""
    Private ClsRelaxSMSService As New Cls_Relax_SMS_Service
    Private MnuHead As New ContextMenu
    Private menuitem As New ContextMenuStrip
    Private Dgv As New DataGridView

    Private Sub FrmSmsService_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Mac As String = ""

        Try

            Me.BackColor = Color.FromArgb(198, 226, 255)
            Me.Text = "Checking SQL server connection, Please wait ..."
            Me.NotifyRelaxSMSService.Icon = My.Resources.sms_icon
            Me.NotifyRelaxSMSService.Text = Me.Text


            ' Blocks the UI thread, pausing a second between tries, until the named service reports Running. Where the
            ' service is not installed, or the platform has no service manager (Mono), the wait ends at once.
            Do Until Sql_Service_Online("MSSQL$ELLERA")
                Threading.Thread.Sleep(1000)
            Loop

            Me.Text = "Relax SMS Service"
            Me.NotifyRelaxSMSService.Text = Me.Text

            ' Sets MyAppPath, which Check_RegisterIni needs to find Register.ini, so this call
            ' must come first.
            Get_Application_Path()
            ModRelaxSmsService.Prop_My_ServerConnection = "Data Source=.\ELLERA;Initial Catalog=" & SMS_Database & ";User ID=sa;Password=YOUR_PASSWORD"
            ' Can end the whole process when the ini file is missing, when the install type is not
            ' Server, or on any error, so nothing below runs in those cases.
            Check_RegisterIni()
            DesignForm()
            ' Hands the worker the connection string that Check_RegisterIni built, so this line
            ' must come after that call.
            ClsRelaxSMSService.Database_Connection = Me.Con.ServerConnection
            ClsRelaxSMSService.Start()
            Me.Icon = My.Resources.sms_icon

        Catch ex As Exception
            ' Errors are reported both as a tray balloon and as a message box; if the failure came
            ' before Start, the form stays up without the worker running.
            NotifyRelaxSMSService.BalloonTipText = "Form_Load" & vbNewLine & ex.Message
            NotifyRelaxSMSService.ShowBalloonTip(3000)
            ShowErrorMsg("Easy Reach", "Form_Load", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the tray menu and the history grid and wires the worker's events. It is called once
    ''' from Load, after Me.Text has its final title, which becomes the first menu entry.
    ''' </summary>
    Private Sub DesignForm()
        With MnuHead

            menuitem = New System.Windows.Forms.ContextMenuStrip
            MnuHead.MenuItems.Add(Me.Text)
            MnuHead.MenuItems.Add("-")
            MnuHead.MenuItems.Add("Open")
            MnuHead.MenuItems.Add("-")
            MnuHead.MenuItems.Add("Check Balance")
            MnuHead.MenuItems.Add("Show History")
            MnuHead.MenuItems.Add("-")
            MnuHead.MenuItems.Add("Exit")
            ' Items are addressed by the order of the Add calls above: 0 is the title, 2 Open, 4
            ' Check Balance, 5 Show History and 7 Exit, while 1, 3 and 6 are separators. The Names
            ' set here, not the texts, drive MenuItem_Click.
            With .MenuItems(0)
                .Name = "Title"
            End With
            With .MenuItems(2)
                .Name = "Open"
                AddHandler .Click, New System.EventHandler(AddressOf MenuItem_Click)
            End With
            With .MenuItems(4)
                .Name = "Balance"
                AddHandler .Click, New System.EventHandler(AddressOf MenuItem_Click)
            End With
            With .MenuItems(5)
                .Name = "History"
                AddHandler .Click, New System.EventHandler(AddressOf MenuItem_Click)
            End With
            With .MenuItems(7)
                .Name = "Exit"
                AddHandler .Click, New System.EventHandler(AddressOf MenuItem_Click)
            End With
        End With

        With ClsRelaxSMSService
            ' Both worker events can fire on worker threads, which is why each handler goes
            ' through Invoke.
            AddHandler .Status, New Cls_Relax_SMS_Service.StatusEventHandler(AddressOf Sms_Service_Status)
            AddHandler .Local_Identification, New Cls_Relax_SMS_Service.Local_IdentificationEventHandler(AddressOf Sms_Service_Local_Identification)
        End With
        With NotifyRelaxSMSService
            .ContextMenu = MnuHead
            AddHandler .DoubleClick, New System.EventHandler(AddressOf NotifyRelaxSMSService_DoubleClick)
        End With

        ' The grid is created in code and starts hidden. It is laid over the area from Lbl_Hq_Ip
        ' down to the bottom of Lbl_Status, with equal left and right margins, so when shown it
        ' covers the status labels.
        With Dgv
            .Name = "Dgv_Plots"
            .Parent = Me
            .Left = Lbl_Hq_Ip.Left
            .Top = Lbl_Hq_Ip.Top
            .Width = ClientSize.Width - (.Left * 2)
            .Height = Lbl_Status.Top + Lbl_Status.Height - .Top
            .BringToFront()
            .ReadOnly = True
            .Visible = False
            'For Header 
            .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.None
            .EnableHeadersVisualStyles = False
            .ColumnHeadersHeight = 40
            .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
            .ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
            'For Body
            .CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .Font = New Font("verdana", 9, FontStyle.Regular)
            .MultiSelect = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .RowTemplate.MinimumHeight = 24
            .ScrollBars = ScrollBars.None
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .StandardTab = True
            'create Colums
            .ColumnCount = 2
            ' One placeholder row; Show_History resets RowCount to the number of rows it reads.
            .RowCount = 1
            .Rows(0).Height = .RowTemplate.MinimumHeight
            With .Columns(0)
                .Name = "Response"
                .HeaderText = "Response"
                ' The columns split the grid 80/20: a 400-pixel grid gives 320 and 80 pixels, with
                ' the Double product converted to Integer.
                .Width = (Dgv.Width * 0.8)
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            End With
            With .Columns(1)
                .Name = "Ts"
                .HeaderText = "Time"
                .Width = (Dgv.Width * 0.2)
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            End With
        End With
    End Sub

    ''' <summary>
    ''' Stores the values for display, then blocks this thread until the UI thread has run
    ''' Show_Sms_Status, because Invoke is synchronous.
    ''' </summary>
    Public Sub Sms_Service_Local_Identification(ByVal Mobile As String, ByVal Message As String)
        Me.Sms_Mobile = Mobile
        Me.Sms_Message = Message
        Invoke(New MyDelegate(AddressOf Show_Sms_Status))
    End Sub

    ''' <summary>
    ''' Takes the same path as Sms_Service_Local_Identification; Show_Sms_Status then shows the
    ''' newest status together with the last stored mobile and message.
    ''' </summary>
    Public Sub Sms_Service_Status(ByVal Status As String)
        Me.Sms_Status = Status
        Invoke(New MyDelegate(AddressOf Show_Sms_Status))
    End Sub

    Public Sub Show_Sms_Status()

        ' A status containing "Available Balance" in any letter case is treated as a balance reply
        ' and shown only as a 3-second balloon, leaving the labels unchanged; every other status
        ' replaces all three label texts.
        If InStr(1, Me.Sms_Status.ToUpper, "Available Balance".ToUpper) > 0 Then
            Me.NotifyRelaxSMSService.BalloonTipText = Me.Sms_Status
            Me.NotifyRelaxSMSService.ShowBalloonTip(3000)
        Else
            Me.Lbl_Status.Text = Me.Sms_Status
            Me.Lbl_Hq_Ip.Text = Me.Sms_Mobile
            Me.Lbl_Ip.Text = Me.Sms_Message
        End If

    End Sub

    ''' <summary>
    ''' Reloads the latest 100 notifications into the grid, first sliding the window in when it is
    ''' hidden.
    ''' </summary>
    Private Sub Show_History()
        Dim DV As New DataView

        Try
            Sql = "Select top 100 * from Sms_Tran_Notify " & _
                  "Order by Tran_RefNo desc"
            ' Dropping the cached table before filling keeps each load from adding to the previous
            ' rows.
            Me.Con.Remove_DataTable("Sms_Tran_Notify", False)
            Me.Con.Fill_DataSet(Sql, "Sms_Tran_Notify", False)

            ' An empty filter and sort keep the query's order, with the newest Tran_RefNo first.
            DV = New DataView(Me.Con.Con_DataSet.Tables("Sms_Tran_Notify"), "", "", DataViewRowState.CurrentRows)

            With Me.Dgv
                .RowCount = DV.Count
                For i As Integer = 0 To DV.Count - 1
                    ' Appending "" turns a DBNull response into an empty string instead of
                    ' failing.
                    .Item("Response", i).Value = DV(i)("Tran_Response") & ""
                    ' Uses a 12-hour clock with an AM/PM marker, so a time of 14:05:09 shows as
                    ' 02:05:09 PM after the day/month/year part.
                    .Item("Ts", i).Value = Format(DV(i)("Ts"), "dd/MM/yyyy hh:mm:ss tt")
                Next
                ' With no rows, the grid stays hidden and the window is left as it was.
                If .RowCount > 0 Then
                    ' The window slides in first, because the double-click handler hides the grid;
                    ' the grid is then shown only if the window actually became visible.
                    If Me.Visible = False Then
                        Me.NotifyRelaxSMSService_DoubleClick(Me.NotifyRelaxSMSService, Nothing)
                    End If

                    If Me.Visible Then
                        .Visible = True
                    End If
                End If
            End With

        Catch ex As Exception
            NotifyRelaxSMSService.BalloonTipText = "Show_History" & vbNewLine & ex.Message
            NotifyRelaxSMSService.ShowBalloonTip(3000)
            ShowErrorMsg("Easy Reach", "Show_History", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the window. If it sits flush against the right edge of the primary screen's working
    ''' area, it slides out and hides; otherwise it slides in from beyond that edge. Vertically, its
    ''' bottom always rests on the working area's bottom edge.
    ''' </summary>
    Private Sub NotifyRelaxSMSService_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Si As Integer
        Dim Sj As Integer

        Me.WindowState = FormWindowState.Normal
        Me.Show()
        With Dgv
            .Visible = False
        End With

        Si = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Sj = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - Me.Height

        ' Only the text changes here; the item's Name stays "Open", so MenuItem_Click still calls
        ' this method whether the item reads "Open" or "Hide".
        MnuHead.MenuItems(2).Text = "Open"
        ' This is an exact-position test, so after any manual move of the window away from the
        ' right edge, the next call slides it in rather than out.
        If Me.Left = (Si - Me.Width) Then
            TopMost = True
            Si = (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - Me.Width)
            ' Moves one pixel per step, with DoEvents so each step repaints; a 400-pixel-wide
            ' window takes 400 steps to leave the screen.
            Do While Si < System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
                Application.DoEvents()
                Si = Si + 1
                Me.Location = New System.Drawing.Point(Si, Sj)
            Loop
            TopMost = False
            Me.Hide()
            Me.WindowState = FormWindowState.Minimized
        Else
            MnuHead.MenuItems(2).Text = "Hide"
            Me.Location = New System.Drawing.Point(Si, Sj)
            TopMost = True
            ' Moves in four-pixel steps, clamped by Math.Max so the last step lands exactly on
            ' WorkingArea.Width - Width, the position the flush test compares against. With a
            ' 1920-pixel working area and a 402-pixel window, Si goes 1920, 1916 … 1520, then
            ' 1518.
            Do While Si > (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - Me.Width)
                Si = Math.Max(Si - 4, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - Me.Width)
                Me.Location = New System.Drawing.Point(Si, Sj)
                Application.DoEvents()
            Loop
            TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the clicked item's Name, set in DesignForm, read through late binding on
    ''' sender and compared in upper case.
    ''' </summary>
    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With sender
                Select Case .name.ToString.ToUpper
                    Case "Open".ToUpper
                        Call NotifyRelaxSMSService_DoubleClick(Me.NotifyRelaxSMSService, Nothing)
                    Case "Balance".ToUpper
                        Call Me.ClsRelaxSMSService.GetBalance()
                    Case "History".ToUpper
                        Call Me.Show_History()
                    Case "Exit".ToUpper
                        Call ExitApplication()
                End Select
            End With

        Catch ex As Exception
            NotifyRelaxSMSService.BalloonTipText = "MenuItem_Click" & vbNewLine & ex.Message
            NotifyRelaxSMSService.ShowBalloonTip(3000)
            ShowErrorMsg("Easy Reach", "MenuItem_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads Register.ini through Cls_RegisterIni, builds and opens this form's connection, and
    ''' ends the process unless the install type is Server.
    ''' </summary>
    Private Sub Check_RegisterIni()
        Dim M_Reg As New Cls_RegisterIni
        Dim Database As String = String.Empty
        Dim Str_Password As String = String.Empty

        Try
            ' The file must sit in MyAppPath, so Get_Application_Path has to run before this.
            If System.IO.File.Exists(MyAppPath & "\Register.ini") = False Then
                ShowErrorMsg("Backup", "", New Exception("Register.ini file not found"))
                ' End stops the process at once without running further form code; disposing the
                ' tray icon first removes it from the notification area.
                NotifyRelaxSMSService.Dispose()
                End

            End If

            Database = SMS_Database
            Dim Str_Install_Type As String = M_Reg.Get_Installation_Type
            Dim Str_Till_Name As String = M_Reg.Get_Till_Name

            Dim Str_Server_DataSource As String = M_Reg.Get_Server_DataSource
            Str_Password = M_Reg.Get_Server_Password
            With Me.Con
                .ServerConnection = "Data Source=" & Str_Server_DataSource & ";Initial Catalog=" & Database & ";User ID=sa;Password=" & Str_Password
                ' Opening here checks that the server is reachable; a failure goes to the Catch
                ' below, which ends the application.
                .Open()
            End With

            ' Only a "Server" installation, in any letter case, keeps running.
            If Str_Install_Type.ToUpper <> "Server".ToUpper Then
                NotifyRelaxSMSService.Dispose()
                End
            End If


        Catch ex As Exception
            ' After an error here, the application ends before DesignForm and Start.
            NotifyRelaxSMSService.BalloonTipText = "Check_RegisterIni" & vbNewLine & ex.Message
            NotifyRelaxSMSService.ShowBalloonTip(3000)
            ShowErrorMsg("Easy Reach", "Check_RegisterIni", ex)
            NotifyRelaxSMSService.Dispose()
            End
        End Try
    End Sub

    ''' <summary>
    ''' Returns True for Running, after a 15-second wait, and where the service is not installed or
    ''' the platform has no service manager. Stopped waits 1 second. Other states and any other
    ''' exception return False at once.
    ''' </summary>
    Private Function Sql_Service_Online(ByVal myServiceName As String) As Boolean


        Try
            Using srv As New System.ServiceProcess.ServiceController(myServiceName)

            ' A Stopped service costs one second here plus the caller's one-second sleep, so each
            ' retry takes about two seconds. Running costs a single 15-second wait before
            ' returning True.
            If srv.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                Threading.Thread.Sleep(1000)
                Return False
            ElseIf srv.Status = ServiceProcess.ServiceControllerStatus.Running Then
                Threading.Thread.Sleep(15000)
                Return True
            End If
            End Using
        Catch ex As NotImplementedException
            ' No service manager on this platform (Mono): the server is not waited for, and the
            ' connection's own error handling follows.
            Return True
        Catch ex As InvalidOperationException
            ' The service is not installed: likewise not waited for.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
