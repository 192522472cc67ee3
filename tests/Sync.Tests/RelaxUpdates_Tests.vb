' Drives FrmServicePack's private update steps one at a time by reflection, on new package and
' application folders in the temp directory and against the BPartner database. Member reads a
' private field and Run invokes a private method. Tests set App_Path, and for program updates
' Relax_Data_Updates and ModConnect.MyAppPath, before calling any step. The data test walks
' backup, scripts, version, history, log and upload in order and then restores Ver_Cur. The
' program tests cover file replacement, revert and ini merging, and one runs the built executable
' under mono. No_Licence takes the licence table aside while a test runs and restores it
' afterwards.
Imports System.IO
Imports System.Reflection
Imports RelaxUpdates
Imports Xunit

''' <summary>017: the steps of Apply_Patch on a package folder (Apply_Patch itself ends the process).</summary>
Public Class RelaxUpdates_Tests

    ''' <summary>
    ''' Reads a private instance field by name; a wrong name makes GetField return Nothing, and the
    ''' GetValue call then fails the test.
    ''' </summary>
    Private Shared Function Member(ByVal Frm As FrmServicePack, ByVal Name As String) As Object
        Return GetType(FrmServicePack).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Frm)
    End Function

    Private Shared Function Run(ByVal Frm As FrmServicePack, ByVal Name As String, ParamArray Args() As Object) As Object
        ' Invokes a private instance method with Args in order; Subs come back as Nothing, and
        ' Boolean steps come back boxed.
        Return GetType(FrmServicePack).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Frm, Args)
    End Function

    ''' <summary>The status grid as DeisgnForm sets it up (the form is not shown here).</summary>
    Private Shared Function New_Form() As FrmServicePack
        ' Only the grid columns the steps write to are set up, one each, since the form is never
        ' loaded.
        Dim Frm As New FrmServicePack
        Frm.Dgv_Log.ColumnCount = 1
        Frm.Dgv.ColumnCount = 1
        ' Without this the new-row placeholder would count as a row in Dgv.
        Frm.Dgv.AllowUserToAddRows = False
        Return Frm
    End Function

    Private Shared Function New_Folder() As String
        ' The "N" format gives 32 hex digits, so every call gets a new folder; the folders are not
        ' removed afterwards.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "Rlx_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    <Fact>
    Public Sub Data_Update_Backs_Up_Runs_The_Scripts_Records_The_Version_And_Uploads_The_Package()
        Dim Pkg As String = New_Folder()
        Directory.CreateDirectory(Pkg & "/Scripts")
        File.WriteAllText(Pkg & "/Relax_Updates.ini", "[Version]" & vbLf & "Number=9.9.9.9" & vbLf & "Relax_Base_Version=9.0.0.0" & vbLf & "[Update Scripts]" & vbLf & "1=Scripts\01.sql" & vbLf)
        ' The script ends with a GO line after its single statement.
        File.WriteAllText(Pkg & "/Scripts/01.sql", "Update Info_Version set Ver_RelNotes_Path = 'Script 01'" & vbLf & "GO" & vbLf)
        Using Closer As New Modal_Closer, Frm As FrmServicePack = New_Form()
            ' Points the form at the package folder, where it looks for the ini, the scripts and
            ' Revert_Patch.
            GetType(FrmServicePack).GetField("App_Path", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Frm, Pkg)
            ' Con is typed Object, so the calls on it below are late-bound.
            Dim Con = Member(Frm, "Con_Patch")
            Con.ServerConnection = "Data Source=" & Data_Source & ";Initial Catalog=BPartner;User ID=sa;Password=" & Sa_Password
            Con.Open()
            ' The old version is read first, because it names the backup file and is restored in
            ' Finally.
            Dim Old_Version As String = Con.GetValue("Select Ver_Cur from Info_Version")
            Try
                Run(Frm, "Display_Status")
                Run(Frm, "Check_Version_History_Table")
                Run(Frm, "Create_Patch_Log_Folder")
                Assert.True(Run(Frm, "Take_Backup_2_Revert"))
                ' The backup is named BPartner_<old version>.bak, inside Revert_Patch in the
                ' package folder.
                Assert.True(File.Exists(Pkg & "/Revert_Patch/BPartner_" & Old_Version & ".bak"))
                Run(Frm, "Process_Ini", "Update Scripts", 0)
                Run(Frm, "Version_Update")
                Run(Frm, "Version_History_Update", "Relax Updates applied")
                Run(Frm, "writeToLogFile")
                ' A four-byte package, so the uploaded length checked below must be 4.
                File.WriteAllBytes(Pkg & "/RelaxUpdates.zip", {80, 75, 5, 6})
                Run(Frm, "Upload_Updates_2_Server")
                Assert.Equal(4, CInt(Con.GetValue("Select datalength(Updt_ServicePack) from RelaxUpdates..Rlx_Updates")))
                Assert.Equal("9.9.9.9", Con.GetValue("Select Ver_Cur from Info_Version"))
                Assert.Equal("Script 01", Con.GetValue("Select Ver_RelNotes_Path from Info_Version"))
                Assert.Equal(Old_Version & ">9.9.9.9:Relax Updates applied", Con.GetValue("Select top 1 His_Ver_From + '>' + His_Ver_To + ':' + His_Remarks from Info_Version_History order by His_Id desc"))
                ' The run keeps its history row's id, which the database gives it.
                Assert.Equal("9.9.9.9", Con.GetValue("Select His_Ver_To from Info_Version_History where His_Id = " & CLng(Member(Frm, "Patch_His_Id"))))
                ' The log in Patch_Log names the script it ran.
                Assert.Contains("Running Scripts\01.sql", File.ReadAllText(Pkg & "/Patch_Log/Relax_Updates.log"))
            Finally
                ' Runs even when an assertion fails; it puts back Ver_Cur and clears the notes
                ' path, while the history rows stay.
                Con.Execute("Update Info_Version set Ver_Cur = '" & Old_Version & "', Ver_RelNotes_Path = ''")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Program_Update_Keeps_A_Revert_Copy_Replaces_The_Files_And_Adds_Missing_Ini_Keys()
        Dim Pkg As String = New_Folder(), App As String = New_Folder()
        Directory.CreateDirectory(Pkg & "/Executables")
        File.WriteAllText(Pkg & "/Executables/Mibevan.exe.config", "new")
        File.WriteAllText(App & "/Mibevan.exe.config", "old")
        ' No licence registered on this server (other tests may have registered one) while it runs.
        Using Unregistered As New No_Licence
            File.WriteAllText(App & "/ConfigVar.ini", "Clear_Bill_Screen=1" & vbLf & "Touch_Pos=1" & vbLf)
            Using Frm As FrmServicePack = New_Form()
                GetType(FrmServicePack).GetField("App_Path", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Frm, Pkg)
                ' False selects the program-file path rather than the data path.
                GetType(FrmServicePack).GetField("Relax_Data_Updates", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Frm, False)
                ' MyAppPath is shared module state, so the executables are replaced in App rather
                ' than beside the test binaries.
                ModConnect.MyAppPath = App
                Assert.True(Run(Frm, "Take_Backup_2_Revert"))
                Run(Frm, "Replace_Executables", 0)
                ' From the expected lines: Edit_Qty=1 is added after the Clear_Bill_Screen line,
                ' and Touch_Pos=0 changes nothing because Touch_Pos already exists, so the file
                ' ends as Clear_Bill_Screen=1, Edit_Qty=1, Touch_Pos=1.
                Run(Frm, "Update_Print_Ini_Files", App & "\ConfigVar.ini", "Edit_Qty=1", "Clear_Bill_Screen", False)
                Run(Frm, "Update_Print_Ini_Files", App & "\ConfigVar.ini", "Touch_Pos=0", "", False)
                Assert.Equal("old", File.ReadAllText(App & "/Revert_Patch/Mibevan.exe.config"))
                Assert.Equal("new", File.ReadAllText(App & "/Mibevan.exe.config"))
                Assert.Equal({"Clear_Bill_Screen=1", "Edit_Qty=1", "Touch_Pos=1"}, File.ReadAllLines(App & "/ConfigVar.ini"))
                Run(Frm, "Remove_Revertpatch_Folder")
                Assert.False(Directory.Exists(App & "/Revert_Patch"))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A program update whose second file cannot be written (a file stands where its folder goes):
    ''' the file already replaced is put back from the revert copy, the failure is logged and
    ''' recorded, and both buttons are enabled again for a retry.
    ''' </summary>
    <Fact>
    Public Sub Program_Update_That_Fails_After_The_Backup_Is_Reverted_Logged_And_Can_Be_Retried()
        Dim Pkg As String = New_Folder(), App As String = New_Folder()
        Directory.CreateDirectory(Pkg & "/Executables/Reports")
        File.WriteAllText(Pkg & "/Executables/Mibevan.exe.config", "new")
        File.WriteAllText(Pkg & "/Executables/Reports/Sales.rpt", "new")
        File.WriteAllText(Pkg & "/Relax_Updates.ini", "[Version]" & vbLf & "Number=9.9.9.9" & vbLf & "Relax_Base_Version=9.0.0.0" & vbLf)
        File.WriteAllText(App & "/Mibevan.exe.config", "old")
        File.WriteAllText(App & "/Reports", "a file, not the folder")
        Using Closer As New Modal_Closer, Frm As FrmServicePack = New_Form()
            GetType(FrmServicePack).GetField("App_Path", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Frm, Pkg)
            GetType(FrmServicePack).GetField("Relax_Data_Updates", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Frm, False)
            ModConnect.MyAppPath = App
            Dim Con = Member(Frm, "Con_Patch")
            Con.ServerConnection = "Data Source=" & Data_Source & ";Initial Catalog=BPartner;User ID=sa;Password=" & Sa_Password
            Con.Open()
            Run(Frm, "Display_Status")
            ' On this failing path the call returns, so the form's buttons and the log can be
            ' checked afterwards.
            Run(Frm, "Apply_Patch")
            Assert.Equal("old", File.ReadAllText(App & "/Mibevan.exe.config"))
            Assert.True(Frm.OK.Enabled And Frm.Cancel.Enabled)
            Assert.Contains("Relax Updates failed", File.ReadAllText(App & "/Patch_Log/Relax_Updates.log"))
            Assert.StartsWith("Relax Updates failed", CStr(Con.GetValue("Select top 1 His_Remarks from Info_Version_History order by His_Id desc")))
        End Using
    End Sub

    <Fact>
    Public Sub Without_A_Valid_Licence_The_Automatic_Update_Changes_Nothing()
        Dim Pkg As String = New_Folder(), App As String = New_Folder()
        ' Copies everything beside the test's copy of the assembly into the package, so
        ' RelaxUpdates.exe can run from there with its libraries.
        For Each Dll As String In Directory.GetFiles(Path.GetDirectoryName(GetType(FrmServicePack).Assembly.Location))
            File.Copy(Dll, Path.Combine(Pkg, Path.GetFileName(Dll)))
        Next
        Directory.CreateDirectory(Pkg & "/Executables")
        File.WriteAllText(Pkg & "/Executables/Mibevan.exe.config", "new")
        File.WriteAllText(Pkg & "/Relax_Updates.ini", "[Version]" & vbLf & "Number=9.9.9.9" & vbLf & "Relax_Base_Version=9.0.0.0" & vbLf)
        File.WriteAllText(App & "/Mibevan.exe.config", "old")
        ' No licence registered on this server (other tests may have registered one) while it runs.
        Using Unregistered As New No_Licence
            Dim Register As New ZendeNo.Cls_RegisterIni With {.Registry_File_Path = App, .Get_Installation_Type = "Server", .Get_Till_Name = "Serve", .Get_Server_DataSource = Data_Source, .Get_Server_Password = Sa_Password}
            ' Write returning "" is taken as a successful write of the register to App.
            Assert.Equal("", Register.Write())
            ' Started as 001 starts it (the installed folder as argument), it would apply the update
            ' three seconds after its form loads.
            Using Updates As Process = Process.Start(New ProcessStartInfo("mono", """" & Pkg & "/RelaxUpdates.exe"" """ & App & """") With {.UseShellExecute = False})
                ' Waits 12 seconds, well past the three-second delay, then kills the process if it
                ' is still running.
                Updates.WaitForExit(12000)
                If Not Updates.HasExited Then Updates.Kill()
            End Using
            ' The installed file must still hold "old".
            Assert.Equal("old", File.ReadAllText(App & "/Mibevan.exe.config"))
        End Using
    End Sub

    ''' <summary>
    ''' Takes the licence registry table off the server while a test runs and puts it back after,
    ''' so the tests that follow find the registration as they left it.
    ''' </summary>
    Private Class No_Licence
        Implements IDisposable
        Public Sub New()
            ' Drops any keep table left by an interrupted run before the licence table is copied
            ' into it.
            Run_Sql("If Object_Id('Bpartner..Tmp_Licence_Keep') Is Not Null Drop Table Bpartner..Tmp_Licence_Keep")
            ' Only when the licence table exists is it copied to BPartner and then dropped from
            ' master.
            Run_Sql("If Object_Id('master..sysRbepnatrRxeal') Is Not Null Begin Select * into Bpartner..Tmp_Licence_Keep from master..sysRbepnatrRxeal; Drop Table master..sysRbepnatrRxeal End")
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Restores only when a keep table exists: it drops any licence table made during the
            ' test, copies the kept rows back and drops the keep table.
            Run_Sql("If Object_Id('Bpartner..Tmp_Licence_Keep') Is Not Null Begin If Object_Id('master..sysRbepnatrRxeal') Is Not Null Drop Table master..sysRbepnatrRxeal; Select * into master..sysRbepnatrRxeal from Bpartner..Tmp_Licence_Keep; Drop Table Bpartner..Tmp_Licence_Keep End")
        End Sub
    End Class

End Class
