' Stand-in for SQL Server (not the real product): BACKUP DATABASE, RESTORE DATABASE and sp_attach_db.
' A backup file is a real pg_dump (custom format) of the database's schema; RESTORE reads it back with
' pg_restore, under the name asked for. A Windows path (D:\x\y.bak) is taken as Mono's MONO_IOMAP takes
' it: without the drive, with forward slashes.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Npgsql

Public Module ModBackup

    Public Function Map_Path(ByVal Path As String) As String
        Dim P As String = Path.Replace("\", "/")
        If P.Length >= 2 AndAlso P(1) = ":"c Then P = P.Substring(2)
        Return P
    End Function

    ''' <summary>Runs pg_dump / pg_restore against the stand-in's PostgreSQL; gives its output, or throws.</summary>
    Private Function Run_Tool(ByVal Tool As String, ByVal Args As String) As String
        Dim B As New NpgsqlConnectionStringBuilder(ModMain.Pg_Connection_String)
        Dim Psi As New ProcessStartInfo(Tool, "-h " & B.Host & " -p " & B.Port & " -U " & B.Username & " " & Args)
        Psi.UseShellExecute = False
        Psi.RedirectStandardOutput = True
        Psi.RedirectStandardError = True
        Psi.EnvironmentVariables("PGPASSWORD") = B.Password
        Using P As Process = Process.Start(Psi)
            Dim Err_Task = P.StandardError.ReadToEndAsync()
            Dim Out As String = P.StandardOutput.ReadToEnd()
            P.WaitForExit()
            If P.ExitCode <> 0 Then Throw New ClsTsql_Error(3013, 16, Tool & " failed: " & Err_Task.Result)
            Return Out
        End Using
    End Function

    Private Function Q(ByVal S As String) As String
        Return """" & S.Replace("""", """""") & """"
    End Function

    ''' <summary>Reads "DATABASE name" / "TO|FROM DISK = 'file'" / "WITH ..." from a BACKUP or RESTORE statement.</summary>
    Private Sub Read_Statement(ByVal Exe As ClsExecutor, ByVal Ctx As ClsCtx, ByVal S As ClsTsql_Stmt, ByVal Scope As ClsScope, ByRef Kind As String, ByRef Db As String, ByRef File As String, ByRef Options As String)
        Dim T = Ctx.T
        Kind = T(S.A + 1).Up
        Dim I As Integer = S.A + 2
        Db = "" : File = "" : Options = ""
        If Kind = "DATABASE" OrElse Kind = "LOG" Then
            Db = If(T(I).Kind = Tok_Kind.Var, ClsExecutor.Value_String(Exe.Eval_Expr(Ctx, I, I + 1, Scope)), T(I).Text)
            I += 1
        End If
        While I < S.B
            If T(I).Up = "DISK" AndAlso T(I + 1).Is_Op("=") Then
                Dim E As Integer = I + 2
                While E < S.B AndAlso Not T(E).Up = "WITH" AndAlso Not T(E).Is_Op(",") : E += 1 : End While
                File = ClsExecutor.Value_String(Exe.Eval_Expr(Ctx, I + 2, E, Scope))
                I = E
            ElseIf T(I).Up = "WITH" Then
                For K As Integer = I + 1 To S.B - 1
                    Options &= " " & T(K).Up
                Next
                Exit While
            Else
                I += 1
            End If
        End While
    End Sub

    Public Sub Backup(ByVal Exe As ClsExecutor, ByVal Ctx As ClsCtx, ByVal S As ClsTsql_Stmt, ByVal Scope As ClsScope)
        Dim Kind As String = "", Db As String = "", File_Name As String = "", Options As String = ""
        Read_Statement(Exe, Ctx, S, Scope, Kind, Db, File_Name, Options)
        Dim Spelled As String = Exe.Database_Spelling(Db)
        If Spelled Is Nothing Then Throw New ClsTsql_Error(911, 16, "Database '" & Db & "' does not exist. Make sure that the name is entered correctly.")
        ' BACKUP LOG writes no file and adds no backupset row in this stub, while SQL Server
        ' writes a log backup to the device.
        If Kind = "LOG" Then Exe.Done_Count(0, False) : Return
        Dim Path As String = Map_Path(File_Name)
        Dim Dir As String = IO.Path.GetDirectoryName(Path)
        If Dir <> "" AndAlso Not Directory.Exists(Dir) Then Throw New ClsTsql_Error(3201, 16, "Cannot open backup device '" & File_Name & "'. Operating system error 3(The system cannot find the path specified.).")
        Dim Started As Date = Now
        Dim Sch As String = ClsTsql_Rewriter.Pg_Ident(Spelled)
        ' The spelling of names goes into the dump too, for a restore on another machine.
        Exe.Pg_Exec("DROP TABLE IF EXISTS " & Sch & ".tsql_names_copy; CREATE TABLE " & Sch & ".tsql_names_copy AS SELECT * FROM public.tsql_names")
        ' pg_dump -f overwrites any file already at Path, while SQL Server by default (NOINIT)
        ' appends a new backup set to an existing media file; WITH options other than DIFFERENTIAL
        ' change nothing here.
        Run_Tool("pg_dump", "-Fc --no-owner -n " & Q(Spelled.ToLowerInvariant()) & " -f " & Q(Path) & " " & New NpgsqlConnectionStringBuilder(ModMain.Pg_Connection_String).Database)
        Exe.Pg_Exec("CREATE TABLE IF NOT EXISTS msdb.backupset (backup_set_id serial PRIMARY KEY, database_name citext, name citext, type citext, " &
                    "backup_start_date timestamp(3), backup_finish_date timestamp(3), backup_size numeric(20,0), physical_device_name citext)")
        Using Cmd = Exe.Command("INSERT INTO msdb.backupset (database_name, name, type, backup_start_date, backup_finish_date, backup_size, physical_device_name) VALUES (@d, @d, @t, @s, @f, @z, @p)")
            Cmd.Parameters.AddWithValue("d", Spelled)
            Cmd.Parameters.AddWithValue("t", If(Options.Contains("DIFFERENTIAL"), "I", "D"))
            Cmd.Parameters.AddWithValue("s", Started)
            Cmd.Parameters.AddWithValue("f", Now)
            Cmd.Parameters.AddWithValue("z", CDec(New FileInfo(Path).Length))
            Cmd.Parameters.AddWithValue("p", File_Name)
            Cmd.ExecuteNonQuery()
        End Using
        Exe.Info("BACKUP DATABASE successfully processed.")
        Exe.Done_Count(0, False)
    End Sub

    Public Sub Restore(ByVal Exe As ClsExecutor, ByVal Ctx As ClsCtx, ByVal S As ClsTsql_Stmt, ByVal Scope As ClsScope)
        Dim Kind As String = "", Db As String = "", File_Name As String = "", Options As String = ""
        Read_Statement(Exe, Ctx, S, Scope, Kind, Db, File_Name, Options)
        If File_Name = "" Then Exe.Done_Count(0, False) : Return ' RESTORE DATABASE x WITH RECOVERY
        Dim Path As String = Map_Path(File_Name)
        If Not File.Exists(Path) Then Throw New ClsTsql_Error(3201, 16, "Cannot open backup device '" & File_Name & "'. Operating system error 2(The system cannot find the file specified.).")
        Dim Toc As String = Run_Tool("pg_restore", "-l " & Q(Path))
        If Kind = "VERIFYONLY" Then
            Exe.Info("The backup set on file 1 is valid.")
            Exe.Done_Count(0, False)
            Return
        End If
        ' RESTORE HEADERONLY or FILELISTONLY return no result set here, unlike SQL Server.
        If Kind <> "DATABASE" Then Exe.Done_Count(0, False) : Return
        Restore_File(Exe, Db, Path, Toc)
        Exe.Info("RESTORE DATABASE successfully processed.")
        Exe.Done_Count(0, False)
    End Sub

    ''' <summary>Replaces database Db by the dump in Path (whatever database it was taken from).</summary>
    Public Sub Restore_File(ByVal Exe As ClsExecutor, ByVal Db As String, ByVal Path As String, ByVal Toc As String)
        Dim M = Regex.Match(Toc, "SCHEMA - (\S+)")
        If Not M.Success Then Throw New ClsTsql_Error(3241, 16, "The media family on device '" & Path & "' is incorrectly formed.")
        Dim Source As String = M.Groups(1).Value
        Dim Target As String = Db.ToLowerInvariant()
        Dim Existing As String = Exe.Database_Spelling(Db)
        ' When the target is the session's current database, this stub moves the session to master
        ' and goes on, while SQL Server refuses a restore into a database in use (error 3101).
        If Existing IsNot Nothing AndAlso Existing.Equals(Exe.Current_Db, StringComparison.OrdinalIgnoreCase) Then Exe.Use_Database("master")
        Exe.Pg_Exec("DROP SCHEMA IF EXISTS " & Q(Target) & " CASCADE")
        Dim Source_Held As Boolean = False
        If Source <> Target Then
            Using Cmd = Exe.Command("SELECT count(*) FROM pg_namespace WHERE nspname = @s")
                Cmd.Parameters.AddWithValue("s", Source)
                Source_Held = CLng(Cmd.ExecuteScalar()) > 0
            End Using
            If Source_Held Then Exe.Pg_Exec("ALTER SCHEMA " & Q(Source) & " RENAME TO " & Q("__tsql_restore_hold"))
        End If
        Try
            Run_Tool("pg_restore", "--no-owner -d " & New NpgsqlConnectionStringBuilder(ModMain.Pg_Connection_String).Database & " " & Q(Path))
            If Source <> Target Then Exe.Pg_Exec("ALTER SCHEMA " & Q(Source) & " RENAME TO " & Q(Target))
        Finally
            If Source_Held Then Exe.Pg_Exec("ALTER SCHEMA " & Q("__tsql_restore_hold") & " RENAME TO " & Q(Source))
        End Try
        Exe.Pg_Exec("INSERT INTO public.tsql_names SELECT * FROM " & Q(Target) & ".tsql_names_copy ON CONFLICT DO NOTHING")
        Using Cmd = Exe.Command("INSERT INTO public.tsql_databases (name) VALUES (@n) ON CONFLICT DO NOTHING")
            Cmd.Parameters.AddWithValue("n", Db)
            Cmd.ExecuteNonQuery()
        End Using
        Exe.Pg_Exec("SELECT public.tsql_create_database_objects(" & "'" & Target.Replace("'", "''") & "')")
        ModMain.Load_Names()
        ModMain.Schema_Changed()
    End Sub

    ''' <summary>
    ''' sp_attach_db: a file that is a backup of the stand-in is restored; otherwise the database is made
    ''' from its scripts in Database/.
    ''' </summary>
    Public Sub Attach(ByVal Exe As ClsExecutor, ByVal Db As String, ByVal File_Name As String)
        If Exe.Database_Spelling(Db) IsNot Nothing Then Throw New ClsTsql_Error(1801, 16, "Database '" & Db & "' already exists. Choose a different database name.")
        Dim Path As String = Map_Path(If(File_Name, ""))
        If Path <> "" AndAlso File.Exists(Path) Then
            Dim Head(4) As Byte
            Using F = File.OpenRead(Path)
                F.Read(Head, 0, 5)
            End Using
            If Text.Encoding.ASCII.GetString(Head) = "PGDMP" Then
                Restore_File(Exe, Db, Path, Run_Tool("pg_restore", "-l " & Q(Path)))
                Return
            End If
        End If
        ' A fresh database: from the scripts of its name, or of its data file's name (BPartner_Data.mdf).
        Dim File_Base As String = Text.RegularExpressions.Regex.Replace(IO.Path.GetFileNameWithoutExtension(Path), "(_data|_dat)$", "", RegexOptions.IgnoreCase)
        ' A missing file, or one that is not a dump, still yields a database built from scripts,
        ' while SQL Server's sp_attach_db fails when the files cannot be opened.
        ModMain.Create_Database(Db, True, File_Base)
    End Sub
End Module
