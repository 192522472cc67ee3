''' <summary>
''' Runs as a tray-resident form that reads server and backup settings, builds a dated backup path,
''' and hands the connections and settings to a Cls_Backup instance, which it then starts. Form_Load
''' has to call Check_RegisterIni, then DesignForm, then open both connections, then
''' Get_Sql_Version, in that order, because each step uses values the one before it set. Cls_Backup
''' reports Backup_Started, Backup_Progress and Backup_Completed, and the matching handlers store a
''' status and a percentage in shared fields and marshal Show_ProgressBar onto the UI thread.
''' Show_ProgressBar then updates the progress bar, the tray icon, the balloon tips and the schedule
''' labels. The tray menu and a double-click slide the window in from the right edge of the screen
''' and back out again.
''' </summary>
Public Class FrmBackup
    Private WithEvents Lbl_Status As New System.Windows.Forms.Label
    Private WithEvents Txt_Status As New System.Windows.Forms.Label
    Private WithEvents Lbl_BackupFolder As New System.Windows.Forms.Label
    Private WithEvents Lbl_FullBackup As New System.Windows.Forms.Label
    Private WithEvents Txt_FullBackup As New System.Windows.Forms.Label
    Private WithEvents Lbl_DiffBackup As New System.Windows.Forms.Label
    Private WithEvents Txt_DiffBackup As New System.Windows.Forms.Label
    Private WithEvents Lbl_DiffTime As New System.Windows.Forms.Label
    Private WithEvents Txt_DiffTime As New System.Windows.Forms.Label

    ''' <summary>
    ''' Two separate connections go to Cls_Backup: this one becomes its ServerConnection and
    ''' Con_Progress becomes its ProgressConnection.
    ''' </summary>
    Private Con_Backup As New Relax_Backup.ClsConnection
    Private Con_Progress As New Relax_Backup.ClsConnection
    Private Sql As String
    Private Prop_Backup_Path As String = String.Empty
    Private Prop_Backup_Folder As String = String.Empty
    Private Prop_Backup_Mirror_Path As String = String.Empty
    Private Prop_Backup_Mirror_Folder As String = String.Empty
    ''' <summary>
    ''' Refresh interval in minutes, replaced by Backup.ini in Check_RegisterIni and capped there at
    ''' 240.
    ''' </summary>
    Private Prop_Refresh_Time As Integer = 1
    ''' <summary>
    ''' Number of backups to keep, replaced by Backup.ini and capped at 7.
    ''' </summary>
    Private Prop_Backup_History As Integer = 3

    ''' <summary>
    ''' The three Full_Backup fields are copied from Cls_Backup only when a Backup_Completed event
    ''' reaches Show_ProgressBar.
    ''' </summary>
    Private Full_Backup_Taken As Boolean = False
    Private Full_Backup_Time As String
    Private Full_Backup_TimeTaken As String

    ''' <summary>
    ''' Progress_Bar_Value and Backup_Status carry data from the event handlers to Show_ProgressBar,
    ''' which takes no parameters so that it fits MyDelegate.
    ''' </summary>
    Private Progress_Bar_Value As Double
    Private Backup_Status As String
    Private ClsBackup As New Cls_Backup

    Private MnuHead As New ContextMenu
    Private menuitem As New ContextMenuStrip

    Public Property Backup_Folder() As String
        Get
            Return (Prop_Backup_Folder)
        End Get
        Set(ByVal Value As String)
            Prop_Backup_Folder = Value
        End Set
    End Property
    Public Property Backup_Mirror_Folder() As String
        Get
            Return (Prop_Backup_Mirror_Folder)
        End Get
        Set(ByVal Value As String)
            Prop_Backup_Mirror_Folder = Value
        End Set
    End Property
    ''' <summary>
    ''' Form_Load first assigns a default connection string and Check_RegisterIni then replaces it,
    ''' so a value set here before the form loads does not survive.
    ''' </summary>
    Public Property ServerConnection() As String
        Get
            Return (Prop_My_ServerConnection)
        End Get
        Set(ByVal Value As String)
            Prop_My_ServerConnection = Value
        End Set
    End Property
    ''' <summary>
    ''' Cls_Backup receives this value only once, in Form_Load, after Check_RegisterIni has
    ''' overwritten it, so a later change only alters the next-schedule time that Show_ProgressBar
    ''' displays.
    ''' </summary>
    Public Property RefreshTime() As Integer
        Get
            Return (Prop_Refresh_Time)
        End Get
        Set(ByVal Value As Integer)
            Prop_Refresh_Time = Value
        End Set
    End Property
    '******************************************************************************
    'FORM LOAD
    '******************************************************************************
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim SqlVersion As String = String.Empty
        Try
            Me.BackColor = Color.FromArgb(198, 226, 255)
            Me.Text = "Relax Backup"
            Me.NotifyBackup.Icon = My.Resources.wood_drive
            Me.NotifyBackup.Text = Me.Text

            Call Get_App_Details()

            ' Placeholder connection string, which Check_RegisterIni rebuilds from Register.ini on
            ' the next call.
            Prop_My_ServerConnection = "Data Source=.\BPS;Initial Catalog=Master;User ID=sa;Password=YourPassword"
            Call Check_RegisterIni()
            ' DesignForm has to come after Check_RegisterIni because Txt_DiffTime shows
            ' Prop_Refresh_Time, and it has to come before Start because it attaches the
            ' Cls_Backup event handlers.
            Call DesignForm()
            Con_Backup.Open()
            Con_Progress.Open()

            ' Get_Sql_Version queries through Con_Backup, so it can only run after the Open calls.
            SqlVersion = Get_Sql_Version()
            ' The folder name uses the server's date in style 106 ("dd mon yyyy") with its spaces
            ' turned into underscores, plus the version suffix, giving for example
            ' Bak_dd_mon_yyyy_SQL2008R2 under <Backup_Folder>\Backup.
            Prop_Backup_Path = Prop_Backup_Folder & "\Backup\" & "Bak_" & Trim(Replace(Con_Backup.GetValue("Select convert(varchar(20), getdate(), 106)"), " ", "_")) & SqlVersion
            Prop_Backup_Mirror_Path = Prop_Backup_Mirror_Folder & "\Backup\" & "Bak_" & Trim(Replace(Con_Backup.GetValue("Select convert(varchar(20), getdate(), 106)"), " ", "_")) & SqlVersion
            ' DesignForm set this label while Prop_Backup_Path was still empty, so the label is
            ' set again here now that the path is built.
            Lbl_BackupFolder.Text = Prop_Backup_Path


            ClsBackup.Backup_Folder = Prop_Backup_Folder & "\Backup"
            ClsBackup.Backup_Path = Prop_Backup_Path
            ' Mirror settings reach Cls_Backup only when Backup.ini names a mirror folder;
            ' otherwise they keep whatever Cls_Backup defaults to.
            If Prop_Backup_Mirror_Folder <> "" Then ClsBackup.Backup_Mirror_Folder = Prop_Backup_Mirror_Folder & "\Backup"
            If Prop_Backup_Mirror_Folder <> "" Then ClsBackup.Backup_Mirror_Path = Prop_Backup_Mirror_Path
            ' This is the same folder name as the last segment of Prop_Backup_Path, read from the
            ' server date again.
            ClsBackup.Backup_SubFolder = "Bak_" & Trim(Replace(Con_Backup.GetValue("Select convert(varchar(20), getdate(), 106)"), " ", "_")) & SqlVersion
            ClsBackup.Backup_Version = SqlVersion
            ClsBackup.ServerConnection = Con_Backup
            ClsBackup.ProgressConnection = Con_Progress
            ClsBackup.RefreshTime = Prop_Refresh_Time
            ClsBackup.BackupHistory = Prop_Backup_History
            ' Start is called last, after every setting and event handler is in place.
            ClsBackup.Start()

            Me.Icon = My.Resources.wood_drive

        Catch ex As Exception
            Me.NotifyBackup.BalloonTipText = "Form_Load" & vbCrLf & ex.Message
            Me.NotifyBackup.ShowBalloonTip(3000)
            Call ShowErrorMsg("Backup", "Form_Load", ex, "")
        End Try
    End Sub
    '******************************************************************************
    'DESIGN FORM
    '******************************************************************************
    Private Sub DesignForm()
        With MnuHead
            ' The tray menu has Title, a separator, Open and Exit, in that order. MenuItem_Click
            ' matches the items by Name, so changing the Open item's Text to "Hide" does not
            ' change how it is routed.
            menuitem = New ContextMenuStrip
            MnuHead.MenuItems.Add(Me.Text)
            MnuHead.MenuItems.Add("-")
            MnuHead.MenuItems.Add("Open")
            MnuHead.MenuItems.Add("Exit")

            With .MenuItems(0)
                .Name = "Title"
            End With
            With .MenuItems(2)
                .Name = "Open"
                AddHandler .Click, AddressOf MenuItem_Click
            End With
            With .MenuItems(3)
                .Name = "Exit"
                AddHandler .Click, AddressOf MenuItem_Click
            End With
        End With

        With ClsBackup
            AddHandler .Backup_Started, AddressOf ClsBackup_Backup_Started
            AddHandler .Backup_Progress, AddressOf ClsBackup_Backup_Progress
            AddHandler .Backup_Completed, AddressOf ClsBackup_Backup_Completed
        End With

        With NotifyBackup
            .ContextMenu = MnuHead
            AddHandler .DoubleClick, AddressOf NotifyBackup_DoubleClick
        End With

        ' Each label below is placed relative to the one before it. A value label sits 3 pixels
        ' higher than the bottom of its caption, and the next caption starts 5 pixels below that
        ' value.
        With Lbl_Status
            .Parent = Me
            .BackColor = Color.Transparent
            .Top = PicBox_Backup.Top + 10
            .Left = PicBox_Backup.Left + PicBox_Backup.Width + 30
            .Width = Me.ClientSize.Width - .Left - 10
            .Height = 16
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .Text = "Next Schedule"
            .TextAlign = ContentAlignment.MiddleLeft
        End With

        With Txt_Status
            .Parent = Me
            .BackColor = Color.Transparent
            .Top = Lbl_Status.Top + Lbl_Status.Height - 3
            .Left = Lbl_Status.Left
            .Width = Lbl_Status.Width
            .Height = Lbl_Status.Height
            .Font = New Font("Verdana", 8, FontStyle.Regular)
            .Text = ""
            .TextAlign = ContentAlignment.MiddleLeft
        End With

        With Lbl_FullBackup
            .Parent = Me
            .BackColor = Color.Transparent
            .Top = Txt_Status.Top + Txt_Status.Height + 5
            .Left = Txt_Status.Left
            .Width = Txt_Status.Width
            .Height = Txt_Status.Height
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .Text = "Last Full backup"
            .TextAlign = ContentAlignment.MiddleLeft
        End With

        With Txt_FullBackup
            .Parent = Me
            .BackColor = Color.Transparent
            .Top = Lbl_FullBackup.Top + Lbl_FullBackup.Height - 3
            .Left = Lbl_FullBackup.Left
            .Width = Lbl_FullBackup.Width
            .Height = Lbl_FullBackup.Height
            .Font = New Font("Verdana", 8, FontStyle.Regular)
            .Text = ""
            .TextAlign = ContentAlignment.MiddleLeft
        End With

        With Lbl_DiffBackup
            .Parent = Me
            .BackColor = Color.Transparent
            .Top = Txt_FullBackup.Top + Txt_FullBackup.Height + 5
            .Left = Txt_FullBackup.Left
            .Width = Txt_FullBackup.Width
            .Height = Txt_FullBackup.Height
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .Text = "Last Differential backup"
            .TextAlign = ContentAlignment.MiddleLeft
        End With

        With Txt_DiffBackup
            .Parent = Me
            .BackColor = Color.Transparent
            .Top = Lbl_DiffBackup.Top + Lbl_DiffBackup.Height - 3
            .Left = Lbl_DiffBackup.Left
            .Width = Lbl_DiffBackup.Width
            .Height = Lbl_DiffBackup.Height
            .Font = New Font("Verdana", 8, FontStyle.Regular)
            .Text = ""
            .TextAlign = ContentAlignment.MiddleLeft
        End With

        ' The progress bar fills the bottom edge of the client area, and Lbl_BackupFolder sits
        ' directly above it.
        With Pbar
            .Left = 0
            .Top = Me.ClientSize.Height - .Height
            .Width = Me.ClientSize.Width
        End With

        With Lbl_BackupFolder
            .Parent = Me
            .BackColor = Color.Transparent
            .Left = Pbar.Left
            .Width = Pbar.Width
            .Height = Lbl_Status.Height
            .Top = Pbar.Top - .Height
            .Font = New Font("Verdana", 7, FontStyle.Regular)
            .Text = Prop_Backup_Path
            .TextAlign = ContentAlignment.MiddleLeft
            .BringToFront()
        End With

        With Lbl_DiffTime
            .Parent = Me
            .BackColor = Color.Transparent
            ' Lbl_DiffTime is anchored 50 pixels above the folder label, not to the block of
            ' labels above it.
            .Top = Lbl_BackupFolder.Top - 50
            .Left = Lbl_DiffBackup.Left
            .Width = Lbl_DiffBackup.Width
            .Height = Lbl_DiffBackup.Height
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .Text = "Backup refresh time"
            .TextAlign = ContentAlignment.MiddleLeft
        End With

        With Txt_DiffTime
            .Parent = Me
            .BackColor = Color.Transparent
            .Top = Lbl_DiffTime.Top + Lbl_DiffTime.Height - 3
            .Left = Lbl_DiffTime.Left
            .Width = Lbl_DiffTime.Width
            .Height = Lbl_DiffTime.Height
            .Font = New Font("Verdana", 8, FontStyle.Regular)
            .Text = Trim(CStr(Prop_Refresh_Time)) & " minutes"
            .TextAlign = ContentAlignment.MiddleLeft
        End With
    End Sub

    ''' <summary>
    ''' Works as a toggle. If the form is already docked at the right edge of the working area, it
    ''' slides right 1 pixel per step until it is off screen and then hides. Otherwise it starts
    ''' just off the right edge and slides left 4 pixels per step until its right edge reaches the
    ''' working area's edge.
    ''' </summary>
    Private Sub NotifyBackup_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.WindowState = FormWindowState.Normal
        Me.Show()

        ' Y places the form's bottom at the bottom of the primary screen's working area.
        Dim X As Int32 = Screen.PrimaryScreen.WorkingArea.Width
        Dim Y As Int32 = Screen.PrimaryScreen.WorkingArea.Height - Me.Height

        MnuHead.MenuItems(2).Text = "Open"
        If Me.Left = X - Me.Width Then
            Me.TopMost = True
            X = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
            Do While X < Screen.PrimaryScreen.WorkingArea.Width
                ' DoEvents lets the form repaint between steps so the movement is visible, and
                ' TopMost keeps the form above other windows only while it slides.
                Application.DoEvents()
                X += 1
                Me.Location = New Point(X, Y)
            Loop
            Me.TopMost = False
            Me.Hide()
            Me.WindowState = FormWindowState.Minimized
        Else
            ' The menu text shows the action the next click will perform, so it reads "Hide" while
            ' the form is visible.
            MnuHead.MenuItems(2).Text = "Hide"
            Me.Location = New Point(X, Y)
            Me.TopMost = True
            Do While X > Screen.PrimaryScreen.WorkingArea.Width - Me.Width
                X -= 4
                Me.Location = New Point(X, Y)
                Application.DoEvents()
            Loop
            Me.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' The three handlers can be raised off the UI thread. Me.Invoke runs Show_ProgressBar on the
    ''' form's thread and waits for it to finish, so that call reads the status and percentage the
    ''' handler has just stored.
    ''' </summary>
    Private Sub ClsBackup_Backup_Started()
        Backup_Status = "Start"
        Me.Invoke(New MyDelegate(AddressOf Show_ProgressBar))
    End Sub

    Private Sub ClsBackup_Backup_Completed()
        Backup_Status = "End"
        Me.Invoke(New MyDelegate(AddressOf Show_ProgressBar))
    End Sub

    Private Sub ClsBackup_Backup_Progress(ByVal Progress_Perc As Double)
        Backup_Status = "Work"
        Progress_Bar_Value = Progress_Perc
        Me.Invoke(New MyDelegate(AddressOf Show_ProgressBar))
    End Sub

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' sender is Object and .name is resolved at run time; Title and the separator have no
            ' handler and never get here.
            With sender
                If .name.ToString.ToUpper = "Open".ToUpper Then
                    NotifyBackup_DoubleClick(NotifyBackup, Nothing)
                ElseIf .name.ToString.ToUpper = "Exit".ToUpper Then
                    'backup before exit
                    ClsBackup.Backup_Database()
                    'return connection and ExitApplication
                    Call ExitApplication()
                End If
            End With
        Catch ex As Exception
            Me.NotifyBackup.BalloonTipText = "MenuItem_Click" & vbCrLf & ex.Message
            Me.NotifyBackup.ShowBalloonTip(3000)
            Call ShowErrorMsg("Backup", "MenuItem_Click", ex, "")
        End Try
    End Sub

    Private Sub Show_ProgressBar()
        Try
            If Backup_Status = "Start" Then
                Pbar.Value = 0

                With NotifyBackup
                    .Text = Me.Text & vbCrLf & "Backup is in progress"
                    .Icon = My.Resources.wood_drive_pencil

                    PicBox_Backup.Image = My.Resources.generic_slick_drives_remake_icon

                    ' Removing the title line turns the tip text into just its message; for
                    ' example, "Relax Backup" + newline + "Backup is in progress" becomes "Backup
                    ' is in progress".
                    .BalloonTipText = Replace(.Text, Me.Text & vbCrLf, "")
                    .BalloonTipTitle = Me.Text
                    .BalloonTipIcon = ToolTipIcon.Info
                    .ShowBalloonTip(1)
                End With

            ElseIf Backup_Status = "Work" Then
                ' CInt rounds the percentage to the nearest integer, with halves going to the even
                ' value, so 44.5 gives 44 and 45.5 gives 46. Any exception from setting the bar is
                ' caught below.
                Pbar.Value = CInt(Progress_Bar_Value)

                ' At 0% the tray tip still shows the next-schedule text and not a progress
                ' message.
                If Pbar.Value > 0 Then
                    NotifyBackup.Text = Me.Text & vbCrLf & "Backup is in progress" & " - " & Pbar.Value & "% completed"
                Else
                    NotifyBackup.Text = Me.Text & vbCrLf & Lbl_Status.Text & " " & Txt_Status.Text
                End If

            ElseIf Backup_Status = "End" Then
                Pbar.Value = 0

                With NotifyBackup
                    Full_Backup_Taken = ClsBackup.FullBackup_Taken
                    Full_Backup_Time = ClsBackup.FullBackup_Time
                    Full_Backup_TimeTaken = ClsBackup.FullBackup_TimeTaken

                    .Icon = My.Resources.wood_drive

                    PicBox_Backup.Image = My.Resources.removable_slick_drives_remake_icon
                End With

                ' The full-backup line is the same in both branches. Only when a full backup was
                ' taken does the differential line get the current time; otherwise it is cleared.
                If Full_Backup_Taken = True Then
                    Txt_FullBackup.Text = "@ " & Full_Backup_Time & " (" & Full_Backup_TimeTaken & ")"
                    Txt_DiffBackup.Text = "@ " & Format(Date.Now, "dd MMM yyyy HH:mm:ss")
                Else
                    Txt_FullBackup.Text = "@ " & Full_Backup_Time & " (" & Full_Backup_TimeTaken & ")"
                    Txt_DiffBackup.Text = String.Empty
                End If

                ' The next run is shown as now plus the refresh interval; with a 30-minute
                ' interval, a backup that ends at 10:00:00 shows 10:30:00.
                Txt_Status.Text = "@ " & Format(Date.Now.AddMinutes(Prop_Refresh_Time), "dd MMM yyyy HH:mm:ss")

                With NotifyBackup
                    .Text = Me.Text & vbCrLf & Lbl_Status.Text & " " & Txt_Status.Text
                    .BalloonTipText = Replace(.Text, Me.Text & vbCrLf, "")
                    .BalloonTipIcon = ToolTipIcon.Info
                    .BalloonTipTitle = Me.Text
                    .ShowBalloonTip(1)
                End With
            End If
        Catch ex As Exception
            Me.NotifyBackup.BalloonTipText = "Show_ProgressBar" & vbCrLf & ex.Message
            Me.NotifyBackup.ShowBalloonTip(3000)
            Call ShowErrorMsg("Backup", "Show_ProgressBar", ex, "")
        End Try
    End Sub

    Private Sub Check_RegisterIni()
        Dim My_Register As New ZendeNo.Cls_RegisterIni
        Dim BackupIni As New Cls_BackupIni
        Dim Database As String = String.Empty
        Dim Password As String = String.Empty
        Dim Installation_Type As String
        Dim Till_Name As String
        Dim DataSource As String

        Try
            ' End stops the whole process at once. Disposing the tray icon first removes it from
            ' the notification area.
            If Not System.IO.File.Exists(MyAppPath & "\Register.ini") Then
                Call ShowErrorMsg("Backup", "", New Exception("Register.ini file not found"), "")
                NotifyBackup.Dispose()
                End
            End If
            If Not System.IO.File.Exists(MyAppPath & "\Backup.ini") Then
                Call ShowErrorMsg("Backup", "", New Exception("Backup.ini file not found"), "")
                NotifyBackup.Dispose()
                End
            End If

            Database = "Master"
            Installation_Type = My_Register.Get_Installation_Type
            Till_Name = My_Register.Get_Till_Name
            DataSource = My_Register.Get_Server_DataSource
            Password = My_Register.Get_Server_Password

            ' The database is always Master; the data source and password come from Register.ini.
            Prop_My_ServerConnection = "Data Source=" & DataSource & ";Initial Catalog=" & Database & ";User ID=sa;Password=" & Password

            Prop_Backup_Folder = BackupIni.Get_Backup_Folder
            Prop_Backup_Mirror_Folder = BackupIni.Get_Backup_Mirror_Folder
            ' A non-numeric value makes CInt throw. The Catch then reports it and ends the program,
            ' as a missing Backup.ini does, so no backups start with partial settings.
            Prop_Refresh_Time = CInt(BackupIni.Get_DiffBackup_Time)
            Prop_Backup_History = CInt(BackupIni.Get_Backup_History)

            ' On anything other than a Server installation, an unset or missing backup folder ends
            ' the program without any message. On a Server installation, an empty folder falls
            ' back to MyAppPath below.
            If Installation_Type.ToUpper <> "Server".ToUpper Then
                If Prop_Backup_Folder = String.Empty Or Not System.IO.Directory.Exists(Prop_Backup_Folder) Then
                    NotifyBackup.Dispose()
                    End
                End If
            End If

            If Prop_Backup_Folder = String.Empty Then Prop_Backup_Folder = MyAppPath
            ' Only the upper limits are applied, so a history of 10 becomes 7 and a refresh time
            ' of 300 becomes 240.
            If Val(Prop_Backup_History) > 7 Then Prop_Backup_History = 7
            If Val(Prop_Refresh_Time) > 240 Then Prop_Refresh_Time = 240
        Catch ex As Exception
            Me.NotifyBackup.BalloonTipText = "Check_RegisterIni" & vbCrLf & ex.Message
            Me.NotifyBackup.ShowBalloonTip(3000)
            Call ShowErrorMsg("Backup", "Check_RegisterIni", ex, "")
            NotifyBackup.Dispose()
            End
        End Try
    End Sub

    ''' <summary>
    ''' Returns "_" plus the major version label with its spaces removed, so a product version
    ''' starting with 10.5 gives "_SQL2008R2". It returns an empty string when the query fails or
    ''' returns no row, which leaves the backup folder name without a suffix.
    ''' </summary>
    Public Function Get_Sql_Version() As String
        Dim Dv_Sql_Version As New DataView

        Get_Sql_Version = ""
        Try
            Sql = "SELECT"
            Sql += "  CASE "
            ' The LIKE tests run in order, so '10.0%' and '10.5%' are told apart before '11%' is
            ' tried, and any version not listed gives 'unknown'.
            Sql += "     WHEN CONVERT(VARCHAR(128), SERVERPROPERTY ('productversion')) like '8%' THEN 'SQL2000'"
            Sql += "     WHEN CONVERT(VARCHAR(128), SERVERPROPERTY ('productversion')) like '9%' THEN 'SQL2005'"
            Sql += "     WHEN CONVERT(VARCHAR(128), SERVERPROPERTY ('productversion')) like '10.0%' THEN 'SQL2008'"
            Sql += "     WHEN CONVERT(VARCHAR(128), SERVERPROPERTY ('productversion')) like '10.5%' THEN 'SQL2008 R2'"
            Sql += "     WHEN CONVERT(VARCHAR(128), SERVERPROPERTY ('productversion')) like '11%' THEN 'SQL2012'"
            Sql += "     WHEN CONVERT(VARCHAR(128), SERVERPROPERTY ('productversion')) like '12%' THEN 'SQL2014'"
            Sql += "     WHEN CONVERT(VARCHAR(128), SERVERPROPERTY ('productversion')) like '13%' THEN 'SQL2016'"
            Sql += "     ELSE 'unknown'"
            Sql += "  END AS MajorVersion,"
            Sql += "  SERVERPROPERTY('ProductLevel') AS ProductLevel,"
            Sql += "  SERVERPROPERTY('Edition') AS Edition,"
            Sql += "  SERVERPROPERTY('ProductVersion') AS ProductVersion"

            Con_Backup.Remove_DataTable("Sql_Version")
            Con_Backup.Fill_DataSet(Sql, "Sql_Version")
            ' The DataView reads the result from Con_DataSet under the table name that
            ' Fill_DataSet was given.
            Dv_Sql_Version = New DataView(Con_DataSet.Tables("Sql_Version"), "", "", DataViewRowState.CurrentRows)

            If Dv_Sql_Version.Count > 0 Then
                ' Appending an empty string makes the column value a string before its spaces are
                ' removed.
                Get_Sql_Version = Replace(Dv_Sql_Version(0)("MajorVersion") & "", " ", "")
            End If
        Catch ex As Exception
            Get_Sql_Version = ""
        End Try

        If Get_Sql_Version <> "" Then Get_Sql_Version = "_" & Get_Sql_Version
    End Function

    ''' <summary>
    ''' A parameterless delegate used only to pass Show_ProgressBar to Me.Invoke.
    ''' </summary>
    Private Delegate Sub MyDelegate()
End Class
