Imports System.IO
Imports Relax_Backup
Imports Xunit

''' <summary>011: the scheduled backups of Bpartner (Cls_Backup, as FrmBackup sets it up).</summary>
Public Class RelaxBackup_Tests

    ''' <summary>
    ''' Lets the program run on for the 1 s after which each backup's progress poll reads its one
    ''' value, so that poll ends while the test still watches for dialogs.
    ''' </summary>
    Private Sub Let_Progress_Poll_End()
        Dim Wait_Until As Date = Date.Now.AddSeconds(1.5)
        Do While Date.Now < Wait_Until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    <Fact>
    Public Sub Takes_A_Full_Then_A_Differential_Backup_Into_The_Day_Folder()
        Dim Folder As String = Path.Combine(Path.GetTempPath, "RelaxBackup_" & Guid.NewGuid.ToString("N"))
        Dim Day_Folder As String = "Bak_" & Format(Date.Now, "dd_MMM_yyyy")
        Prop_My_ServerConnection = "Data Source=" & Data_Source & ";Initial Catalog=Master;User ID=sa;Password=" & Sa_Password
        Dim Con_Backup As New ClsConnection, Con_Progress As New ClsConnection
        Con_Backup.Open()
        Con_Progress.Open()
        Dim Backup As New Cls_Backup With {.Backup_Folder = Folder & "\Backup", .Backup_Path = Folder & "\Backup\" & Day_Folder,
            .Backup_Mirror_Folder = Folder & "\Mirror\Backup", .Backup_Mirror_Path = Folder & "\Mirror\Backup\" & Day_Folder,
            .Backup_SubFolder = Day_Folder, .Backup_Version = "", .ServerConnection = Con_Backup, .ProgressConnection = Con_Progress, .RefreshTime = 240, .BackupHistory = 3}
        ' Older day folders: after the full backup only the newest BackupHistory (3) folders stay.
        For Each Old_Day In {"01", "02", "03"}
            Directory.CreateDirectory(Path.Combine(Folder, "Backup", "Bak_" & Old_Day & "_Jan_2020"))
        Next
        Using Closer As New Modal_Closer
            ' The timer's first run takes the full backup; the one taken on Exit is a differential.
            Dim Completed As Boolean = False
            AddHandler Backup.Backup_Completed, Sub() Completed = True
            Backup.Start()
            Dim Wait_Until As Date = Date.Now.AddSeconds(60)
            Do Until Completed Or Closer.Texts.Count > 0 Or Date.Now > Wait_Until
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            Loop
            Let_Progress_Poll_End()
            Backup.Backup_Database()
            Let_Progress_Poll_End()
            Assert.Empty(Closer.Texts)
        End Using
        Assert.Single(Directory.GetFiles(Path.Combine(Folder, "Backup", Day_Folder, "Full"), "Bak_Bpartner_*.bak"))
        Assert.Single(Directory.GetFiles(Path.Combine(Folder, "Backup", Day_Folder, "Diff"), "Bak_1_Bpartner_*.bak"))
        ' Each is copied to the mirror folder too.
        Assert.Equal(2, Directory.GetFiles(Path.Combine(Folder, "Mirror", "Backup", Day_Folder), "*.bak", SearchOption.AllDirectories).Length)
        Assert.True(Backup.FullBackup_Taken)
        Assert.Equal({"Bak_02_Jan_2020", "Bak_03_Jan_2020", Day_Folder}.OrderBy(Function(D) D), Directory.GetDirectories(Path.Combine(Folder, "Backup")).Select(Function(D) Path.GetFileName(D)).OrderBy(Function(D) D))
        Directory.Delete(Folder, True)
    End Sub
    <Fact>
    Public Sub Starts_From_Its_Ini_Files_And_Backs_Up_Into_The_Program_Folder()
        ' Backup.ini with no folder (the program's own) and the refresh time and the history above
        ' their caps (240 minutes, 7 days): of 8 older day folders and today's, the newest 7 stay.
        Dim App As String = Path.GetDirectoryName(GetType(FrmBackup).Assembly.Location)
        Dim Ini As String = Path.Combine(App, "Backup.ini")
        Dim Default_Ini As String = File.ReadAllText(Ini)
        For Each Old_Day In Enumerable.Range(1, 8)
            Directory.CreateDirectory(Path.Combine(App, "Backup", "Bak_" & Format(Old_Day, "00") & "_Jan_2020"))
        Next
        File.WriteAllLines(Ini, {"BackupFolder=", "MirrorFolder=", "DiffBackupTime(Minutes)=500", "BackupHistory(Days)=9"})
        Write_Register_Ini()
        Dim Days = Function() Directory.GetDirectories(Path.Combine(App, "Backup")).Select(Function(D) Path.GetFileName(D)).OrderBy(Function(D) D).ToList
        Try
            Using Closer As New Modal_Closer
                ModBackup.ShowDialog()
                Dim Frm As FrmBackup = Application.OpenForms.OfType(Of FrmBackup).Single
                Dim Wait_Until As Date = Date.Now.AddSeconds(60)
                Do Until Days().Count = 7 Or Closer.Texts.Count > 0 Or Date.Now > Wait_Until
                    Application.DoEvents()
                    Threading.Thread.Sleep(100)
                Loop
                Let_Progress_Poll_End()
                Assert.Empty(Closer.Texts)
                Assert.Contains(Frm.Controls.OfType(Of Label), Function(L) L.Text = "240 minutes")
                ' Its tray icon goes first (Mono's finalizer of a shown icon races the display's end).
                Frm.NotifyBackup.Visible = False
                Frm.Dispose()
            End Using
            Dim Today As String = Days().Single(Function(D) Not D.EndsWith("2020"))
            Assert.Equal(Enumerable.Range(3, 6).Select(Function(D) "Bak_" & Format(D, "00") & "_Jan_2020").Concat({Today}), Days())
            Dim Full As String = Path.GetFileName(Directory.GetFiles(Path.Combine(App, "Backup", Today, "Full"), "Bak_Bpartner_*.bak").Single)
            ' Verified, then recorded for the manual backup screen.
            Assert.Equal(Today & "\Full\" & Full, Run_Sql("select Bak_Name_Full from Info_Backup"))
        Finally
            File.WriteAllText(Ini, Default_Ini)
            Directory.Delete(Path.Combine(App, "Backup"), True)
        End Try
    End Sub
End Class
