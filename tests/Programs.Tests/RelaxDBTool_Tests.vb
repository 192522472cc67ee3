' Tests drive the Load_details form as a user would, against a live SQL Server, and check both the
' dialog texts it raises and the server state it leaves. Show_Tool points the settings at the test
' server, shows the form and ticks one database row. Each test then clicks buttons in a set order
' and compares Closer.Texts in the order the messages appeared. Tests that create databases or
' folders remove them in Finally blocks, so a failed assert leaves nothing behind.
Imports Relax_DB_Tool
Imports Xunit

''' <summary>
''' 013 (Load_details): the databases of the server, their check, repair and shrink, the restore
''' of Mibevan (the product database under its older name, here restored from a backup of
''' Bpartner), its export to a backup and import back, and the attach of a data file.
''' </summary>
Public Class RelaxDBTool_Tests

    ''' <summary>Shows the tool on the stand-in with the database named Db_Name ticked.</summary>
    Private Function Show_Tool(ByVal Db_Name As String) As Load_details
        ' Written before the form is created, so anything it reads from these settings while
        ' loading points at the test server.
        Relax_DB_Tool.My.MySettings.Default("Server_DataSource") = Data_Source
        Relax_DB_Tool.My.MySettings.Default("Server_Password") = Sa_Password
        Dim Frm As New Load_details
        Frm.Show()
        ' Names keeps the grid's row order, so an index in Names is also the row index used below;
        ' column 1 holds the database name.
        Dim Names = Frm.dgvdb.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells(1).Value)).ToList
        ' Fails early when the server has no such database, rather than ticking the wrong row.
        Assert.Contains(Db_Name, Names)
        ' Column 3 is the tick box that marks the row as selected.
        Frm.dgvdb.Rows(Names.IndexOf(Db_Name)).Cells(3).Value = True
        Return Frm
    End Function

    <Fact>
    Public Sub Lists_The_Databases_And_Checks_The_Selected_One()
        ' VB disposes Using resources in reverse order, so the form is closed before Closer.
        Using Closer As New Modal_Closer, Frm As Load_details = Show_Tool("master")
            Frm.butcheckdb.PerformClick()
            Assert.Equal({"Check Database: Check Database Completed"}, Closer.Texts)
            Assert.Equal("CHECKDB found 0 allocation errors and 0 consistency errors in database 'master'.", Frm.pnldesc.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Restores_Mibevan_From_A_Full_And_A_Differential_Backup()
        ' The "N" format gives 32 hex digits without hyphens, so each run gets its own folder.
        Dim Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, "RelaxDBTool_" & Guid.NewGuid.ToString("N"))).FullName
        Run_Sql("backup database Bpartner to disk = @p0", Folder & "/Full.bak")
        ' The differential backup is relative to the full backup, so it must be taken after the
        ' full one.
        Run_Sql("backup database Bpartner to disk = @p0 with differential", Folder & "/Diff.bak")
        Try
            Using Closer As New Modal_Closer, Frm As Load_details = Show_Tool("msdb")
                ' Clicked before the paths are filled in, since the restore mode comes first.
                Frm.butrest.PerformClick()
                Frm.txtfull.Text = Folder & "/Full.bak"
                Frm.txtdiff.Text = Folder & "/Diff.bak"
                Frm.butrestore.PerformClick()
                Assert.Equal({"Restore: Restore Database Completed"}, Closer.Texts)
            End Using
            ' ONLINE shows that the restore, with the differential applied, finished with
            ' recovery.
            Assert.Equal("ONLINE", Run_Sql("select state_desc from sys.databases where name = 'Mibevan'"))
            Assert.NotNull(Run_Sql("select top 1 Outlet_Code from Mibevan..Info_Outlet"))
        Finally
            Run_Sql("if db_id('Mibevan') is not null drop database Mibevan")
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub Attaches_A_Database_From_Its_Data_File()
        ' Only letters, digits and an underscore, so the name can appear unquoted in the SQL
        ' below.
        Dim Db As String = "Attach_" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, "RelaxDBTool_" & Db)).FullName
        ' The stand-in's data file of a database is its backup.
        Run_Sql("backup database Bpartner to disk = @p0", Folder & "/" & Db & "_Dat.mdf")
        Try
            Using Closer As New Modal_Closer, Frm As Load_details = Show_Tool("master")
                Frm.ButAttach.PerformClick()
                ' Set between the two clicks, matching the order a user would take through the
                ' attach controls.
                Frm.OpenFileDialog1.FileName = Folder & "/" & Db & "_Dat.mdf"
                Frm.ButAth.PerformClick()
                Frm.butrestore.PerformClick()
                ' Only the message end is fixed, so the check uses EndsWith instead of an exact
                ' title.
                Assert.Contains(Closer.Texts, Function(T) T.EndsWith(": Database Attached Successfully"))
            End Using
            Assert.NotNull(Run_Sql("select top 1 Outlet_Code from " & Db & "..Info_Outlet"))
        Finally
            Run_Sql("if db_id('" & Db & "') is not null drop database " & Db)
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    ''' <summary>Runs Check with Mibevan restored from a backup of Bpartner, and a folder; drops both after.</summary>
    Private Sub With_Mibevan(ByVal Check As Action(Of String))
        ' Each call gets a fresh folder, so backups from different tests never collide.
        Dim Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, "RelaxDBTool_" & Guid.NewGuid.ToString("N"))).FullName
        Run_Sql("backup database Bpartner to disk = @p0", Folder & "/Full.bak")
        Run_Sql("restore database Mibevan from disk = @p0", Folder & "/Full.bak")
        Try
            Check(Folder)
        Finally
            ' Mibevan_live can be left by the export test, so it is dropped along with Mibevan.
            Run_Sql("if db_id('Mibevan_live') is not null drop database Mibevan_live")
            Run_Sql("if db_id('Mibevan') is not null drop database Mibevan")
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub Shrinks_And_Repairs_The_Selected_Database_But_Never_Master()
        With_Mibevan(
            Sub(Folder)
                Using Closer As New Modal_Closer, Frm As Load_details = Show_Tool("Mibevan")
                    Frm.butshrink.PerformClick()
                    Frm.butrepdb.PerformClick()
                    ' The texts appear in click order, so shrink must come before repair here.
                    Assert.Equal({"Shrink Database: Shrink Database Completed", "Repair Database: Repair Database Completed"}, Closer.Texts)
                    Assert.Contains("0 consistency errors", Frm.pnldesc.Text)
                End Using
                ' A second form with master ticked checks that repair is refused.
                Using Closer As New Modal_Closer, Frm As Load_details = Show_Tool("master")
                    Frm.butrepdb.PerformClick()
                    Assert.Equal({"RelaxDBTool: Master Data Can't be Repaired"}, Closer.Texts)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Exports_Mibevan_To_A_Backup_And_Imports_It_Back()
        With_Mibevan(
            Sub(Folder)
                Using Closer As New Modal_Closer, Frm As Load_details = Show_Tool("Mibevan")
                    Frm.butmigrate.PerformClick()
                    Frm.txtfull.Text = Folder
                    Frm.butrestore.PerformClick()
                    Assert.Equal({"Export_Data: Data Exported Successfully"}, Closer.Texts)
                    ' Emptying the table shows whether the import restores the exported rows.
                    Run_Sql("delete from Mibevan..Info_Outlet")
                    Frm.Radioimport.PerformClick()
                    ' The test expects the export to have written Mibevan_live.bak into the folder
                    ' given above.
                    Frm.txtfull.Text = Folder & "\Mibevan_live.bak"
                    Frm.butrestore.PerformClick()
                    ' The export message from earlier is still in Texts, so only the last entry is
                    ' checked.
                    Assert.Equal("RelaxDBTool: Migrated Successfully", Closer.Texts.Last)
                End Using
                ' Only reads MAIN if the import brought back the rows that were deleted.
                Assert.Equal("MAIN", Run_Sql("select Outlet_Id from Mibevan..Info_Outlet"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Refuses_To_Restore_A_Database_In_Use()
        With_Mibevan(
            Sub(Folder)
                ' Pooling=false keeps the open connection a real session on Mibevan while the
                ' buttons are clicked, and closes it on dispose.
                Using User As New SqlClient.SqlConnection("Data Source=" & Data_Source & ";Initial Catalog=Mibevan;User ID=sa;Password=" & Sa_Password & ";Pooling=false"), Closer As New Modal_Closer, Frm As Load_details = Show_Tool("Mibevan")
                    User.Open()
                    Frm.butrest.PerformClick()
                    Frm.butrestore.PerformClick()
                    Assert.Equal({"Restore Database: Cannot Restore Database Because Currently used this Database"}, Closer.Texts)
                End Using
            End Sub)
    End Sub
End Class
