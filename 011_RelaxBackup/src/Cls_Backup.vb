' Runs scheduled SQL Server backups: a periodic timer calls Backup_Database, which takes a full
' backup into a Full folder or, once a full exists, a numbered differential into a Diff folder.
' Each backup is verified and recorded in the database when it has an Info_Backup table, then
' copied to an optional mirror folder, while a second timer polls the server for progress.
' Check_Continue_Diff_Backup_Status reads the last full backup from msdb and decides whether
' differentials may continue or a fresh full is needed in a new per-day folder. Old day folders
' are pruned after each full backup, keeping BackupHistory of them.
Imports System.IO 'read directory file
Imports System.Threading
Imports System.Threading.Thread

Public Class Cls_Backup
    ''' <summary>
    ''' Runs the backup, verify and status commands; Backup_Database blocks on it for the length of
    ''' each command.
    ''' </summary>
    Private Con_Backup As New ClsConnection
    ''' <summary>
    ''' Used only by Invoke_ProgressBar, so progress can be read while Con_Backup is still busy
    ''' executing the backup command.
    ''' </summary>
    Private Con_Progress As New ClsConnection
    ''' <summary>
    ''' True when a full backup exists in the current Full folder, so the next run writes a
    ''' differential; cleared when a new full is required.
    ''' </summary>
    Private Full_Backup_Taken As Boolean = False
    ''' <summary>
    ''' Full end time seen on the previous check; empty at first, so the first comparison in
    ''' Check_Continue_Diff_Backup_Status is skipped.
    ''' </summary>
    Private Prv_Full_Backup_Time As String = String.Empty
    Private Full_Backup_Time As String
    Private Full_Backup_TimeTaken As String
    Private Prop_Backup_Path As String = String.Empty
    Private Prop_Backup_Folder As String = String.Empty
    Private Prop_Backup_Mirror_Path As String = String.Empty
    Private Prop_Backup_Mirror_Folder As String = String.Empty
    Private Prop_Backup_SubFolder As String = String.Empty
    Private Prop_Backup_Version As String = String.Empty
    ''' <summary>
    ''' Minutes between timer ticks; Start multiplies it by 60000 to get milliseconds.
    ''' </summary>
    Private Prop_Refresh_Time As Integer = 1 '1 Minutes
    ''' <summary>
    ''' Number of newest day folders Remove_Backup_History keeps under Backup_Folder.
    ''' </summary>
    Private Prop_Backup_History As Integer = 3
    Private ThreadTimerCallBack As TimerCallback
    Private ThreadTimer As Threading.Timer
    Private ThreadTimerProgressBar As TimerCallback
    Private ThreadProgressBarTimer As Threading.Timer
    ''' <summary>
    ''' 0 when idle, 1 while a backup runs; changed only through Interlocked so overlapping timer
    ''' ticks cannot both proceed.
    ''' </summary>
    Private Backup_Running As Integer = 0
    Public Event Backup_Started()
    Public Event Backup_Completed()
    ''' <summary>
    ''' Raised repeatedly from the progress timer thread, not the caller's thread, with the server's
    ''' percent_complete value.
    ''' </summary>
    Public Event Backup_Progress(ByVal Progress_Perc As Double)
    Public Property Backup_Folder() As String
        Set(ByVal value As String)
            Me.Prop_Backup_Folder = value
        End Set
        Get
            Return Me.Prop_Backup_Folder
        End Get
    End Property
    Public Property Backup_Path() As String
        Set(ByVal value As String)
            Me.Prop_Backup_Path = value
        End Set
        Get
            Return Me.Prop_Backup_Path
        End Get
    End Property
    Public Property Backup_Mirror_Folder() As String
        Set(ByVal value As String)
            Me.Prop_Backup_Mirror_Folder = value
        End Set
        Get
            Return Me.Prop_Backup_Mirror_Folder
        End Get
    End Property
    Public Property Backup_Mirror_Path() As String
        Set(ByVal value As String)
            Me.Prop_Backup_Mirror_Path = value
        End Set
        Get
            Return Me.Prop_Backup_Mirror_Path
        End Get
    End Property
    Public Property Backup_SubFolder() As String
        Set(ByVal value As String)
            Me.Prop_Backup_SubFolder = value
        End Set
        Get
            Return Me.Prop_Backup_SubFolder
        End Get
    End Property
    Public Property Backup_Version() As String
        Set(ByVal value As String)
            Me.Prop_Backup_Version = value
        End Set
        Get
            Return Me.Prop_Backup_Version
        End Get
    End Property
    Public Property ServerConnection() As ClsConnection
        Set(ByVal value As ClsConnection)
            Me.Con_Backup = value
        End Set
        Get
            Return Me.Con_Backup
        End Get
    End Property
    Public Property ProgressConnection() As ClsConnection
        Set(ByVal value As ClsConnection)
            Me.Con_Progress = value
        End Set
        Get
            Return Me.Con_Progress
        End Get
    End Property
    Public Property RefreshTime() As Integer
        Set(ByVal value As Integer)
            Me.Prop_Refresh_Time = value
        End Set
        Get
            Return Me.Prop_Refresh_Time
        End Get
    End Property
    Public Property BackupHistory() As Integer
        Set(ByVal value As Integer)
            Me.Prop_Backup_History = value
        End Set
        Get
            Return Me.Prop_Backup_History
        End Get
    End Property
    Public ReadOnly Property FullBackup_Taken As Boolean
        Get
            Return Full_Backup_Taken
        End Get
    End Property
    Public ReadOnly Property FullBackup_Time() As String
        Get
            Return Full_Backup_Time
        End Get
    End Property
    Public ReadOnly Property FullBackup_TimeTaken() As String
        Get
            Return Full_Backup_TimeTaken
        End Get
    End Property
    ''' <summary>
    ''' The first tick fires immediately (due time 0) and then every RefreshTime minutes, e.g. 1
    ''' gives 60000 ms; the progress callback is only prepared here and is started once per backup
    ''' inside Backup_Database.
    ''' </summary>
    Public Sub Start()
        ThreadTimerCallBack = New TimerCallback(AddressOf Backup_Database)
        ThreadTimer = New Threading.Timer(ThreadTimerCallBack, Nothing, 0, 60000 * Prop_Refresh_Time)

        ThreadTimerProgressBar = New TimerCallback(AddressOf Invoke_ProgressBar)
    End Sub
    Public Sub Backup_Database()
        Dim FullBackup_Path As String = String.Empty
        Dim DiffBackup_Path As String = String.Empty
        Dim FullBackup_Mirror_Path As String = String.Empty
        Dim DiffBackup_Mirror_Path As String = String.Empty
        Dim Bak_Database As String = String.Empty
        Dim Bak_Folder As String = String.Empty
        Dim Bak_Mirror_Folder As String = String.Empty
        Dim DirInfo As DirectoryInfo
        Dim DirFileInfo() As FileInfo
        Dim SingleFile As FileInfo
        Dim Sp_Ins As Integer = 0
        Dim Remove_full_Backup As Boolean = False
        Dim Last_Full_Backup_No As String = String.Empty
        Dim Split_File_Txt As Array
        Dim dv As New DataView

        ' If a previous tick is still running (flag already 1) this tick simply returns; the
        ' Finally block resets the flag on every exit path.
        If Interlocked.CompareExchange(Backup_Running, 1, 0) <> 0 Then
            Exit Sub
        End If
        Try
            Check_and_Create_Directory(FullBackup_Path, DiffBackup_Path, FullBackup_Mirror_Path, DiffBackup_Mirror_Path)

            Last_Full_Backup_No = String.Empty
            ' Full file names look like Bak_Bpartner_dd_Mon_yyyy_hh_mi_ss_mmm.bak, so after
            ' removing .bak and splitting on "_", parts 2 to 7 give "dd Mon yyyy hh:mi:ss"; with
            ' several files, the last one enumerated wins.
            DirInfo = New DirectoryInfo(FullBackup_Path)
            If DirInfo.GetFiles.Count > 0 Then
                Full_Backup_Taken = True
                DirFileInfo = DirInfo.GetFiles
                For Each SingleFile In DirFileInfo
                    Split_File_Txt = Split(Replace(SingleFile.Name, ".bak", ""), "_")
                    Full_Backup_Time = Split_File_Txt(2) & " " & _
                                        Split_File_Txt(3) & " " & _
                                        Split_File_Txt(4) & " " & _
                                        Split_File_Txt(5) & ":" & _
                                        Split_File_Txt(6) & ":" & _
                                        Split_File_Txt(7)

                Next
            End If

            If Full_Backup_Taken Then
                ' A False result means the differential chain must restart; the paths passed in
                ' may already have been moved to a new day folder by that call, and the
                ' directories are recreated afterwards in either case.
                If Check_Continue_Diff_Backup_Status("BPartner", Remove_full_Backup, FullBackup_Path, DiffBackup_Path, FullBackup_Mirror_Path, DiffBackup_Mirror_Path, False) = False Then
                    Full_Backup_Taken = False
                    If Remove_full_Backup Then
                        Remove_Backup_folder(DirInfo, DirFileInfo, FullBackup_Path)
                        If FullBackup_Mirror_Path <> "" Then
                            Remove_Backup_folder(DirInfo, DirFileInfo, FullBackup_Mirror_Path)
                        End If
                    End If
                    Check_and_Create_Directory(FullBackup_Path, DiffBackup_Path, FullBackup_Mirror_Path, DiffBackup_Mirror_Path)
                End If
            End If
            Sp_Ins = 0
            ' Differential names carry a sequence number in their second part, e.g.
            ' Bak_3_Bpartner_...; with files numbered 1, 2 and 3 the maximum is 3, so the next
            ' name gets "4_". An empty Diff folder gives "1_".
            If Full_Backup_Taken Then
                DirInfo = New DirectoryInfo(DiffBackup_Path)
                DirFileInfo = DirInfo.GetFiles
                For Each SingleFile In DirFileInfo
                    Split_File_Txt = Split(SingleFile.Name, "_")
                    If Sp_Ins < Val(Split_File_Txt(1)) Then
                        Sp_Ins = Val(Split_File_Txt(1))
                    End If
                Next
                Last_Full_Backup_No = CStr(Sp_Ins + 1)
                Last_Full_Backup_No = Last_Full_Backup_No & "_"
            Else
                ' A new full backup starts a new chain, so differentials taken against the
                ' previous full are deleted.
                Remove_Backup_folder(DirInfo, DirFileInfo, DiffBackup_Path)
                If FullBackup_Mirror_Path <> "" Then
                    Remove_Backup_folder(DirInfo, DirFileInfo, DiffBackup_Mirror_Path)
                End If
            End If

            ' The timestamp comes from the server clock in convert style 113, with spaces and
            ' colons turned into underscores so it can be split again on "_" when the folder is
            ' scanned.
            Bak_Database = "Bak_" & Last_Full_Backup_No & "Bpartner_" & Trim(Replace(Replace(Con_Backup.GetValue("Select convert(varchar(20), getdate(), 113)"), " ", "_"), ":", "_")) & ".bak"

            ' Full backups go to Full unless a full already exists, in which case the differential
            ' goes to Diff; the mirror target follows the same choice.
            Bak_Folder = FullBackup_Path

            If Prop_Backup_Mirror_Folder <> "" Then
                Bak_Mirror_Folder = FullBackup_Mirror_Path
            End If
            If Full_Backup_Taken Then
                Bak_Folder = DiffBackup_Path
                If Prop_Backup_Mirror_Folder <> "" Then
                    Bak_Mirror_Folder = DiffBackup_Mirror_Path
                End If
            End If

            ' Single quotes in the path are doubled because the path is embedded in a SQL string
            ' literal.
            Sql = "Backup Database Bpartner to disk = '" & Replace(Bak_Folder & "\" & Bak_Database, "'", "''") & "'"
            If Full_Backup_Taken Then
                Sql &= " with differential"
            Else
                Sql &= " with checksum" 'for full backup
            End If

            RaiseEvent Backup_Started()
            ' One-shot timer: Invoke_ProgressBar starts a second after the backup command is sent
            ' and runs on its own thread while Execute below blocks.
            ThreadProgressBarTimer = New Threading.Timer(ThreadTimerProgressBar, Nothing, 1000, Threading.Timeout.Infinite)

            Con_Backup.Execute(Sql)
            Sql = "SELECT @@ERROR"
            ' A nonzero @@ERROR raises an exception, skipping verify, recording, mirror copy and
            ' pruning; the Catch only reports it.
            If Val(Con_Backup.GetValue(Sql) & "") <> 0 Then
                Throw New Exception("Backup Error")
            End If

            ' Checksum verification is requested only for the full backup, matching the "with
            ' checksum" option used when it was written.
            Sql = "RESTORE VERIFYONLY FROM DISK = '" & Replace(Bak_Folder & "\" & Bak_Database, "'", "''") & "'"
            If Not Full_Backup_Taken Then
                Sql &= " with checksum"
            End If
            Con_Backup.Execute(Sql)
            Sql = "SELECT @@ERROR"
            If Val(Con_Backup.GetValue(Sql) & "") <> 0 Then
                Throw New Exception("Backup is not valid")
            End If

            ' The status row is updated only when the table exists, and stores the path relative
            ' to Backup_Folder, e.g. SubFolder\Full\name.bak, so the full and differential names
            ' are tracked separately.
            If Val(Con_Backup.GetValue("SELECT COUNT(*) FROM Bpartner.sys.tables WHERE name = 'Info_Backup'") & "") > 0 Then
                Sql = "Update Bpartner..Info_Backup set "
                If Full_Backup_Taken Then
                    Sql &= " Bak_Name_Diff = '" & Replace(Prop_Backup_SubFolder & "\Diff\" & Bak_Database, "'", "''") & "'"
                Else
                    Sql &= " Bak_Name_Full = '" & Replace(Prop_Backup_SubFolder & "\Full\" & Bak_Database, "'", "''") & "'"
                End If
                Sql &= ", Bak_DateTime = GETDATE()"
                Con_Backup.Execute(Sql)
            End If

            ' Called with Check_Time_Only True just to refresh FullBackup_Time and
            ' FullBackup_TimeTaken from msdb after this backup; its result is ignored.
            Check_Continue_Diff_Backup_Status("BPartner", Remove_full_Backup, FullBackup_Path, DiffBackup_Path, FullBackup_Mirror_Path, DiffBackup_Mirror_Path, True)

            If Prop_Backup_Mirror_Folder <> "" Then
                ' Runs after verification so only a checked file is copied; File.Copy throws if
                ' the target name already exists.
                File.Copy(Bak_Folder & "\" & Bak_Database, Bak_Mirror_Folder & "\" & Bak_Database)
            End If

            RaiseEvent Backup_Completed()

            ' Full_Backup_Taken is still False only when this run produced a full backup, so
            ' history is pruned once per new full, not on every differential.
            If Full_Backup_Taken = False Then
                Remove_Backup_History(DirInfo, Prop_Backup_Folder)
                If Prop_Backup_Mirror_Folder <> "" Then
                    Remove_Backup_History(DirInfo, Prop_Backup_Mirror_Folder)
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg("Backup", "Backup_Database", ex, "")
        Finally
            Interlocked.Exchange(Backup_Running, 0)
        End Try
    End Sub
    ''' <summary>
    ''' The DirInfo and DirFileInfo arguments are passed ByVal and reassigned inside, so the
    ''' caller's variables are left unchanged. Files are deleted first because DirectoryInfo.Delete
    ''' without recursion needs an empty folder.
    ''' </summary>
    Private Sub Remove_Backup_folder(ByVal DirInfo As DirectoryInfo, ByVal DirFileInfo() As FileInfo, ByVal Delete_Backup_Path As String)
        Dim SingleFile As FileInfo
        Try
            If Directory.Exists(Delete_Backup_Path) Then
                DirInfo = New DirectoryInfo(Delete_Backup_Path)
                DirFileInfo = DirInfo.GetFiles
                For Each SingleFile In DirFileInfo
                    SingleFile.Delete()
                Next
                DirInfo.Delete()
            End If
        Catch ex As Exception
            ShowErrorMsg("Backup", "Remove_Backup_folder", ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Each pass deletes the oldest dated folder, so the loop runs Count minus BackupHistory times;
    ''' e.g. 5 folders with history 3 removes 2, and with 3 or fewer folders nothing is removed.
    ''' </summary>
    Private Sub Remove_Backup_History(ByVal DirInfo As DirectoryInfo, ByVal Backup_folder As String)
        Dim Delete_BackupFolder_Name As String = String.Empty
        Dim Cmp_Date As DateTime
        Dim FolderName_Date As DateTime
        Dim DelFol As DirectoryInfo
        Dim ObjDel As DirectoryInfo
        Try
            DirInfo = New DirectoryInfo(Backup_folder)
            For i = 1 To DirInfo.GetDirectories.Count - Prop_Backup_History
                Cmp_Date = Date.Now
                Delete_BackupFolder_Name = String.Empty

                For Each DelFol In DirInfo.GetDirectories
                    ' A folder named Bak_dd_Mon_yyyy plus the version becomes dd/Mon/yyyy and is
                    ' converted implicitly to a Date; a name that fails to convert throws and the
                    ' whole pruning stops in the Catch.
                    FolderName_Date = Replace(Replace(Mid(DelFol.Name, 5), Prop_Backup_Version, ""), "_", "/")
                    ' Starting from now, any folder dated earlier replaces the candidate, leaving
                    ' the earliest-dated folder; folders dated in the future are never chosen.
                    If Cmp_Date > FolderName_Date Then
                        Cmp_Date = FolderName_Date
                        Delete_BackupFolder_Name = DelFol.Name
                    End If
                Next

                For Each ObjDel In DirInfo.GetDirectories
                    If Delete_BackupFolder_Name = ObjDel.Name Then
                        DeleteAllDirectory(ObjDel)
                    End If
                Next
            Next

        Catch ex As Exception
            ShowErrorMsg("Backup", "Remove_Backup_History", ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Depth-first: children are cleared before their parent, and a failure in one subtree is
    ''' reported without stopping its siblings.
    ''' </summary>
    Private Sub DeleteAllDirectory(ByVal di As DirectoryInfo)
        For Each DirInfo As DirectoryInfo In di.GetDirectories()
            Try
                DeleteAllDirectory(DirInfo)
            Catch ex As Exception
                ShowErrorMsg("Backup", "LookupDirectory", ex, "")
            End Try
        Next
        DeleteAllFilesInDirectory(di)
        'Now that you've checked all child directories and deleted all of the related files, 
        'it's time to see if you can deelte this directory
        If di.GetFiles.Count = 0 Then
            Try
                'Try to remove the directory or tell me if there's open files
                di.Delete()
            Catch ex As Exception
                ShowErrorMsg("Backup", "LookupDirectory-DeleteFiles", ex, "")
            End Try
        End If
    End Sub
    Private Sub DeleteAllFilesInDirectory(ByVal DirectoryToClean As DirectoryInfo)
        For Each file As FileInfo In DirectoryToClean.GetFiles()
            Try
                ' Read-only files would make Delete fail, so the attribute is cleared first; each
                ' failure is reported and the loop moves on.
                file.IsReadOnly = False
                file.Delete()
            Catch ex As Exception
                ShowErrorMsg("Backup", "DeleteAllFilesInDirectory", ex, "")
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Polls as fast as the query returns and stops at the first reading of 0, which happens once
    ''' no BACKUP request is found or none has reported progress yet.
    ''' </summary>
    Private Sub Invoke_ProgressBar()
        Dim Progress_Perc As Double
        Try
            While (True)
                Dim Progress_Sql As String = "SELECT percent_complete FROM sys.dm_exec_requests WHERE command like 'BACKUP%'"
                Progress_Perc = Val(Con_Progress.GetValue(Progress_Sql))
                RaiseEvent Backup_Progress(Progress_Perc)
                If Val(Progress_Perc) = 0 Then
                    Exit While
                End If
            End While

        Catch ex As Exception
            ShowErrorMsg("Backup", "Invoke_ProgressBar", ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds Full and Diff paths under the current day path and creates any missing folders;
    ''' mirror paths are set only when a mirror path is configured, otherwise those ByRef arguments
    ''' keep their incoming values.
    ''' </summary>
    Private Sub Check_and_Create_Directory(ByRef FullBackup_Path As String, ByRef DiffBackup_Path As String, ByRef FullBackup_Mirror_Path As String, ByRef DiffBackup_Mirror_Path As String)
        If Directory.Exists(Prop_Backup_Path) = False Then
            Directory.CreateDirectory(Prop_Backup_Path)
        End If
        FullBackup_Path = Prop_Backup_Path & "\Full"
        If Directory.Exists(FullBackup_Path) = False Then
            Directory.CreateDirectory(FullBackup_Path)
        End If
        DiffBackup_Path = Prop_Backup_Path & "\Diff"
        If Directory.Exists(DiffBackup_Path) = False Then
            Directory.CreateDirectory(DiffBackup_Path)
        End If

        If Prop_Backup_Mirror_Path <> "" Then
            If Directory.Exists(Prop_Backup_Mirror_Path) = False Then
                Directory.CreateDirectory(Prop_Backup_Mirror_Path)
            End If
            FullBackup_Mirror_Path = Prop_Backup_Mirror_Path & "\Full"
            If Directory.Exists(FullBackup_Mirror_Path) = False Then
                Directory.CreateDirectory(FullBackup_Mirror_Path)
            End If
            DiffBackup_Mirror_Path = Prop_Backup_Mirror_Path & "\Diff"
            If Directory.Exists(DiffBackup_Mirror_Path) = False Then
                Directory.CreateDirectory(DiffBackup_Mirror_Path)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns False when a new full backup is needed and sets Remove_full_Backup: either the last
    ''' full in msdb differs from the one recorded at the previous check, meaning a full was taken
    ''' outside this class, or the last full ended on a different day from the server's date. Any
    ''' error, including no row for the database, returns True so the differential chain continues.
    ''' </summary>
    Private Function Check_Continue_Diff_Backup_Status(ByVal Database_Name As String, _
                                                       ByRef Remove_full_Backup As Boolean, _
                                                       ByRef FullBackup_Path As String, _
                                                       ByRef DiffBackup_Path As String, _
                                                       ByRef FullBackup_Mirror_Path As String, _
                                                       ByRef DiffBackup_Mirror_Path As String, _
                                                       ByVal Check_Time_Only As Boolean) As Boolean
        Dim WaitDayMonth As Boolean = False
        Dim ServerDate As DateTime
        Dim Full_BackupTime_Taken As TimeSpan

        Dim dv As New DataView
        Try
            ServerDate = Con_Backup.GetValue("Select getdate()") 'server date time
            Con_Backup.Remove_DataTable("Last_Backup_Status")
            Con_Backup.Fill_DataSet(Sql_Bakcup_Status, "Last_Backup_Status")

            ' The filter expects exactly one row per database, which the status query's GROUP BY
            ' provides.
            dv = New DataView(Con_DataSet.Tables("Last_Backup_Status"), "DatabaseName = '" & Database_Name & "'", "", DataViewRowState.CurrentRows)

            Full_BackupTime_Taken = dv(0).Item("Full_End") - dv(0).Item("Full_Start")

            ' The whole minutes of the span are used, plus one, so a 12.5 minute
            ' full shows as "13 Min".
            Full_Backup_TimeTaken = (Int(Full_BackupTime_Taken.TotalMinutes) + 1) & " Min"
            Full_Backup_Time = Format(dv(0).Item("Full_End"), "dd MMM yyyy HH:mm:ss")
            ' In time-only mode the stored times are refreshed and Prv_Full_Backup_Time is left
            ' unchanged.
            If Check_Time_Only Then
                Return True
            End If

            If Prv_Full_Backup_Time <> "" And Prv_Full_Backup_Time <> Full_Backup_Time Then
                Prv_Full_Backup_Time = ""
                Remove_full_Backup = True
                Return False
            End If

            ' The dates are compared as upper-cased "dd MMM yyyy" text, so only the calendar day
            ' matters; on a new day the path, mirror path and subfolder move to Bak_dd_MMM_yyyy
            ' plus the version and the folders are created.
            If Format(dv(0).Item("Full_End"), "dd MMM yyyy").ToUpper <> Format(ServerDate, "dd MMM yyyy").ToUpper Then
                Prop_Backup_Path = Prop_Backup_Folder & "\" & "Bak_" & Trim(Replace(Format(ServerDate, "dd MMM yyyy"), " ", "_")) & Prop_Backup_Version
                If Prop_Backup_Mirror_Folder <> "" Then
                    Prop_Backup_Mirror_Path = Prop_Backup_Mirror_Folder & "\" & "Bak_" & Trim(Replace(Format(ServerDate, "dd MMM yyyy"), " ", "_")) & Prop_Backup_Version
                End If
                Prop_Backup_SubFolder = "Bak_" & Trim(Replace(Format(ServerDate, "dd MMM yyyy"), " ", "_")) & Prop_Backup_Version

                Call Check_and_Create_Directory(FullBackup_Path, DiffBackup_Path, FullBackup_Mirror_Path, DiffBackup_Mirror_Path)
                Prv_Full_Backup_Time = ""
                Remove_full_Backup = True
                Return False
            End If
            ' Remembered so that the next check can tell whether a different full backup has
            ' appeared since.
            Prv_Full_Backup_Time = Full_Backup_Time
            Return True
        Catch ex As Exception
            Return True
        Finally
            ' The table is dropped on every path so the next Fill_DataSet starts from an empty
            ' table.
            Con_Backup.Remove_DataTable("Last_Backup_Status")
            dv.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' For each listed database, the inner join keeps only the newest backupset row of each type,
    ''' and MAX(CASE) folds the full ('D') and differential ('I') rows into one row with their start
    ''' and finish times.
    ''' </summary>
    Private Function Sql_Bakcup_Status() As String
        Dim Sql_BackupStatus As String = String.Empty

        Sql_BackupStatus = "SELECT backupset.database_name as DatabaseName, "
        Sql_BackupStatus &= vbTab & "  MAX(CASE WHEN backupset.type = 'D' THEN backupset.backup_start_date ELSE NULL END) AS Full_Start,"
        Sql_BackupStatus &= vbTab & "  MAX(CASE WHEN backupset.type = 'D' THEN backupset.backup_finish_date ELSE NULL END) AS Full_End,"
        Sql_BackupStatus &= vbTab & "  MAX(CASE WHEN backupset.type = 'I' THEN backupset.backup_start_date ELSE NULL END) AS Diff_Start,"
        Sql_BackupStatus &= "    MAX(CASE WHEN backupset.type = 'I' THEN backupset.backup_finish_date ELSE NULL END) AS Diff_End"
        Sql_BackupStatus &= " FROM msdb.dbo.backupset"
        Sql_BackupStatus &= " inner join ("
        Sql_BackupStatus &= " SELECT backupset.database_name max_database_name, backupset.type max_type, max(backup_set_id) max_backup_set_id"
        Sql_BackupStatus &= " FROM msdb.dbo.backupset"
        Sql_BackupStatus &= " GROUP BY backupset.database_name, backupset.type"
        Sql_BackupStatus &= " ) maxbak on max_database_name = database_name and max_backup_set_id = backup_set_id"
        Sql_BackupStatus &= " WHERE database_name in ('BPARTNER', 'BPARTNER_HQ', 'MYNILAM', 'ELVILIN')"
        Sql_BackupStatus &= " GROUP BY backupset.database_name"
        Sql_BackupStatus &= " ORDER BY backupset.database_name DESC"
        Return Sql_BackupStatus
    End Function
End Class
