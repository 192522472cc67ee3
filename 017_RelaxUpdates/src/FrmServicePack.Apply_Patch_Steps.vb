Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' The steps of Apply_Patch. The update package is the folder of this program (App_Path):
''' Relax_Updates.ini ([Version] Number and Relax_Base_Version; [Running Application] one program
''' a line, e.g. Mibevan.exe=Kill; [Update Scripts] one script file a line, relative to App_Path),
''' Executables\ (files that replace those of the installed folder), Supported_Files\ and the
''' package itself as RelaxUpdates.zip here or one folder up.
''' </summary>
Partial Public Class FrmServicePack
    Inherits System.Windows.Forms.Form

#Region "Folders and log"

    ''' <summary>
    ''' The installed folder, or the package folder when none is known (data updates started
    ''' without a path).
    ''' </summary>
    Private Function Base_Folder() As String
        If MyAppPath <> String.Empty Then Return MyAppPath
        Return App_Path
    End Function

    Private Function Revert_Folder() As String
        Return Base_Folder() & "\Revert_Patch"
    End Function

    Private Sub Create_Patch_Log_Folder()
        Patch_Log_Folder = Base_Folder() & "\Patch_Log"
        If Not Directory.Exists(Patch_Log_Folder) Then Directory.CreateDirectory(Patch_Log_Folder)
    End Sub

    ''' <summary>
    ''' Adds a timestamped line to the run's log (RtbLog); Show_Status also lists it in Dgv_Log.
    ''' </summary>
    Private Sub WriteToLog(ByVal Log_Text As String, ByVal Log_Status As String, ByVal Show_Status As Boolean)
        If Log_Status <> String.Empty Then Log_Text = Log_Text & " - " & Log_Status
        RtbLog.AppendText(Format(Now, "dd/MM/yyyy HH:mm:ss") & "  " & Log_Text & vbCrLf)
        If Show_Status Then
            Dgv_Log.Rows.Add(Log_Text)
            Dgv_Log.FirstDisplayedScrollingRowIndex = Dgv_Log.RowCount - 1
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Appends the run's log to Patch_Log\Relax_Updates.log, which is then the mail attachment.
    ''' </summary>
    Private Sub writeToLogFile()
        Try
            If Patch_Log_Folder = String.Empty Then Create_Patch_Log_Folder()
            Email_File_Attachment = Patch_Log_Folder & "\Relax_Updates.log"
            File.AppendAllText(Email_File_Attachment, RtbLog.Text)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "writeToLogFile", ex)
        End Try
    End Sub

#End Region

#Region "Database"

    ''' <summary>
    ''' Runs Sql on the patch database with its parameters given as name, value, name, value ...
    ''' </summary>
    Private Sub Execute_Param(ByVal Sql As String, ByVal ParamArray Params() As Object)
        Using MyConn As New SqlConnection(Con_Patch.ServerConnection)
            Using Cmd As New SqlCommand(Sql, MyConn)
                Cmd.CommandTimeout = 0
                For I As Integer = 0 To Params.Length - 2 Step 2
                    Cmd.Parameters.AddWithValue(Params(I), Params(I + 1))
                Next
                MyConn.Open()
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Sub Check_Version_History_Table()
        Con_Patch.Execute("If Not Exists (Select * from sysobjects where name = 'Info_Version_History') " &
                          "Create Table Info_Version_History (His_Id bigint identity(1, 1), His_Ver_From varchar(20), His_Ver_To varchar(20), " &
                          "His_Auto_Patch int, His_Status int, His_Remarks varchar(500), His_Ts datetime)")
    End Sub

    ''' <summary>
    ''' Records one run: versions from and to, automatic (program path given) or not, and the
    ''' outcome. A failure is only logged, so it never stops the run.
    ''' </summary>
    Private Sub Version_History_Update(ByVal Remarks As String)
        Try
            DBVersion_From = Db_Version
            DBVersion_To = Rlx_Version
            AutoPatch = If(Relax_Data_Updates, 0, 1)
            Execute_Param("Insert into Info_Version_History (His_Ver_From, His_Ver_To, His_Auto_Patch, His_Status, His_Remarks, His_Ts) values (@From, @To, @Auto, @Status, @Remarks, getdate())",
                          "@From", DBVersion_From, "@To", DBVersion_To, "@Auto", AutoPatch, "@Status", Patch_Current_Status, "@Remarks", Remarks)
            Patch_His_Id = Val(Con_Patch.GetValue("Select max(His_Id) from Info_Version_History") & "")
        Catch ex As Exception
            WriteToLog("Version history not written : " & ex.Message, "", False)
        End Try
    End Sub

    Private Sub Version_Update()
        Execute_Param("Update Info_Version set Ver_Cur = @Ver", "@Ver", Rlx_Version)
        WriteToLog("Version updated to " & Rlx_Version, "", True)
    End Sub

    ''' <summary>
    ''' Before 9.0.2.3 a database may still sit on SQL Server 2008 or older, whose Express edition
    ''' holds 4 GB of data: a larger database cannot take the update.
    ''' </summary>
    Private Function Validate_Sql_Version() As Boolean
        Try
            Dim Sql_Version() As String = Split(Con_Patch.GetValue("Select SERVERPROPERTY('ProductVersion')") & "", ".")
            Dim Sql_Edition As String = Con_Patch.GetValue("Select SERVERPROPERTY('Edition')") & ""
            Dim Data_Size_Mb As Double = Val(Con_Patch.GetValue("Select sum(size) / 128 from sysfiles where groupid <> 0") & "")
            If InStr(Sql_Edition.ToUpper, "EXPRESS") > 0 And Val(Sql_Version(0)) * 100 + Val(Sql_Version(1)) < 1050 And Data_Size_Mb > 4000 Then
                ShowMsg(Text, "", "Database size " & Data_Size_Mb & " MB is above the limit of SQL Server " & Join(Sql_Version, ".") & " " & Sql_Edition & vbCrLf & vbCrLf & "Please upgrade SQL Server before applying Relax Updates")
                Version_History_Update("Relax Updates failed - database size " & Data_Size_Mb & " MB on SQL Server " & Join(Sql_Version, "."))
                Return False
            End If
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Sql_Version", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists in Dgv the other machines connected to the database.
    ''' </summary>
    Private Sub Check_Client_Connection()
        Dim Dv_Client As DataView
        Con_Patch.Remove_DataTable("Client_Connection")
        Con_Patch.Fill_DataSet("Select distinct hostname, program_name from master..sysprocesses where dbid = db_id('BPartner') and spid <> @@spid and hostname <> host_name()", "Client_Connection")
        Dv_Client = New DataView(Con_DataSet.Tables("Client_Connection"), "", "", DataViewRowState.CurrentRows)
        For I As Integer = 0 To Dv_Client.Count - 1
            Dgv.Rows.Add(Trim(Dv_Client(I)("hostname") & "") & " - " & Trim(Dv_Client(I)("program_name") & ""))
        Next
    End Sub

    ''' <summary>
    ''' Puts RelaxUpdates.zip into RelaxUpdates..Rlx_Updates (RlxHQ_Updates at HQ), from where
    ''' the programs of the other machines take it (AutoRelaxUpdate).
    ''' </summary>
    Private Sub Upload_Updates_2_Server()
        Dim Pack_File As String = App_Path & "\RelaxUpdates.zip"
        Try
            If Not File.Exists(Pack_File) Then Pack_File = Path.GetDirectoryName(App_Path) & "\RelaxUpdates.zip"
            If Not File.Exists(Pack_File) Then Exit Sub
            Dim Table_Name As String = If(Outlet_Type = "HQ", "RelaxUpdates..RlxHQ_Updates", "RelaxUpdates..Rlx_Updates")
            Execute_Param("Delete from " & Table_Name & "; Insert into " & Table_Name & " (Updt_ServicePack) values (@Pack)", "@Pack", File.ReadAllBytes(Pack_File))
            WriteToLog("Relax Updates uploaded to server", "", True)
        Catch ex As Exception
            WriteToLog("Relax Updates not uploaded to server : " & ex.Message, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs a script file batch by batch; a line "GO" ends a batch.
    ''' </summary>
    Private Sub Run_Script(ByVal Script_File As String)
        Dim Batch As New System.Text.StringBuilder
        For Each Line As String In File.ReadAllLines(Script_File).Concat({"GO"})
            If Line.Trim.ToUpper = "GO" Then
                If Batch.ToString.Trim <> "" Then Con_Patch.Execute(Batch.ToString)
                Batch.Clear()
            Else
                Batch.AppendLine(Line)
            End If
        Next
    End Sub

