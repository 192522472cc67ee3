' Stand-in for SQL Server (not the real product). SQL Server can't be had here: this program listens on
' 127.0.0.1 like a SQL Server instance (TDS, which Mono's System.Data.SqlClient speaks, and the SQL Server
' Browser's UDP 1434 for named instances) and runs each T-SQL batch on a local PostgreSQL, one PostgreSQL
' schema per SQL Server database. Databases missing at start are made from the T-SQL scripts in Database/.
' Settings (App.config appSettings, each overridable by an environment variable): Port (SQLSERVER_PORT),
' Sa_Password (SQLSERVER_SA_PASSWORD), Pg_Connection (SQLSERVER_PG), Database_Folder (SQLSERVER_DATABASE_FOLDER),
' Log_Statements (SQLSERVER_LOG).
Imports System.Collections.Concurrent
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports Npgsql

Public Module ModMain
    ''' <summary>
    ''' The default port is 14330, where SQL Server listens on 1433 by default.
    ''' </summary>
    Public Port As Integer = 14330
    Public Sa_User As String = "sa"
    Public Sa_Password As String = ""
    Public Pg_Connection_String As String = ""
    Public Database_Folder As String = ""
    Public Log_Statements As Boolean
    ''' <summary>lower-case name → spelling when created (tables, columns, views), for result column names.</summary>
    Public Global_Names As New ConcurrentDictionary(Of String, String)
    Private Column_Cache_Clean As Boolean
    ''' <summary>Set after DDL: the cached column lists are read again.</summary>
    Public Sub Schema_Changed()
        Column_Cache_Clean = False
    End Sub
    Private ReadOnly Lock_Obj As New Object

    Private Function Setting(ByVal Key As String, ByVal Env As String, ByVal Def As String) As String
        Dim V As String = Environment.GetEnvironmentVariable(Env)
        If String.IsNullOrEmpty(V) Then V = ConfigurationManager.AppSettings(Key)
        If String.IsNullOrEmpty(V) Then V = Def
        Return V
    End Function

    Sub Main(ByVal Args As String())
        If Args.Length = 2 AndAlso Args(0) = "--rewrite" Then
            ' Prints the PostgreSQL form of each statement of a batch (for finding rewrite faults).
            Dim T = Tokenize(Args(1))
            For Each S In New ClsTsql_Parser(T).Parse_All()
                If S.Kind = Stmt_Kind.Plain Then Console.WriteLine(New ClsTsql_Rewriter(T).Rewrite_Statement(S.A, S.B)) Else Console.WriteLine(S.Kind.ToString())
            Next
            Return
        End If
        Try
            Port = CInt(Setting("Port", "SQLSERVER_PORT", "14330"))
            Sa_Password = Setting("Sa_Password", "SQLSERVER_SA_PASSWORD", "")
            Pg_Connection_String = Setting("Pg_Connection", "SQLSERVER_PG", "Host=127.0.0.1;Port=5432;Username=sqlstandin;Password=sqlstandin;Database=sqlserver")
            Log_Statements = Setting("Log_Statements", "SQLSERVER_LOG", "0") = "1"
            Database_Folder = Setting("Database_Folder", "SQLSERVER_DATABASE_FOLDER", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "Database"))
            Using Con As New NpgsqlConnection(Pg_Connection_String)
                Con.Open()
                Using Cmd As New NpgsqlCommand(ModPg_Setup.Setup_Sql, Con)
                    Cmd.ExecuteNonQuery()
                End Using
                Using Cmd As New NpgsqlCommand("ALTER TABLE public.tsql_databases ADD COLUMN IF NOT EXISTS script_hash text", Con)
                    Cmd.ExecuteNonQuery()
                End Using
                Using Cmd As New NpgsqlCommand("CREATE OR REPLACE VIEW sys.dm_exec_connections AS SELECT pg_backend_pid() AS session_id, " & Port & " AS local_tcp_port, '127.0.0.1'::citext AS local_net_address", Con)
                    Cmd.ExecuteNonQuery()
                End Using
                Using Cmd As New NpgsqlCommand("SELECT public.tsql_create_database_objects(lower(name::text)) FROM public.tsql_databases", Con)
                    Cmd.ExecuteNonQuery()
                End Using
                ' citext may be new in this database: Npgsql reads the types again.
                Con.ReloadTypes()
            End Using
            Load_Names()
            Create_Missing_Databases()
            Start_Browser()
            Dim Listener As New TcpListener(IPAddress.Loopback, Port)
            Listener.Start()
            Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & Port)
            Do
                Dim Client As TcpClient = Listener.AcceptTcpClient()
                Dim Session As New ClsSession(Client)
                Dim Th As New Threading.Thread(AddressOf Session.Run)
                Th.IsBackground = True
                Th.Start()
            Loop
        Catch ex As Exception
            Console.Error.WriteLine("SQL Server stand-in stopped: " & ex.ToString())
            Environment.Exit(1)
        End Try
    End Sub

#Region "Databases"
    Private Function Script_Folder(ByVal Db As String) As String
        If Not Directory.Exists(Database_Folder) Then Return Nothing
        For Each D In Directory.GetDirectories(Database_Folder)
            If Path.GetFileName(D).Equals(Db, StringComparison.OrdinalIgnoreCase) Then Return D
        Next
        Return Nothing
    End Function

    Private Function Script_Hash(ByVal Folder As String) As String
        Using Sha As SHA1 = SHA1.Create()
            ' The stand-in's own version goes in too: a change in how it makes tables makes the databases again.
            Dim Sb As New StringBuilder("stand-in 2")
            For Each F In Directory.GetFiles(Folder, "*.sql").OrderBy(Function(X) Path.GetFileName(X), StringComparer.Ordinal)
                Sb.Append(Path.GetFileName(F)).Append(File.ReadAllText(F))
            Next
            Return BitConverter.ToString(Sha.ComputeHash(Encoding.UTF8.GetBytes(Sb.ToString()))).Replace("-", "")
        End Using
    End Function

    ''' <summary>
    ''' master, msdb, tempdb and every database with a folder in Database/: made when missing, and made again
    ''' when it was made from scripts that have changed since.
    ''' </summary>
    Private Sub Create_Missing_Databases()
        Dim Names As New List(Of String) From {"master", "msdb", "tempdb"}
        If Directory.Exists(Database_Folder) Then
            For Each D In Directory.GetDirectories(Database_Folder)
                Dim N As String = Path.GetFileName(D)
                If Not Names.Contains(N, StringComparer.OrdinalIgnoreCase) Then Names.Add(N)
            Next
        End If
        Using Con As New NpgsqlConnection(Pg_Connection_String)
            Con.Open()
            For Each N In Names
                Dim Folder As String = Script_Folder(N)
                Dim Old_Hash As Object
                Using Cmd As New NpgsqlCommand("SELECT coalesce(script_hash, '') FROM public.tsql_databases WHERE name = @n::citext", Con)
                    Cmd.Parameters.AddWithValue("n", N)
                    Old_Hash = Cmd.ExecuteScalar()
                End Using
                If Old_Hash IsNot Nothing Then
                    If Folder Is Nothing OrElse CStr(Old_Hash) = "" OrElse CStr(Old_Hash) = Script_Hash(Folder) Then Continue For
                    Console.WriteLine("Scripts of " & N & " changed: making it again.")
                    Drop_Database(N)
                End If
                Create_Database(N, True)
            Next
        End Using
    End Sub

    ''' <summary>Makes a database (a schema with its catalog views); From_Scripts runs its Database/ scripts.</summary>
    Public Sub Create_Database(ByVal Name As String, ByVal From_Scripts As Boolean, Optional ByVal Script_Name As String = Nothing)
        Dim Folder As String = If(From_Scripts, Script_Folder(Name), Nothing)
        If Folder Is Nothing AndAlso From_Scripts AndAlso Script_Name IsNot Nothing Then Folder = Script_Folder(Script_Name)
        Using Con As New NpgsqlConnection(Pg_Connection_String)
            Con.Open()
            Using Cmd As New NpgsqlCommand("SELECT public.tsql_create_database_objects(@s); INSERT INTO public.tsql_databases (name, script_hash) VALUES (@n, @h) ON CONFLICT DO NOTHING", Con)
                Cmd.Parameters.AddWithValue("s", Name.ToLowerInvariant())
                Cmd.Parameters.AddWithValue("n", Name)
                Cmd.Parameters.AddWithValue("h", If(Folder Is Nothing, CObj(DBNull.Value), Script_Hash(Folder)))
                Cmd.ExecuteNonQuery()
            End Using
        End Using
        If Folder Is Nothing Then Return
        Console.WriteLine("Creating database " & Name & " from " & Folder)
        Dim Wr As New ClsTds_Writer(Stream.Null)
        Using Exe As New ClsExecutor(Wr)
            For Each F In Directory.GetFiles(Folder, "*.sql").OrderBy(Function(X) Path.GetFileName(X), StringComparer.Ordinal)
                Dim No As Integer = 0
                For Each Batch In Split_Batches(File.ReadAllText(F))
                    No += 1
                    Try
                        Exe.Use_Database(Name)
                        Exe.Run_Batch(Batch, New ClsScope())
                    Catch ex As Exception
                        Console.Error.WriteLine("Database/" & Name & "/" & Path.GetFileName(F) & " batch " & No & ": " & ex.Message)
                    End Try
                    Wr.Flush()
                Next
            Next
        End Using
    End Sub

    Public Sub Drop_Database(ByVal Name As String)
        Using Con As New NpgsqlConnection(Pg_Connection_String)
            Con.Open()
            Using Cmd As New NpgsqlCommand("DROP SCHEMA IF EXISTS " & ClsTsql_Rewriter.Pg_Ident(Name) & " CASCADE; DELETE FROM public.tsql_databases WHERE name = @n::citext", Con)
                Cmd.Parameters.AddWithValue("n", Name)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
