Imports System.IO
Imports Relax_Backup
Imports Xunit

''' <summary>011: the scheduled backups of Bpartner (Cls_Backup, as FrmBackup sets it up).</summary>
Public Class RelaxBackup_Tests

    <Fact>
    Public Sub Takes_A_Full_Then_A_Differential_Backup_Into_The_Day_Folder()
        Dim Folder As String = Path.Combine(Path.GetTempPath, "RelaxBackup_" & Guid.NewGuid.ToString("N"))
        Dim Day_Folder As String = "Bak_" & Format(Date.Now, "dd_MMM_yyyy")
        Prop_My_ServerConnection = "Data Source=" & Data_Source & ";Initial Catalog=Master;User ID=sa;Password=" & Sa_Password
        Dim Con_Backup As New ClsConnection, Con_Progress As New ClsConnection
        Con_Backup.Open()
        Con_Progress.Open()
        Dim Backup As New Cls_Backup With {.Backup_Folder = Folder & "\Backup", .Backup_Path = Folder & "\Backup\" & Day_Folder,
            .Backup_SubFolder = Day_Folder, .Backup_Version = "", .ServerConnection = Con_Backup, .ProgressConnection = Con_Progress, .RefreshTime = 1, .BackupHistory = 3}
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
            Backup.Backup_Database()
            Assert.Empty(Closer.Texts)
        End Using
        Assert.Single(Directory.GetFiles(Path.Combine(Folder, "Backup", Day_Folder, "Full"), "Bak_Bpartner_*.bak"))
        Assert.Single(Directory.GetFiles(Path.Combine(Folder, "Backup", Day_Folder, "Diff"), "Bak_1_Bpartner_*.bak"))
        Assert.True(Backup.FullBackup_Taken)
        Assert.Equal({"Bak_02_Jan_2020", "Bak_03_Jan_2020", Day_Folder}.OrderBy(Function(D) D), Directory.GetDirectories(Path.Combine(Folder, "Backup")).Select(Function(D) Path.GetFileName(D)).OrderBy(Function(D) D))
        Directory.Delete(Folder, True)
    End Sub
End Class
