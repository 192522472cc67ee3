''' <summary>
''' Reads the backup folder, mirror folder, differential backup interval and history length from
''' Backup.ini in the application folder, loading the file only when a property is read while its
''' value is still empty. Each load reads the whole file again and sets every key it finds. Each
''' line is split on "="; lines without "=" are skipped, and text after a second "=" is dropped.
''' Keys match regardless of case but are not trimmed, so "BackupHistory(Days) = 7" never matches.
''' Values are trimmed and uppercased, so "d:\bak" returns "D:\BAK". A key missing from the file
''' stays empty, so the file is read again on every request for it.
''' </summary>
Public Class Cls_BackupIni
    Dim Data As String
    Dim DataSplit As Array

    Const Ini_FileName As String = "Backup.ini"
    Const Backup_Folder As String = "BackupFolder"
    Const Backup_Mirror_Folder As String = "MirrorFolder"
    Const Backup_DiffBackupTime As String = "DiffBackupTime(Minutes)"            'in minutes
    Const Backup_History As String = "BackupHistory(Days)"


    Private Prop_Backup_Folder As String = String.Empty
    Private Prop_Backup_Mirror_Folder As String = String.Empty
    Private Prop_DiffBackup_Time As String = String.Empty
    Private Prop_Backup_History As String = String.Empty

    Public ReadOnly Property Get_Backup_Folder() As String
        Get
            If Prop_Backup_Folder = String.Empty Then
                Load_Ini()
            End If
            Return Prop_Backup_Folder
        End Get
    End Property
    Public ReadOnly Property Get_Backup_Mirror_Folder() As String
        Get
            If Prop_Backup_Mirror_Folder = String.Empty Then
                Load_Ini()
            End If
            Return Prop_Backup_Mirror_Folder
        End Get
    End Property

    Public ReadOnly Property Get_DiffBackup_Time() As String
        Get
            If Prop_DiffBackup_Time = String.Empty Then
                Load_Ini()
            End If
            Return Prop_DiffBackup_Time
        End Get
    End Property
    Public ReadOnly Property Get_Backup_History() As String
        Get
            If Prop_Backup_History = String.Empty Then
                Load_Ini()
            End If
            Return Prop_Backup_History
        End Get
    End Property

    Public Sub Load_Ini()
        Dim Str As String = String.Empty

        FileOpen(9, MyAppPath + "\" + Ini_FileName, OpenMode.Input)
        Do Until EOF(9)
            Data = LineInput(9)
            DataSplit = Split(Data, "=")

            If DataSplit.GetUpperBound(0) > 0 Then
                Data = Trim(DataSplit(1).ToUpper)
                Select Case DataSplit(0).ToUpper
                    Case Backup_Folder.ToUpper
                        Prop_Backup_Folder = Data
                    Case Backup_Mirror_Folder.ToUpper
                        Prop_Backup_Mirror_Folder = Data
                    Case Backup_DiffBackupTime.ToUpper
                        Prop_DiffBackup_Time = Data
                    Case Backup_History.ToUpper
                        Prop_Backup_History = Data
                End Select
            End If
        Loop
        FileClose(9)
    End Sub
End Class
