''' <summary>
''' A form that copies the most recent SQL Server backup files from the application's Backup folder
''' to a USB or other local drive, then verifies them on the server. On load it shows how old the
''' last backup and last manual copy are, read from the first row of Bpartner..Info_Backup. It then
''' prompts for the drive, adds up the size of the Backup folder and lists the ready drives with
''' their free space. Clicking Update copies the full and differential files named in Info_Backup to
''' "&lt;drive&gt;:\Backup", checks each with RESTORE VERIFYONLY, stamps Bak_Manual and refreshes
''' the status labels. GetDirSize accumulates into the shared TotalSize field, so that field must be
''' zeroed before each measurement.
''' </summary>
Public Class FrmManualBackup
    ''' <summary>
    ''' Running byte total that GetDirSize adds into on every recursive call; it is not reset inside
    ''' GetDirSize, so callers zero it first.
    ''' </summary>
    Dim TotalSize As Long = 0


    Private Sub Frm_Backup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyColor.UserColourTheme = Def_MyColour
        MyColor.SetThemes(Me, True, False)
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
        ' Status is read before the drive prompt, so the last-backup ages are already filled in
        ' while the insert-drive message is open.
        Show_Backup_Status()
        Set_External_Device()

    End Sub
    Private Sub Pan_Top_Paint(sender As Object, e As PaintEventArgs) Handles Pan_Top.Paint
        Dim S As String
        Using Sf As New Drawing.StringFormat
            Sf.Alignment = StringAlignment.Near
            Sf.LineAlignment = StringAlignment.Near
            S = "E X T E R N A L   B A C K U P"
            Using TitleFont As New Font("Garamond", 16, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                ' The title is drawn twice: first in black one pixel right and down, then in
                ' white, so the black copy shows as a shadow. The vertical offset centres the font
                ' height within the panel, e.g. a 40 px panel and a 26 px font give 7.
                e.Graphics.DrawString(S, TitleFont, Brushes.Black, 10, Convert.ToInt32((Pan_Top.ClientRectangle.Height - TitleFont.Height) / 2), Sf)
                e.Graphics.DrawString(S, TitleFont, Brushes.White, 9, Convert.ToInt32((Pan_Top.ClientRectangle.Height - TitleFont.Height) / 2) - 1, Sf)
            End Using
        End Using

    End Sub

    Private Sub Set_External_Device()
        Dim Msg As String = ""
        Dim Size_Val As String
        Try
            Msg = "<SIZE=10>Insert the </SIZE><SIZE=12><COLOR=BLUE><B>USB/Removable Hard Disk</B></COLOR></SIZE><SIZE=10> in the server to take external backup</SIZE>"
            ' The prompt comes before drive enumeration so a drive plugged in while it is open is
            ' ready and included in the list below.
            Bp_Confirm(Msg, "External Backup", MessageBoxIcon.Information, 1, "Insert USB/Disk")
            TotalSize = 0
            GetDirSize(MyappPath & "\Backup")

            ' Digit grouping is turned off so Val can read the result back; with grouping,
            ' Val("1,024.00") would stop at the comma and return 1. Example: 536,870,912 bytes
            ' gives "0.50", which is under 1, so it is redone in MB as "512.00 MB"; 3,221,225,472
            ' bytes gives "3.00 GB".
            Size_Val = FormatNumber(TotalSize / (1024 ^ 3), 2, TriState.False, TriState.False, TriState.False)
            If Val(Size_Val) < 1 Then
                Size_Val = FormatNumber(TotalSize / (1024 ^ 2), 2, TriState.False, TriState.False, TriState.False)
                Size_Val = Size_Val & " MB"
            Else
                Size_Val = Size_Val & " GB"
            End If
            LblStatus.Text = "Required space for external backup : " & Size_Val
            For Each dr As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives()
                If dr.IsReady Then
                    ' Any drive whose letter is C is never offered as a target.
                    If Mid(dr.Name, 1, 1).ToUpper = "C".ToUpper Then
                        ' Do Nothing
                    Else
                        ' Removable, fixed and any other type except CD-ROM and network are
                        ' listed. Each entry starts with the drive name without its backslash,
                        ' e.g. "E:", which Manual_Backup later splits on ":" to rebuild the drive
                        ' root.
                        If dr.DriveType = IO.DriveType.Removable Or dr.DriveType = IO.DriveType.Fixed Then
                            ' Compares raw bytes, not the rounded text, so a drive is marked "Out
                            ' of Space" only when free space is strictly less than the folder's
                            ' total size.
                            If TotalSize > dr.AvailableFreeSpace Then
                                Cmb_External.Items.Add(dr.Name.Replace("\", "") & " Out of Space (Required Space " & Size_Val & " - Free Space " & FormatNumber(dr.AvailableFreeSpace / (1024 ^ 3), 2, TriState.False, TriState.False, TriState.False) & " GB) ")
                            Else
                                Cmb_External.Items.Add(dr.Name.Replace("\", "") & " (Required Space " & Size_Val & " - Free Space " & FormatNumber(dr.AvailableFreeSpace / (1024 ^ 3), 2, TriState.False, TriState.False, TriState.False) & " GB) ")
                            End If
                        ElseIf dr.DriveType = IO.DriveType.CDRom Then
                        ElseIf dr.DriveType = IO.DriveType.Network Then
                        Else
                            If TotalSize > dr.AvailableFreeSpace Then
                                Cmb_External.Items.Add(dr.Name.Replace("\", "") & " Out of Space (Required Space " & Size_Val & " - Free Space " & FormatNumber(dr.AvailableFreeSpace / (1024 ^ 3), 2, TriState.False, TriState.False, TriState.False) & " GB) ")
                            Else
                                Cmb_External.Items.Add(dr.Name.Replace("\", "") & " (Required Space " & Size_Val & " - Free Space " & FormatNumber(dr.AvailableFreeSpace / (1024 ^ 3), 2, TriState.False, TriState.False, TriState.False) & " GB) ")
                            End If
                        End If
                    End If
                End If
            Next
            If Cmb_External.Items.Count > 0 Then
                ' Selecting an item raises SelectedIndexChanged, which replaces the required-space
                ' text in LblStatus with "Selected drive ...". Update stays disabled when no drive
                ' qualifies.
                Cmb_External.SelectedIndex = 0
                Update.Enabled = True
            End If

        Catch ex As Exception
            Bp_Confirm(ex.Message, "Backup Status", MessageBoxIcon.Exclamation)
        End Try
    End Sub
    Private Sub Show_Backup_Status()
        Try
            Dim Dv As New DataView
            Dim Bak_Date_Time, Bak_Manual As Date
            Dim Bak_Name_Full As String = ""
            Dim Bak_Name_Diff As String = ""
            Dim Backup_TimeSpan_Ex, Backup_TimeSpan As TimeSpan
            Dim strQuery As String = "Select * from Bpartner..Info_Backup with (nolock)"
            Con.Remove_DataTable("Info_Backup_status", False)
            Con.Fill_DataSet(strQuery, "Info_Backup_status", False)
            ' Only the first row of this view is used; an empty table leaves all four labels
            ' blank.
            Dv = New DataView(Con.Con_DataSet.Tables("Info_Backup_status"), "", "", DataViewRowState.CurrentRows)
            LblBackup.Text = ""
            LblManBackup.Text = ""
            LblDiffBackup.Text = ""
            LblFullBackup.Text = ""

            If Dv.Count > 0 Then
                Bak_Date_Time = Dv.Item(0).Item("Bak_DateTime")
                Bak_Manual = Dv.Item(0).Item("Bak_Manual")
                Bak_Name_Full = Dv.Item(0).Item("Bak_Name_Full")
                Bak_Name_Diff = Dv.Item(0).Item("Bak_Name_Diff")

                ' A year of 1900 is treated as "no backup recorded", so the label stays empty.
                If DateAndTime.Year(Bak_Manual) <> 1900 Then
                    Backup_TimeSpan_Ex = Date.Now.Subtract(Bak_Manual)
                    ' Zero parts are left out. Example: 1 day, 2 hours, 0 minutes and 5 seconds
                    ' gives " 1 Days 2 Hours 5 Seconds Old" followed by the timestamp in brackets.
                    If Backup_TimeSpan_Ex.Days <> 0 Then
                        LblManBackup.Text += " " & Backup_TimeSpan_Ex.Days & " Days"
                    End If
                    If Backup_TimeSpan_Ex.Hours <> 0 Then
                        LblManBackup.Text += " " & Backup_TimeSpan_Ex.Hours & " Hours"
                    End If
                    If Backup_TimeSpan_Ex.Minutes <> 0 Then
                        LblManBackup.Text += " " & Backup_TimeSpan_Ex.Minutes & " Minutes"
                    End If
                    If Backup_TimeSpan_Ex.Seconds <> 0 Then
                        LblManBackup.Text += " " & Backup_TimeSpan_Ex.Seconds & " Seconds"
                    End If
                    LblManBackup.Text += " Old"
                    LblManBackup.Text += "    (" & Format(Bak_Manual, "dd MMM yyyy HH:mm:ss") & ")"
                End If
                If DateAndTime.Year(Bak_Date_Time) <> 1900 Then
                    Backup_TimeSpan = Date.Now.Subtract(Bak_Date_Time)
                    If Backup_TimeSpan.Days <> 0 Then
                        LblBackup.Text += " " & Backup_TimeSpan.Days & " Days"
                    End If
                    If Backup_TimeSpan.Hours <> 0 Then
                        LblBackup.Text += " " & Backup_TimeSpan.Hours & " Hours"
                    End If
                    If Backup_TimeSpan.Minutes <> 0 Then
                        LblBackup.Text += " " & Backup_TimeSpan.Minutes & " Minutes"
                    End If
                    If Backup_TimeSpan.Seconds <> 0 Then
                        LblBackup.Text += " " & Backup_TimeSpan.Seconds & " Seconds"
                    End If
                    LblBackup.Text += " Old"
                    LblBackup.Text += "    (" & Format(Bak_Date_Time, "dd MMM yyyy HH:mm:ss") & ")"
                End If
                If Bak_Name_Full <> "" Then
                    LblFullBackup.Text = Bak_Name_Full
                End If
                If Bak_Name_Diff <> "" Then
                    LblDiffBackup.Text = Bak_Name_Diff
                End If
            End If
        Catch ex As Exception
            Bp_Confirm(ex.Message, "Backup Status", MessageBoxIcon.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Adds the length of every file under RootFolder, subfolders included, to TotalSize, recursing
    ''' depth first. The return value is the running field, so a nested call returns the grand total
    ''' so far, not that folder's own size. A missing folder throws, and Set_External_Device catches
    ''' and reports it.
    ''' </summary>
    Function GetDirSize(ByVal RootFolder As String) As Long
        Dim di As New IO.DirectoryInfo(RootFolder)
        Dim aryFi As IO.FileInfo() = di.GetFiles()
        Dim fi As IO.FileInfo

        For Each fi In aryFi
            TotalSize += fi.Length
        Next
        Dim diSubDir As System.IO.DirectoryInfo
        For Each diSubDir In di.GetDirectories
            GetDirSize(diSubDir.FullName)
        Next
        Return TotalSize
    End Function

    Private Sub Update_Click(sender As Object, e As EventArgs) Handles Update.Click
        ' Held off while the copy pumps events, so a second click cannot start another run.
        Update.Enabled = False
        ' Manual_Backup catches its own exceptions and reports them, so the button is re-enabled
        ' after both success and failure.
        Manual_Backup()
        Update.Enabled = True
    End Sub
    Private Sub Manual_Backup()
        Dim Backup_Device As String = ""
        Dim Backup_Path As String = ""
        Dim FullBackup_FileName As String = ""
        Dim DiffBackup_FileName As String = ""
        Dim Source_Path As String = MyappPath & "\Backup"

        Dim strSQLQuery As String = ""
        Dim DV As New DataView
        Try
            With Cmb_External
                strSQLQuery = "Select * from Bpartner..Info_Backup with (nolock)"
                Con.Remove_DataTable("Info_Backup_status", False)
                Con.Fill_DataSet(strSQLQuery, "Info_Backup_status", False)
                DV = New DataView(Con.Con_DataSet.Tables("Info_Backup_status"), "", "", DataViewRowState.CurrentRows)
                ' DV.Item(0) needs at least one row in Info_Backup; with none it throws, and the
                ' outer Catch shows the message and nothing is copied.
                FullBackup_FileName = DV.Item(0).Item("Bak_Name_Full")
                DiffBackup_FileName = DV.Item(0).Item("Bak_Name_Diff")

                If .Text <> "" Then
                    ' Takes the drive letter from the start of the combo entry, e.g. "E: (Required
                    ' Space ...)" becomes "E:\" and the target folder "E:\Backup".
                    Backup_Device = .Text.Split(":")(0) & ":\"
                    Backup_Path = Backup_Device & "Backup"
                End If

                ' Create folder if not exists
                If Not IO.Directory.Exists(IO.Path.GetDirectoryName(Backup_Path & "\" & FullBackup_FileName)) Then
                    LblStatus.Text = "Creating External Backup Folder"
                    Application.DoEvents()
                    ' Uses the directory part of the full target path, so any subfolders inside
                    ' the stored file name are created under Backup too.
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Backup_Path & "\" & FullBackup_FileName))
                End If
                ' Create folder if not exists
                If Not IO.Directory.Exists(IO.Path.GetDirectoryName(Backup_Path & "\" & DiffBackup_FileName)) Then
                    LblStatus.Text = "Creating External Backup Folder"
                    Application.DoEvents()
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Backup_Path & "\" & DiffBackup_FileName))
                End If

                LblStatus.Text = "Copying backup files to drive " & Backup_Path & ", Please wait ..."
                Application.DoEvents()

                Dim myFile, aFile As System.IO.FileStream
                Dim FileSize As Long
                ' The array is declared with upper bound 1024; each Read asks for at most 1024
                ' bytes.
                Dim Buffer(1024) As Byte ' 1K buffer
                Dim NumBytes As Int32

                If FullBackup_FileName <> "" Then
                    ' Copy to external device 
                    If System.IO.File.Exists(Source_Path & "\" & FullBackup_FileName) = True Then
                        myFile = New System.IO.FileStream(Source_Path & "\" & FullBackup_FileName, System.IO.FileMode.Open)
                        aFile = Nothing
                        Try
                            aFile = New System.IO.FileStream(Backup_Path & "\" & FullBackup_FileName, System.IO.FileMode.Create)
                            FileSize = myFile.Length

                            Pbar.Visible = True
                            ' Copies in chunks and pumps messages after each one so the label and
                            ' progress bar repaint. A zero-length source skips the loop, so there
                            ' is no division by zero. Example of progress: 512 of 2,048 bytes
                            ' gives 25.
                            While myFile.Position < FileSize
                                NumBytes = myFile.Read(Buffer, 0, 1024)
                                aFile.Write(Buffer, 0, NumBytes)
                                Pbar.Value = CInt(myFile.Position / FileSize * 100)
                                Application.DoEvents()
                            End While
                            aFile.Flush()
                        Finally
                            If aFile IsNot Nothing Then aFile.Close()
                            myFile.Close()
                        End Try
                    Else
                        ' A missing full backup file stops the whole run before anything else is
                        ' copied or verified. A missing differential file, below, is skipped
                        ' without an error.
                        Throw New Exception("Backup file not found ..." & vbLf & Source_Path & "\" & FullBackup_FileName)
                    End If
                End If

                If DiffBackup_FileName <> "" Then
                    ' Copy differential backup to external device 
                    If System.IO.File.Exists(Source_Path & "\" & DiffBackup_FileName) = True Then
                        myFile = New System.IO.FileStream(Source_Path & "\" & DiffBackup_FileName, System.IO.FileMode.Open)
                        aFile = Nothing
                        Try
                            ' FileMode.Create overwrites any earlier copy with the same name on
                            ' the drive.
                            aFile = New System.IO.FileStream(Backup_Path & "\" & DiffBackup_FileName, System.IO.FileMode.Create)
                            FileSize = myFile.Length

                            While myFile.Position < FileSize
                                NumBytes = myFile.Read(Buffer, 0, 1024)
                                aFile.Write(Buffer, 0, NumBytes)
                                Pbar.Value = CInt(myFile.Position / FileSize * 100)
                                Application.DoEvents()
                            End While
                            aFile.Flush()
                        Finally
                            If aFile IsNot Nothing Then aFile.Close()
                            myFile.Close()
                        End Try
                    End If

                End If

                Pbar.Visible = False
            End With
            ' Validate

            LblStatus.Text = "Collection backup details from drive " & Backup_Path & " for verification, Please wait ..."
            Application.DoEvents()
            If FullBackup_FileName & "" <> "" Then
                LblStatus.Text = "Verifying Full Backup from drive " & Backup_Path & ", Please wait ..."
                Application.DoEvents()
                ' Single quotes in the path are doubled so they stay inside the T-SQL string
                ' literal. The full backup is checked WITH CHECKSUM; the differential check below
                ' is not.
                strSQLQuery = "RESTORE VERIFYONLY FROM DISK = '" & (Backup_Path & "\" & FullBackup_FileName).Replace("'", "''") & "'"
                strSQLQuery = strSQLQuery & " with checksum"
                Con.Execute(strSQLQuery)
                strSQLQuery = "SELECT @@ERROR"
                ' The error code comes from a separate SELECT @@ERROR sent through Con.GetValue. A
                ' value that is empty or non-numeric reads as 0 through Val, and any non-zero
                ' value fails the run before Bak_Manual is updated.
                If Val(Con.GetValue(strSQLQuery) & "") <> 0 Then
                    Throw New Exception("External Backup is not valid")
                End If
            End If
            If DiffBackup_FileName & "" <> "" Then
                ' The differential file is verified only if it actually reached the drive, which
                ' matches the copy step skipping a missing source.
                If System.IO.File.Exists(Backup_Path & "\" & DiffBackup_FileName) = True Then
                    LblStatus.Text = "Verifying Differtial Backup from drive " & Backup_Path & ", Please wait ..."
                    Application.DoEvents()
                    strSQLQuery = "RESTORE VERIFYONLY FROM DISK = '" & (Backup_Path & "\" & DiffBackup_FileName).Replace("'", "''") & "'"
                    Con.Execute(strSQLQuery)
                    strSQLQuery = "SELECT @@ERROR"
                    If Val(Con.GetValue(strSQLQuery) & "") <> 0 Then
                        Throw New Exception("External Backup is not valid")
                    End If
                End If
            End If

            strSQLQuery = "Update Bpartner..Info_Backup set "
            ' The statement has no WHERE clause, so every row of Info_Backup gets the server's
            ' current time. This runs only after both verifications pass.
            strSQLQuery = strSQLQuery & "Bak_Manual = GETDATE()"
            Con.Execute(strSQLQuery)
            LblStatus.Text = "External Backup to " & Backup_Path & " is Completed !!!"
            Application.DoEvents()
            ' Holds the completion message for one second, blocking the UI, before clearing it and
            ' reloading the status labels so the manual-copy age restarts near zero.
            Threading.Thread.Sleep(1000)
            LblStatus.Text = ""
            Application.DoEvents()
            Show_Backup_Status()

            ' The message text reuses strSQLQuery. Its markup tags are the same kind passed to
            ' Bp_Confirm in Set_External_Device.
            strSQLQuery = "<SIZE=10>External Backup to " & Backup_Path & " is Completed !!!" & vbLf & vbLf & vbLf & "<B>Make sure USB/Removable Disk removed from the server</B></SIZE>"
            Bp_Confirm(strSQLQuery, "External Backup", MessageBoxIcon.Information, 1, "Remove USB/Disk")

        Catch ex As Exception
            Bp_Confirm(ex.Message, "External Backup", MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub Cmb_External_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_External.SelectedIndexChanged
        ' Also runs when Set_External_Device selects the first entry, replacing the required-space
        ' text shown there.
        LblStatus.Text = "Selected drive " & Cmb_External.Text
    End Sub
End Class