#End Region

#Region "Names and columns"
    Public Sub Load_Names()
        Using Con As New NpgsqlConnection(Pg_Connection_String)
            Con.Open()
            Using Cmd As New NpgsqlCommand("SELECT lname, spelling FROM public.tsql_names", Con)
                Using R = Cmd.ExecuteReader()
                    While R.Read()
                        Global_Names(R.GetString(0)) = R.GetString(1)
                    End While
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>Keeps the spelling of the names a DDL statement used.</summary>
    Public Sub Learn_Names(ByVal Names As Dictionary(Of String, String))
        Dim New_Names = Names.Where(Function(N) N.Key <> N.Value AndAlso Not Global_Names.ContainsKey(N.Key)).ToList()
        If New_Names.Count = 0 Then Return
        Using Con As New NpgsqlConnection(Pg_Connection_String)
            Con.Open()
            For Each N In New_Names
                Global_Names(N.Key) = N.Value
                Using Cmd As New NpgsqlCommand("INSERT INTO public.tsql_names (lname, spelling) VALUES (@l, @s) ON CONFLICT DO NOTHING", Con)
                    Cmd.Parameters.AddWithValue("l", N.Key)
                    Cmd.Parameters.AddWithValue("s", N.Value)
                    Cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Private Column_Cache As New ConcurrentDictionary(Of String, List(Of KeyValuePair(Of String, String)))

    ''' <summary>The columns of a table, kept until the next DDL statement.</summary>
    Public Function Cached_Columns(ByVal Key As String, ByVal Load As Func(Of List(Of KeyValuePair(Of String, String)))) As List(Of KeyValuePair(Of String, String))
        If Not Column_Cache_Clean Then Column_Cache.Clear() : Column_Cache_Clean = True
        Return Column_Cache.GetOrAdd(Key, Function(K) Load())
    End Function

#End Region

#Region "SQL Server Browser (UDP 1434)"
    ''' <summary>
    ''' Answers the SQL Server Browser's instance queries, so a data source with an instance name
    ''' (127.0.0.1\NAME) finds the stand-in's port whatever the name.
    ''' </summary>
    Private Sub Start_Browser()
        For Each Addr In {IPAddress.Loopback, IPAddress.IPv6Loopback}
            Try
                Dim Udp As New UdpClient(New IPEndPoint(Addr, 1434))
                Dim Th As New Threading.Thread(Sub() Browser_Loop(Udp))
                Th.IsBackground = True
                Th.Start()
            Catch ex As Exception
                Console.Error.WriteLine("SQL Server Browser stand-in not started on " & Addr.ToString() & ": " & ex.Message)
            End Try
        Next
    End Sub

    Private Sub Browser_Loop(ByVal Udp As UdpClient)
        Do
            Try
                Dim From As New IPEndPoint(IPAddress.Any, 0)
                Dim Req As Byte() = Udp.Receive(From)
                If Req.Length = 0 Then Continue Do
                Dim Instance As String = "MSSQLSERVER"
                If Req(0) = 4 AndAlso Req.Length > 1 Then Instance = Encoding.ASCII.GetString(Req, 1, Req.Length - 1).TrimEnd(ChrW(0))
                ' Request types 2 and 3 get a single record for an instance named MSSQLSERVER,
                ' where the real SQL Server Browser lists every instance it has. Type 4 is
                ' answered for any instance name, even one that does not exist, where the real
                ' Browser answers only for its own instances.
                If Req(0) <> 2 AndAlso Req(0) <> 3 AndAlso Req(0) <> 4 Then Continue Do
                Dim Text As String = "ServerName;STANDIN;InstanceName;" & Instance & ";IsClustered;No;Version;12.0.2000.8;tcp;" & Port & ";;"
                Dim Body As Byte() = Encoding.ASCII.GetBytes(Text)
                Dim Resp(Body.Length + 2) As Byte
                Resp(0) = 5 : Resp(1) = CByte(Body.Length And &HFF) : Resp(2) = CByte(Body.Length >> 8)
                Array.Copy(Body, 0, Resp, 3, Body.Length)
                Udp.Send(Resp, Resp.Length, From)
            Catch ex As Exception
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub
#End Region
End Module