#End Region

#Region "Files and programs"

    ''' <summary>
    ''' Works through one section of Relax_Updates.ini from row Row_No: running programs of the
    ''' list go into Dgv, update scripts are run in their order.
    ''' </summary>
    Private Sub Process_Ini(ByVal Section As String, ByVal Row_No As Integer)
        Dim Items As List(Of KeyValuePair(Of String, String)) = ClsIni.GetSection(Section)
        For I As Integer = Row_No To Items.Count - 1
            Select Case Section.ToUpper
                Case "Running Application".ToUpper
                    If Process.GetProcessesByName(Path.GetFileNameWithoutExtension(Items(I).Key)).Length > 0 Then Dgv.Rows.Add(Items(I).Key)
                Case "Update Scripts".ToUpper
                    Dim Script_File As String = If(Items(I).Value <> "", Items(I).Value, Items(I).Key)
                    WriteToLog("Running " & Script_File, "", True)
                    Run_Script(App_Path & "\" & Script_File)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' App is a Dgv line as "Mibevan.exe = Kill": every running copy of that program is ended.
    ''' </summary>
    Private Sub Kill_App(ByVal App As String)
        Dim App_Name As String = Trim(Split(App, "=")(0))
        For Each Running As Process In Process.GetProcessesByName(Path.GetFileNameWithoutExtension(App_Name))
            Running.Kill()
            Running.WaitForExit(5000)
        Next
        WriteToLog(App_Name & " terminated", "", True)
    End Sub

    ''' <summary>
    ''' Data updates back up the database, program updates copy the files they replace, both into
    ''' Revert_Patch; False when that fails.
    ''' </summary>
    Private Function Take_Backup_2_Revert() As Boolean
        Try
            WriteToLog("Taking backup to revert", "", True)
            If Not Directory.Exists(Revert_Folder) Then Directory.CreateDirectory(Revert_Folder)
            If Relax_Data_Updates Then
                Execute_Param("Backup Database BPartner to disk = @Bak_File with init", "@Bak_File", Revert_Folder() & "\BPartner_" & Db_Version & ".bak")
            ElseIf Directory.Exists(App_Path & "\Executables") Then
                For Each New_File As String In Directory.GetFiles(App_Path & "\Executables", "*", SearchOption.AllDirectories)
                    Dim Rel_Name As String = New_File.Substring(Len(App_Path & "\Executables\"))
                    If File.Exists(MyAppPath & "\" & Rel_Name) Then
                        Directory.CreateDirectory(Path.GetDirectoryName(Revert_Folder() & "\" & Rel_Name))
                        File.Copy(MyAppPath & "\" & Rel_Name, Revert_Folder() & "\" & Rel_Name, True)
                    End If
                Next
            End If
            Return True
        Catch ex As Exception
            WriteToLog("Backup failed : " & ex.Message, "", True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Puts back what Take_Backup_2_Revert kept in Revert_Patch after a failed update: the database
    ''' from its backup (data updates), the program files it copied (program updates); False when
    ''' that fails.
    ''' </summary>
    Private Function Revert_From_Backup() As Boolean
        Try
            WriteToLog("Reverting from backup", "", True)
            If Relax_Data_Updates Then
                Execute_Param("Use master; Restore Database BPartner from disk = @Bak_File with replace", "@Bak_File", Revert_Folder() & "\BPartner_" & Db_Version & ".bak")
            Else
                For Each Old_File As String In Directory.GetFiles(Revert_Folder, "*", SearchOption.AllDirectories)
                    File.Copy(Old_File, MyAppPath & "\" & Old_File.Substring(Len(Revert_Folder() & "\")), True)
                Next
            End If
            Return True
        Catch ex As Exception
            WriteToLog("Revert failed : " & ex.Message, "", True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies Executables\ of the package over the installed folder. A file still in use is tried
    ''' again after two seconds, three times at most.
    ''' </summary>
    Private Sub Replace_Executables(ByVal Attempt As Integer)
        If Not Directory.Exists(App_Path & "\Executables") Then Exit Sub
        Try
            For Each New_File As String In Directory.GetFiles(App_Path & "\Executables", "*", SearchOption.AllDirectories)
                Dim Rel_Name As String = New_File.Substring(Len(App_Path & "\Executables\"))
                Directory.CreateDirectory(Path.GetDirectoryName(MyAppPath & "\" & Rel_Name))
                File.Copy(New_File, MyAppPath & "\" & Rel_Name, True)
                WriteToLog(Rel_Name & " replaced", "", True)
            Next
        Catch ex As IOException When Attempt < 3
            Threading.Thread.Sleep(2000)
            Replace_Executables(Attempt + 1)
        End Try
    End Sub

    ''' <summary>
    ''' Adds Key_Value ("Key=Value") to an existing ini file that lacks the key: after the line of
    ''' After_Key, or at the end when that key is "" or missing. New_Block puts an empty line before.
    ''' </summary>
    Private Sub Update_Print_Ini_Files(ByVal File_Name As String, ByVal Key_Value As String, ByVal After_Key As String, ByVal New_Block As Boolean)
        If Not File.Exists(File_Name) Then Exit Sub
        Dim Lines As New List(Of String)(File.ReadAllLines(File_Name))
        Dim Key As String = Split(Key_Value, "=")(0) & "="
        If Lines.Exists(Function(Line) Line.Trim.StartsWith(Key, StringComparison.OrdinalIgnoreCase)) Then Exit Sub
        Dim Pos As Integer = -1
        If After_Key <> "" Then Pos = Lines.FindIndex(Function(Line) Line.Trim.StartsWith(After_Key & "=", StringComparison.OrdinalIgnoreCase))
        If Pos < 0 Then Pos = Lines.Count - 1
        If New_Block Then
            Pos = Pos + 1
            Lines.Insert(Pos, "")
        End If
        Lines.Insert(Pos + 1, Key_Value)
        File.WriteAllLines(File_Name, Lines)
    End Sub

    Private Sub Delete_File(ByVal File_Name As String)
        If File.Exists(File_Name) Then File.Delete(File_Name)
    End Sub

    Private Sub Remove_Revertpatch_Folder()
        If Directory.Exists(Revert_Folder) Then Directory.Delete(Revert_Folder, True)
    End Sub

#End Region

#Region "Shared with ZendeNo and Relax DB Tool"

    ''' <summary>
    ''' Attaches a database through ZendeNo's registration form, on this patch's server.
    ''' </summary>
    Private Function AttachMyDb(ByVal DbName As String, ByVal DataFileName As String, ByVal LogfileName As String) As Boolean
        Using Frm_Register As New ZendeNo.FrmRegister
            Frm_Register.Database_Name = DbName
            Frm_Register.TxtSqlServerServer.Text = Split(Split(Con_Patch.ServerConnection, ";")(0), "=")(1)
            Frm_Register.TxtSqlServerPassword.Text = Split(Split(Con_Patch.ServerConnection, ";", 4)(3), "=", 2)(1)
            Return Frm_Register.AttachMyDb(DbName, DataFileName, LogfileName)
        End Using
    End Function

    ''' <summary>
    ''' Restarts the SQL Server service as the Relax DB Tool does.
    ''' </summary>
    Private Sub StopAndStart_SQL()
        Call New Relax_DB_Tool.Load_details().StopAndStart_SQL()
    End Sub

#End Region

End Class
