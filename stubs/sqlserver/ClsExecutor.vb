' Stand-in for SQL Server (not the real product): runs T-SQL batches on PostgreSQL for one connection.
' Control flow (IF/ELSE/WHILE/BEGIN/END/DECLARE/SET/RETURN/EXEC/TRY) is interpreted here; every plain
' statement is rewritten (ClsTsql_Rewriter) and run on PostgreSQL with the variables as parameters.
Imports System.Globalization
Imports Npgsql
Imports NpgsqlTypes

''' <summary>A T-SQL error that the client receives as an ERROR token.</summary>
Public Class ClsTsql_Error
    Inherits Exception
    Public Number As Integer
    Public Severity As Integer
    ''' <summary>The PostgreSQL error behind it, if any.</summary>
    Public Pg_State As String = ""
    Public Sub New(ByVal Num As Integer, ByVal Sev As Integer, ByVal Msg As String)
        MyBase.New(Msg)
        Number = Num : Severity = Sev
    End Sub
End Class

Public Class ClsVar
    Public Type_Name As String
    Public Value As Object = DBNull.Value
End Class

''' <summary>The variables of a batch or of one procedure call.</summary>
Public Class ClsScope
    Public Vars As New Dictionary(Of String, ClsVar)
    Public Table_Vars As New HashSet(Of String)
    Public Proc_Name As String = ""
End Class

''' <summary>The tokens and text that a list of statements refers to.</summary>
Public Class ClsCtx
    Public T As List(Of ClsTsql_Token)
    Public Text As String
End Class

''' <summary>A cursor: its SELECT, and the rows OPEN read.</summary>
Public Class ClsCursor
    Public Ctx As ClsCtx
    Public A As Integer
    Public B As Integer
    Public Rows As List(Of Object())
    Public Pos As Integer
End Class

Public Enum Flow
    Normal
    Break
    [Continue]
    [Return]
End Enum

Public Class ClsExecutor
    Implements IDisposable

    Private Wr As ClsTds_Writer
    Public Pg As NpgsqlConnection
    Private Pg_Tx As NpgsqlTransaction
    Private Tran_Count As Integer
    Private Tran_Id As Long
    Public Current_Db As String = "master"
    Private Fmt_Only, Browse, No_Count As Boolean
    Private Row_Count As Long
    Private Last_Error_Number As Integer
    Private Last_Error_Message As String = ""
    Private Proc_Depth As Integer
    Private In_Rpc As Boolean
    Private Return_Value As Object = 0
    Private Cursors As New Dictionary(Of String, ClsCursor)
    Private Fetch_Status As Integer = -1
    Private Bulk_Table As String = ""

    Public Sub New(ByVal Writer As ClsTds_Writer)
        Wr = Writer
        Pg = New NpgsqlConnection(ModMain.Pg_Connection_String)
        Pg.Open()
        Pg_Exec("SET datestyle = 'ISO, MDY'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Pg.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>A command on this connection, in its transaction if one is open.</summary>
    Public Function Command(ByVal Sql As String) As NpgsqlCommand
        Return New NpgsqlCommand(Sql, Pg, Pg_Tx) With {.CommandTimeout = 0}
    End Function

    Public Sub Pg_Exec(ByVal Sql As String)
        Using Cmd As New NpgsqlCommand(Sql, Pg, Pg_Tx)
            Cmd.CommandTimeout = 0
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>A pooled connection reset: the login database again, no open transaction.</summary>
    Public Sub Reset(ByVal Login_Db As String)
        If Pg_Tx IsNot Nothing Then
            Try : Pg_Tx.Rollback() : Catch ex As Exception : End Try
            Pg_Tx = Nothing
        End If
        Tran_Count = 0 : Fmt_Only = False : Browse = False : No_Count = False
        Cursors.Clear()
        Pg_Exec("DISCARD TEMP")
        Use_Database(Login_Db)
    End Sub

#Region "Requests"
    ''' <summary>
    ''' Runs one client request; an error ends it with an ERROR token and a final DONE.
    ''' </summary>
    Public Sub Run_Request(ByVal Action As Action, ByVal Is_Rpc As Boolean)
        In_Rpc = Is_Rpc : Proc_Depth = 0
        ' Any error ends the whole request with an error DONE, so the statements after the failing
        ' one do not run. In SQL Server, many severity 16 errors, such as a constraint violation,
        ' end only the statement, and the batch goes on.
        Try
            Action()
            If Not Is_Rpc Then Wr.Done(&HFD, 0, 0, 0)
        Catch ex As ClsTsql_Error
            Send_Error(ex)
            Wr.Done(If(Is_Rpc, &HFE, &HFD), 2, 0, 0)
        Catch ex As PostgresException
            Send_Error(Map_Error(ex, ""))
            Wr.Done(If(Is_Rpc, &HFE, &HFD), 2, 0, 0)
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
            Send_Error(New ClsTsql_Error(50000, 16, ex.Message))
            Wr.Done(If(Is_Rpc, &HFE, &HFD), 2, 0, 0)
        End Try
    End Sub

    Public Sub Info(ByVal Text As String)
        Wr.Message(&HAB, 0, 0, Text)
    End Sub

    Private Sub Send_Error(ByVal ex As ClsTsql_Error)
        Last_Error_Number = ex.Number : Last_Error_Message = ex.Message
        If ModMain.Log_Statements Then Console.Error.WriteLine("error " & ex.Number & ": " & ex.Message)
        Wr.Message(&HAA, ex.Number, ex.Severity, ex.Message)
    End Sub

    Public Sub Run_Rpc(ByVal Proc_Name As String, ByVal Args As List(Of ClsArg))
        Dim Status As Integer = Exec_Procedure(Proc_Name, Args)
        If Not Proc_Name.StartsWith("sp_execute", StringComparison.OrdinalIgnoreCase) Then Wr.Return_Status(Status)
        Dim Ordinal As Integer = 0
        For Each A In Args
            If A.Is_Output Then
                Wr.Return_Value(Ordinal, A.Name, A.Value)
            End If
            Ordinal += 1
        Next
        Wr.Done(&HFE, If(No_Count, 0, &H10), 0, Row_Count)
    End Sub

    ''' <summary>Runs a batch of T-SQL text in Scope.</summary>
    Public Sub Run_Batch(ByVal Sql As String, ByVal Scope As ClsScope)
        If ModMain.Log_Statements Then Console.Error.WriteLine("batch [" & Current_Db & "]: " & Sql)
        Dim Ctx As New ClsCtx With {.T = Tokenize(Sql), .Text = Sql}
        Dim Stmts = New ClsTsql_Parser(Ctx.T).Parse_All()
        Exec_List(Stmts, Ctx, Scope)
    End Sub
#End Region

#Region "Statements"
    Private Function Exec_List(ByVal Stmts As List(Of ClsTsql_Stmt), ByVal Ctx As ClsCtx, ByVal Scope As ClsScope) As Flow
        For Each S In Stmts
            If S Is Nothing Then Continue For
            Dim F As Flow = Exec_Stmt(S, Ctx, Scope)
            If F <> Flow.Normal Then Return F
        Next
        Return Flow.Normal
    End Function

    Private Function Done_Token() As Integer
        Return If(Proc_Depth > 0 OrElse In_Rpc, &HFF, &HFD)
    End Function

    ''' <summary>DONE of one statement; the client counts rows affected only for a command other than SELECT.</summary>
    Public Sub Done_Count(ByVal Count As Long, ByVal Counted As Boolean, Optional ByVal First_Word As String = "SELECT")
        Dim Cur_Cmd As Integer = &HC1
        Select Case First_Word
            Case "INSERT" : Cur_Cmd = &HC3
            Case "UPDATE" : Cur_Cmd = &HC5
            Case "DELETE" : Cur_Cmd = &HC4
        End Select
        Wr.Done(Done_Token(), 1 Or If(Counted AndAlso Not No_Count, &H10, 0), Cur_Cmd, If(Counted, Count, 0))
    End Sub

    Private Function Exec_Stmt(ByVal S As ClsTsql_Stmt, ByVal Ctx As ClsCtx, ByVal Scope As ClsScope) As Flow
        Dim T = Ctx.T
        Select Case S.Kind
            Case Stmt_Kind.Plain
                Exec_Plain(S.A, S.B, Ctx, Scope)
            Case Stmt_Kind.If
                If Eval_Cond(Ctx, S.Ea, S.Eb, Scope) Then
                    Return Exec_List(S.Body, Ctx, Scope)
                ElseIf S.Else_Body IsNot Nothing Then
                    Return Exec_List(S.Else_Body, Ctx, Scope)
                End If
            Case Stmt_Kind.While
                While Eval_Cond(Ctx, S.Ea, S.Eb, Scope)
                    Dim F As Flow = Exec_List(S.Body, Ctx, Scope)
                    If F = Flow.Break Then Exit While
                    If F = Flow.Return Then Return F
                End While
            Case Stmt_Kind.Block
                Return Exec_List(S.Body, Ctx, Scope)
            Case Stmt_Kind.Try_Catch
                Try
                    Return Exec_List(S.Body, Ctx, Scope)
                Catch ex As ClsTsql_Error
                    Last_Error_Number = ex.Number : Last_Error_Message = ex.Message
                    Return Exec_List(S.Else_Body, Ctx, Scope)
                End Try
            Case Stmt_Kind.Declare
                Exec_Declare(S, Ctx, Scope)
            Case Stmt_Kind.Set_Var
                Exec_Set(S, Ctx, Scope)
            Case Stmt_Kind.Set_Option
                Exec_Set_Option(S, Ctx)
            Case Stmt_Kind.Return
                Return_Value = If(S.Eb > S.Ea, Eval_Expr(Ctx, S.Ea, S.Eb, Scope), 0)
                Return Flow.Return
            Case Stmt_Kind.Break
                Return Flow.Break
            Case Stmt_Kind.Continue
                Return Flow.Continue
            Case Stmt_Kind.Exec
                Exec_Exec(S, Ctx, Scope)
            Case Stmt_Kind.Exec_Dynamic
                Dim Rw As New ClsTsql_Rewriter(T)
                Dim Close_At As Integer = Rw.Match(S.Ea)
                Dim Sql As String = Value_String(Eval_Expr(Ctx, S.Ea + 1, Close_At, Scope))
                Run_Batch(Sql, New ClsScope())
            Case Stmt_Kind.Use
                Dim Name As String = Database_Spelling(T(S.A + 1).Text)
                If Name Is Nothing Then Throw New ClsTsql_Error(911, 16, "Database '" & T(S.A + 1).Text & "' does not exist. Make sure that the name is entered correctly.")
                Dim Old As String = Current_Db
                Use_Database(Name)
                Wr.Env_Change(1, Name, Old)
            Case Stmt_Kind.Begin_Tran
                Begin_Tran()
            Case Stmt_Kind.Commit
                Commit_Tran(False)
            Case Stmt_Kind.Rollback
                Rollback_Tran()
            Case Stmt_Kind.Create_Module
                ModModules.Create_Module(Me, Ctx, S)
                Done_Count(0, False)
            Case Stmt_Kind.Drop_Module
                ModModules.Drop_Module(Me, Ctx, S)
                Done_Count(0, False)
            Case Stmt_Kind.Backup
                ModBackup.Backup(Me, Ctx, S, Scope)
            Case Stmt_Kind.Restore
                ModBackup.Restore(Me, Ctx, S, Scope)
            Case Stmt_Kind.Print
                Wr.Message(&HAB, 0, 0, Value_String(Eval_Expr(Ctx, S.Ea, S.Eb, Scope)))
            Case Stmt_Kind.Raise_Error
                Dim Rw As New ClsTsql_Rewriter(T)
                Dim A As Integer = If(T(S.Ea).Is_Op("("), S.Ea + 1, S.Ea)
                Dim B As Integer = If(T(S.Ea).Is_Op("("), Rw.Match(S.Ea), S.Eb)
                Dim Args = Rw.Split_Commas(A, B)
                If T(S.A).Up = "THROW" Then
                    ' THROW with fewer than two arguments throws the last error again, wherever it
                    ' stands. Any state argument is ignored, and the error number is not checked.
                    ' SQL Server wants a number of at least 50000, a message and a state, and
                    ' allows a bare THROW only inside a CATCH block.
                    If Args.Count < 2 Then Throw New ClsTsql_Error(Last_Error_Number, 16, Last_Error_Message)
                    Throw New ClsTsql_Error(CInt(Eval_Expr(Ctx, Args(0)(0), Args(0)(1), Scope)), 16, Value_String(Eval_Expr(Ctx, Args(1)(0), Args(1)(1), Scope)))
                End If
                ' The first RAISERROR argument is always taken as the message text, and any
                ' arguments after the severity are ignored. SQL Server also accepts a message id
                ' there, and it fills %s and %d placeholders from those further arguments.
                Dim Msg As String = Value_String(Eval_Expr(Ctx, Args(0)(0), Args(0)(1), Scope))
                Dim Sev As Integer = If(Args.Count > 1, CInt(Eval_Expr(Ctx, Args(1)(0), Args(1)(1), Scope)), 16)
                If Sev > 10 Then Throw New ClsTsql_Error(50000, Sev, Msg)
                Wr.Message(&HAB, 50000, Sev, Msg)
            Case Stmt_Kind.Declare_Cursor
                Cursors(S.Name) = New ClsCursor With {.Ctx = Ctx, .A = S.Ea, .B = S.Eb}
            Case Stmt_Kind.Open_Cursor
                If Not Cursors.ContainsKey(S.Name) Then Throw New ClsTsql_Error(16916, 16, "A cursor with the name '" & S.Name & "' does not exist.")
                Dim C = Cursors(S.Name)
                Dim Rw As ClsTsql_Rewriter = New_Rewriter(C.Ctx.T, Scope)
                C.Rows = Query_Rows(Rw.Rewrite_Statement(C.A, C.B), Rw, Scope)
                C.Pos = 0
            Case Stmt_Kind.Fetch_Cursor
                If Not Cursors.ContainsKey(S.Name) OrElse Cursors(S.Name).Rows Is Nothing Then Throw New ClsTsql_Error(16917, 16, "Cursor is not open.")
                Dim C = Cursors(S.Name)
                If C.Pos < C.Rows.Count Then
                    Dim K As Integer = 0
                    For Each R In New ClsTsql_Rewriter(T).Split_Commas(S.Ea, S.Eb)
                        Dim V As String = T(R(0)).Text.Substring(1).ToLowerInvariant()
                        If Scope.Vars.ContainsKey(V) AndAlso K < C.Rows(C.Pos).Length Then Scope.Vars(V).Value = Coerce(C.Rows(C.Pos)(K), Scope.Vars(V).Type_Name)
                        K += 1
                    Next
                    C.Pos += 1
                    Fetch_Status = 0
                Else
                    Fetch_Status = -1
                End If
            Case Stmt_Kind.Close_Cursor
                ' Closing a cursor that is not open, or closing or deallocating a name that was
                ' never declared, does nothing here. SQL Server raises an error in these cases.
                If T(S.A).Up = "DEALLOCATE" Then
                    Cursors.Remove(S.Name)
                ElseIf Cursors.ContainsKey(S.Name) Then
                    Cursors(S.Name).Rows = Nothing
                End If
            Case Stmt_Kind.Noop
                If T(S.A).Up = "DBCC" AndAlso S.A + 1 < S.B AndAlso T(S.A + 1).Up = "CHECKDB" Then
                    ' DBCC CHECKDB: the database must exist; its tables are PostgreSQL's, so it reports no errors.
                    Dim Db As String = If(S.A + 3 < S.B AndAlso T(S.A + 2).Is_Op("("), T(S.A + 3).Text, Current_Db)
                    If Database_Spelling(Db) Is Nothing Then Throw New ClsTsql_Error(2520, 16, "Could not find database '" & Db & "'. The database either does not exist, or was dropped before a statement tried to use it.")
                    Run_Batch("select 8989 as Error, 10 as Level, 1 as State, 'CHECKDB found 0 allocation errors and 0 consistency errors in database ''" & Database_Spelling(Db).Replace("'", "''") & "''.' as MessageText", Scope)
                End If
        End Select
        Return Flow.Normal
    End Function

    Private Sub Exec_Plain(ByVal A As Integer, ByVal B As Integer, ByVal Ctx As ClsCtx, ByVal Scope As ClsScope)
        Dim T = Ctx.T
        Dim First As String = T(A).Up
        Dim Second As String = If(A + 1 < B, T(A + 1).Up, "")
        If Second = "DATABASE" Then
            Dim Name As String = T(A + 2).Text
            If First = "CREATE" Then
                If Database_Spelling(Name) IsNot Nothing Then Throw New ClsTsql_Error(1801, 16, "Database '" & Name & "' already exists. Choose a different database name.")
                ModMain.Create_Database(Name, False)
            ElseIf First = "DROP" Then
                Dim Spelled As String = Database_Spelling(Name)
                If Spelled Is Nothing Then Throw New ClsTsql_Error(3701, 11, "Cannot drop the database '" & Name & "', because it does not exist or you do not have permission.")
                ModMain.Drop_Database(Spelled)
            End If
            Done_Count(0, False)
            Return
        End If
        Dim Rw As ClsTsql_Rewriter = New_Rewriter(T, Scope)
        If First = "INSERT" AndAlso Second = "BULK" Then
            ' SqlBulkCopy: the rows follow in a BULK LOAD message.
            Dim J As Integer = A + 2
            Bulk_Table = Rw.Read_Chain(J)
            Done_Count(0, False)
            Return
        End If
        Dim Sql As String = Rw.Rewrite_Statement(A, B)
        If Fmt_Only AndAlso First <> "SELECT" Then Done_Count(0, False) : Return
        Try
            Run_Sql(Sql, Rw, Scope, First)
        Catch ex As ClsTsql_Error When ex.Pg_State = "42804" AndAlso ex.Message.Contains("CASE types")
            Rw = New_Rewriter(T, Scope)
            Rw.Case_Numeric = True
            Run_Sql(Rw.Rewrite_Statement(A, B), Rw, Scope, First)
        Catch ex As ClsTsql_Error When (ex.Pg_State = "22P02" OrElse ex.Pg_State = "22007") AndAlso ex.Message.EndsWith(": """"")
            Rw = New_Rewriter(T, Scope)
            Rw.Blank_Typed = True
            Run_Sql(Rw.Rewrite_Statement(A, B), Rw, Scope, First)
        End Try
        If First = "CREATE" OrElse First = "ALTER" OrElse First = "DROP" OrElse (First = "SELECT" AndAlso Rw.Find_Word(A, B, "INTO") > 0) Then
            ModMain.Learn_Names(Rw.Names)
            ModMain.Schema_Changed()
        End If
    End Sub

    Public Function New_Rewriter(ByVal T As List(Of ClsTsql_Token), Optional ByVal Scope As ClsScope = Nothing) As ClsTsql_Rewriter
        Dim Rw As New ClsTsql_Rewriter(T)
        If Scope IsNot Nothing Then Rw.Table_Vars = Scope.Table_Vars
        Rw.Sys_Value = AddressOf Sys_Value
        Rw.Table_Columns = AddressOf Table_Columns
        Return Rw
    End Function

    Private Function Table_Columns(ByVal Table As String) As List(Of KeyValuePair(Of String, String))
        Dim Key As String = Current_Db.ToLowerInvariant() & "|" & Table
        Return ModMain.Cached_Columns(Key, Function()
                                               Dim L As New List(Of KeyValuePair(Of String, String))
                                               Using Cmd = Command("SELECT a.attname::text, t.typcategory::text FROM pg_attribute a JOIN pg_type t ON t.oid = a.atttypid " &
                                                                   "WHERE a.attrelid = to_regclass(@t) AND a.attnum > 0 AND NOT a.attisdropped ORDER BY a.attnum")
                                                   Cmd.Parameters.AddWithValue("t", Table)
                                                   Using R = Cmd.ExecuteReader()
                                                       While R.Read()
                                                           L.Add(New KeyValuePair(Of String, String)(R.GetString(0), R.GetString(1)))
                                                       End While
                                                   End Using
                                               End Using
                                               Return L
                                           End Function)
    End Function

    Private Function Sys_Value(ByVal Name As String) As String
        Select Case Name
            ' Row_Count changes only when a statement runs on PostgreSQL, and Last_Error_Number
            ' changes only on an error. In SQL Server, @@ROWCOUNT is also set by SET, IF and
            ' similar statements, and @@ERROR goes back to 0 after each statement that succeeds.
            Case "ROWCOUNT" : Return Row_Count.ToString()
            Case "ERROR", "ERROR_NUMBER" : Return Last_Error_Number.ToString()
            Case "TRANCOUNT" : Return Tran_Count.ToString()
            ' This is the PostgreSQL backend's process id, not a SQL Server session id.
            Case "SPID" : Return Pg.ProcessID.ToString()
            Case "VERSION" : Return "'Microsoft SQL Server 2014 (stand-in on PostgreSQL)'"
            Case "SERVERNAME" : Return "'STANDIN'"
            Case "SERVICENAME" : Return "'MSSQLSERVER'"
            Case "LANGUAGE" : Return "'us_english'"
            ' This is always 7, because SET DATEFIRST is ignored by Exec_Set_Option. In SQL
            ' Server, SET DATEFIRST changes @@DATEFIRST.
            Case "DATEFIRST" : Return "7"
            Case "FETCH_STATUS" : Return Fetch_Status.ToString()
            Case "ERROR_MESSAGE" : Return "'" & Last_Error_Message.Replace("'", "''") & "'"
            ' The severity, state and line are fixed, and the error functions give the last error
            ' wherever they are called. SQL Server reports the real severity, state and line, and
            ' gives NULL outside a CATCH block.
            Case "ERROR_SEVERITY" : Return "16"
            Case "ERROR_STATE" : Return "1"
            Case "ERROR_LINE" : Return "1"
            Case Else : Return "NULL"
        End Select
    End Function

    Private Sub Exec_Declare(ByVal S As ClsTsql_Stmt, ByVal Ctx As ClsCtx, ByVal Scope As ClsScope)
        Dim T = Ctx.T
        Dim Rw As New ClsTsql_Rewriter(T)
        For Each R In Rw.Split_Commas(S.Ea, S.Eb)
            Dim Name As String = T(R(0)).Text.Substring(1).ToLowerInvariant()
            Dim J As Integer = R(0) + 1
            If J < R(1) AndAlso T(J).Up = "AS" Then J += 1
            Dim Eq As Integer = J
            While Eq < R(1) AndAlso Not T(Eq).Is_Op("=") : Eq += 1 : End While
            Dim Ty As String = Type_Text(T, J, Eq)
            If Ty.StartsWith("table") Then
                Scope.Table_Vars.Add(Name)
                Pg_Exec(New_Rewriter(T, Scope).Create_Table_Var(Name, J + 1))
                Continue For
            End If
            If Ty.StartsWith("cursor") Then Throw New ClsTsql_Error(50000, 16, "The SQL Server stand-in does not support cursor variables.")
            Dim V As New ClsVar With {.Type_Name = Ty}
            If Eq < R(1) Then V.Value = Coerce(Eval_Expr(Ctx, Eq + 1, R(1), Scope), Ty)
            Scope.Vars(Name) = V
        Next
    End Sub

    Public Shared Function Type_Text(ByVal T As List(Of ClsTsql_Token), ByVal A As Integer, ByVal B As Integer) As String
        Dim Sb As New Text.StringBuilder
        For K As Integer = A To B - 1
            Sb.Append(T(K).Text.ToLowerInvariant())
        Next
        Return Sb.ToString()
    End Function

    Private Sub Exec_Set(ByVal S As ClsTsql_Stmt, ByVal Ctx As ClsCtx, ByVal Scope As ClsScope)
        Dim T = Ctx.T
        Dim Name As String = T(S.Ea).Text.Substring(1).ToLowerInvariant()
        If Not Scope.Vars.ContainsKey(Name) Then Throw New ClsTsql_Error(137, 15, "Must declare the scalar variable ""@" & Name & """.")
        Dim Op As String = T(S.Ea + 1).Text
        Dim V = Scope.Vars(Name)
        If Op = "=" Then
            V.Value = Coerce(Eval_Expr(Ctx, S.Ea + 2, S.Eb, Scope), V.Type_Name)
        Else
            Dim Rw As ClsTsql_Rewriter = New_Rewriter(T, Scope)
            Dim Sql As String = "SELECT @" & Name & " " & Op.Substring(0, 1).Replace("+", If(Is_Text_Type(V.Type_Name), "||", "+")) & " (" & Rw.Range(S.Ea + 2, S.Eb, False) & ")"
            If Not Rw.Used_Vars.Contains(Name) Then Rw.Used_Vars.Add(Name)
            V.Value = Coerce(Scalar(Sql, Rw, Scope), V.Type_Name)
        End If
    End Sub

    Private Sub Exec_Set_Option(ByVal S As ClsTsql_Stmt, ByVal Ctx As ClsCtx)
        Dim T = Ctx.T
        If S.Eb - S.Ea < 2 Then Return
        Dim Opt As String = T(S.Ea).Up
        Dim Val As String = T(S.Eb - 1).Up
        Select Case Opt
            Case "FMTONLY" : Fmt_Only = (Val = "ON")
            Case "NO_BROWSETABLE" : Browse = (Val = "ON")
            Case "NOCOUNT" : No_Count = (Val = "ON")
            Case "DATEFORMAT"
                Dim F As String = T(S.Ea + 1).Text.ToUpperInvariant()
                ' Only the first letter of the format is looked at. For example, ydm becomes YMD
                ' and dym becomes DMY, while myd falls to MDY. SQL Server keeps all six orders
                ' apart.
                Pg_Exec("SET datestyle = 'ISO, " & If(F.StartsWith("D"), "DMY", If(F.StartsWith("Y"), "YMD", "MDY")) & "'")
        End Select
    End Sub

    Private Sub Exec_Exec(ByVal S As ClsTsql_Stmt, ByVal Ctx As ClsCtx, ByVal Scope As ClsScope)
        Dim T = Ctx.T
        Dim I As Integer = S.Ea
        Dim Ret_Var As String = Nothing
        If T(I).Kind = Tok_Kind.Var AndAlso I + 1 < S.Eb AndAlso T(I + 1).Is_Op("=") Then
            Ret_Var = T(I).Text.Substring(1).ToLowerInvariant() : I += 2
        End If
        Dim Name As String
        If T(I).Kind = Tok_Kind.Var Then
            Name = Value_String(Scope.Vars(T(I).Text.Substring(1).ToLowerInvariant()).Value) : I += 1
        Else
            Name = Read_Raw_Name(T, I)
        End If
        Dim Rw As New ClsTsql_Rewriter(T)
        Dim Args As New List(Of ClsArg)
        If I < S.Eb Then
            For Each R In Rw.Split_Commas(I, S.Eb)
                Dim A As New ClsArg
                Dim F As Integer = R(1), St As Integer = R(0)
                If F - St >= 2 AndAlso (T(F - 1).Up = "OUTPUT" OrElse T(F - 1).Up = "OUT") Then A.Is_Output = True : F -= 1
                If F - St >= 3 AndAlso T(St).Kind = Tok_Kind.Var AndAlso T(St + 1).Is_Op("=") Then
                    A.Name = T(St).Text : St += 2
                End If
                If F - St = 1 AndAlso T(St).Up = "DEFAULT" Then
                    A.Value = Nothing
                ElseIf F - St = 1 AndAlso T(St).Kind = Tok_Kind.Var AndAlso A.Is_Output Then
                    A.Out_Var = T(St).Text.Substring(1).ToLowerInvariant()
                    A.Value = If(Scope.Vars.ContainsKey(A.Out_Var), Scope.Vars(A.Out_Var).Value, DBNull.Value)
                Else
                    A.Value = Eval_Expr(Ctx, St, F, Scope)
                End If
                Args.Add(A)
            Next
        End If
        Dim Status As Integer = Exec_Procedure(Name, Args)
        For Each A In Args
            If A.Out_Var <> "" AndAlso Scope.Vars.ContainsKey(A.Out_Var) Then Scope.Vars(A.Out_Var).Value = Coerce(A.Value, Scope.Vars(A.Out_Var).Type_Name)
        Next
        If Ret_Var IsNot Nothing AndAlso Scope.Vars.ContainsKey(Ret_Var) Then Scope.Vars(Ret_Var).Value = Status
        If Proc_Depth = 0 AndAlso Not In_Rpc Then
            Wr.Return_Status(Status)
            Wr.Done(&HFE, 1, &HE0, 0)
        End If
    End Sub

    ''' <summary>A name as written (db..name, dbo.name, [x]), without brackets.</summary>
    Public Shared Function Read_Raw_Name(ByVal T As List(Of ClsTsql_Token), ByRef I As Integer) As String
        Dim Sb As New Text.StringBuilder
        While I < T.Count AndAlso (T(I).Is_Name OrElse T(I).Is_Op("."))
            Sb.Append(If(T(I).Is_Op("."), ".", T(I).Text))
            I += 1
            If I < T.Count AndAlso T(I - 1).Is_Name AndAlso T(I).Is_Name Then Exit While
        End While
        Return Sb.ToString()
    End Function
#End Region

#Region "Procedures"
    ''' <summary>
    ''' Calls a procedure by name: a system procedure the stand-in knows, or one stored by CREATE PROCEDURE.
    ''' Gives its return status.
    ''' </summary>
    Public Function Exec_Procedure(ByVal Name As String, ByVal Args As List(Of ClsArg)) As Integer
        Dim Parts As String() = Name.Replace("[", "").Replace("]", "").Split("."c)
        Dim Proc As String = Parts(Parts.Length - 1)
        Dim Db As String = If(Parts.Length >= 3 AndAlso Parts(0) <> "", Parts(0), Current_Db)
        Select Case Proc.ToLowerInvariant()
            Case "sp_executesql"
                Dim Inner As New ClsScope
                If Args.Count > 1 AndAlso Not TypeOf Args(1).Value Is DBNull Then
                    Dim Dt = Tokenize(Value_String(Args(1).Value))
                    Dim Rw As New ClsTsql_Rewriter(Dt)
                    For Each R In Rw.Split_Commas(0, Dt.Count)
                        Dim Pn As String = Dt(R(0)).Text.Substring(1).ToLowerInvariant()
                        Dim E As Integer = R(1)
                        If Dt(E - 1).Up = "OUTPUT" OrElse Dt(E - 1).Up = "OUT" Then E -= 1
                        Inner.Vars(Pn) = New ClsVar With {.Type_Name = Type_Text(Dt, R(0) + 1, E)}
                    Next
                End If
                Dim Pos As Integer = 0
                For k As Integer = 2 To Args.Count - 1
                    Dim Pn As String = If(Args(k).Name <> "", Args(k).Name.Substring(1).ToLowerInvariant(), Inner.Vars.Keys.ElementAt(Pos))
                    Pos += 1
                    If Not Inner.Vars.ContainsKey(Pn) Then Inner.Vars(Pn) = New ClsVar With {.Type_Name = Args(k).Type_Name}
                    Inner.Vars(Pn).Value = Coerce(Args(k).Value, Inner.Vars(Pn).Type_Name)
                Next
                Run_Batch(Value_String(Args(0).Value), Inner)
                For k As Integer = 2 To Args.Count - 1
                    If Args(k).Is_Output AndAlso Args(k).Name <> "" Then Args(k).Value = Inner.Vars(Args(k).Name.Substring(1).ToLowerInvariant()).Value
                Next
                Return 0
            Case "sp_attach_db", "sp_attach_single_file_db"
                ModBackup.Attach(Me, Value_String(Args(0).Value), If(Args.Count > 1, Value_String(Args(1).Value), ""))
                Return 0
            Case "xp_instance_regread", "xp_regread"
                For Each A In Args
                    If A.Is_Output Then A.Value = ModMain.Port.ToString()
                Next
                Return 0
            Case "sp_rename"
                Dim Old_Name As String = Value_String(Args(0).Value).Replace("[", "").Replace("]", "")
                Dim New_Name As String = Value_String(Args(1).Value)
                Dim Op = Old_Name.Split("."c)
                ' Only COLUMN is treated apart. Any other object type, such as INDEX, is renamed
                ' as a table. SQL Server renames the object of the type it is given.
                If Args.Count > 2 AndAlso Value_String(Args(2).Value).Equals("COLUMN", StringComparison.OrdinalIgnoreCase) Then
                    Pg_Exec("ALTER TABLE " & ClsTsql_Rewriter.Pg_Ident(Op(Op.Length - 2)) & " RENAME COLUMN " & ClsTsql_Rewriter.Pg_Ident(Op(Op.Length - 1)) & " TO " & ClsTsql_Rewriter.Pg_Ident(New_Name))
                Else
                    Pg_Exec("ALTER TABLE " & ClsTsql_Rewriter.Pg_Ident(Op(Op.Length - 1)) & " RENAME TO " & ClsTsql_Rewriter.Pg_Ident(New_Name))
                End If
                ModMain.Learn_Names(New Dictionary(Of String, String) From {{New_Name.ToLowerInvariant(), New_Name}})
                Return 0
            Case "sp_tablecollations_100", "sp_tablecollations_90", "sp_tablecollations"
                ' The collation of each column of a table (SqlBulkCopy asks before a bulk load).
                Dim Tt = Tokenize(Value_String(Args(0).Value))
                Dim Rw As New ClsTsql_Rewriter(Tt)
                Dim Tj As Integer = 0
                While Tj < Tt.Count AndAlso Tt(Tj).Is_Op(".") : Tj += 1 : End While
                Dim Coll_Scope As New ClsScope
                Coll_Scope.Vars("t") = New ClsVar With {.Type_Name = "nvarchar", .Value = Rw.Read_Chain(Tj)}
                Rw.Used_Vars.Add("t")
                ' Every text column is reported with the same fixed collation, whatever collation
                ' it was created with.
                Run_Sql("SELECT a.attnum::int AS colid, a.attname::text AS name, '\x0904d00034'::bytea AS tds_collation, " &
                        "CASE WHEN t.typcategory = 'S' THEN 'SQL_Latin1_General_CP1_CI_AS' END AS collation_name FROM pg_attribute a " &
                        "JOIN pg_type t ON t.oid = a.atttypid WHERE a.attrelid = to_regclass(@t) AND a.attnum > 0 AND NOT a.attisdropped ORDER BY a.attnum", Rw, Coll_Scope, "SELECT")
                Return 0
            ' These system procedures are accepted and do nothing here, returning status 0. For
            ' example, sp_detach_db detaches nothing and sp_updatestats updates no statistics.
            Case "sp_reindex", "sp_resetstatus", "sp_updatestats", "sp_configure", "sp_addextendedproperty", "sp_dboption", "sp_detach_db",
                 "sp_changedbowner", "sp_msforeachtable", "sp_recompile", "sp_refreshview", "sp_setapprole", "sp_addlogin", "sp_grantdbaccess"
                Return 0
        End Select
        Dim Spelled As String = Database_Spelling(Db)
        If Spelled Is Nothing Then Throw New ClsTsql_Error(2812, 16, "Could not find stored procedure '" & Name & "'.")
        Dim M As ClsModule = ModModules.Get_Module(Me, Spelled, Proc)
        If M Is Nothing OrElse M.Kind <> "P" Then Throw New ClsTsql_Error(2812, 16, "Could not find stored procedure '" & Proc & "'.")
        Dim Scope As New ClsScope With {.Proc_Name = M.Name}
        Dim Pos_Arg As Integer = 0
        For Each Prm In M.Params
            Dim Arg As ClsArg = Args.FirstOrDefault(Function(X) X.Name.TrimStart("@"c).Equals(Prm.Name, StringComparison.OrdinalIgnoreCase))
            ' Named arguments that match no parameter, and positional arguments beyond the last
            ' parameter, are ignored. SQL Server rejects both with an error.
            If Arg Is Nothing AndAlso Pos_Arg < Args.Count AndAlso Args(Pos_Arg).Name = "" Then Arg = Args(Pos_Arg)
            Pos_Arg += 1
            Dim V As New ClsVar With {.Type_Name = Prm.Type_Name}
            If Arg Is Nothing OrElse Arg.Value Is Nothing Then
                ' An OUTPUT parameter without a default may be left out here and starts as NULL.
                ' SQL Server requires it like any other parameter without a default and raises
                ' error 201.
                If Prm.Default_A < 0 AndAlso Not Prm.Is_Output Then Throw New ClsTsql_Error(201, 16, "Procedure or function '" & M.Name & "' expects parameter '@" & Prm.Name & "', which was not supplied.")
                If Prm.Default_A >= 0 Then V.Value = Coerce(Eval_Expr(M.Ctx, Prm.Default_A, Prm.Default_B, Scope), Prm.Type_Name)
            Else
                V.Value = Coerce(Arg.Value, Prm.Type_Name)
            End If
            Scope.Vars(Prm.Name.ToLowerInvariant()) = V
        Next
        Dim Old_Db As String = Current_Db
        If Not Spelled.Equals(Current_Db, StringComparison.OrdinalIgnoreCase) Then Use_Database(Spelled)
        Proc_Depth += 1
        Return_Value = 0
        Try
            Exec_List(M.Body, M.Ctx, Scope)
        Finally
            Proc_Depth -= 1
            If Not Old_Db.Equals(Current_Db, StringComparison.OrdinalIgnoreCase) Then Use_Database(Old_Db)
        End Try
        For Each Prm In M.Params
            If Prm.Is_Output Then
                Dim Arg As ClsArg = Args.FirstOrDefault(Function(X) X.Name.TrimStart("@"c).Equals(Prm.Name, StringComparison.OrdinalIgnoreCase))
                If Arg Is Nothing Then
                    Dim Idx As Integer = M.Params.IndexOf(Prm)
                    If Idx < Args.Count AndAlso Args(Idx).Name = "" Then Arg = Args(Idx)
                End If
                If Arg IsNot Nothing Then Arg.Value = Scope.Vars(Prm.Name.ToLowerInvariant()).Value
            End If
        Next
        Dim Status As Integer = 0
        If Not (Return_Value Is Nothing OrElse TypeOf Return_Value Is DBNull) Then Status = Convert.ToInt32(Return_Value)
        Return Status
    End Function
#End Region

#Region "Transactions and databases"
    Public Sub Begin_Tran()
        If Tran_Count = 0 Then
            Pg_Tx = Pg.BeginTransaction()
            Tran_Id += 1
            Wr.Env_Transaction(8, Tran_Id)
        End If
        Tran_Count += 1
    End Sub

    Public Sub Commit_Tran(ByVal From_Client As Boolean)
        If Tran_Count = 0 Then
            If From_Client Then Return
            Throw New ClsTsql_Error(3902, 16, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        End If
        Tran_Count -= 1
        If Tran_Count = 0 OrElse From_Client Then
            Tran_Count = 0
            Pg_Tx.Commit()
            Pg_Tx = Nothing
            Wr.Env_Transaction(9, Tran_Id)
        End If
    End Sub

    Public Sub Rollback_Tran()
        ' ROLLBACK with no open transaction returns quietly. SQL Server raises error 3903 for it.
        If Pg_Tx Is Nothing Then Return
        Pg_Tx.Rollback()
        Pg_Tx = Nothing
        Tran_Count = 0
        Wr.Env_Transaction(10, Tran_Id)
    End Sub

    ''' <summary>The database name as created, or Nothing when there is no such database.</summary>
    Public Function Database_Spelling(ByVal Name As String) As String
        Using Cmd As New NpgsqlCommand("SELECT name::text FROM public.tsql_databases WHERE name = @n::citext", Pg, Pg_Tx)
            Cmd.Parameters.AddWithValue("n", Name.Trim("["c, "]"c))
            Dim R = Cmd.ExecuteScalar()
            Return If(R Is Nothing OrElse TypeOf R Is DBNull, Nothing, CStr(R))
        End Using
    End Function

    ''' <summary>The client's host and program (LOGIN7), shown by sysprocesses and HOST_NAME().</summary>
    Public Client_Host As String = ""
    Public Client_App As String = ""

    Public Sub Use_Database(ByVal Name As String)
        Dim App As String = (Name & "|" & Client_Host & "|" & Client_App).Replace("'", "")
        If App.Length > 63 Then App = App.Substring(0, 63)
        Pg_Exec("SET search_path TO " & ClsTsql_Rewriter.Pg_Ident(Name) & ", public; SET application_name = '" & App & "'")
        Current_Db = Name
    End Sub
#End Region

#Region "Running SQL"
    Private Function Make_Param(ByVal Name As String, ByVal V As ClsVar) As NpgsqlParameter
        Dim P As New NpgsqlParameter With {.ParameterName = Name}
        Dim Val As Object = If(V.Value, DBNull.Value)
        Dim Base As String = Base_Type(V.Type_Name)
        Select Case Base
            Case "int", "integer", "smallint", "tinyint" : P.NpgsqlDbType = NpgsqlDbType.Integer
            Case "bigint" : P.NpgsqlDbType = NpgsqlDbType.Bigint
            Case "bit"
                P.NpgsqlDbType = NpgsqlDbType.Boolean
                If Not TypeOf Val Is DBNull Then Val = Convert.ToInt32(Val) <> 0
            Case "decimal", "numeric", "money", "smallmoney" : P.NpgsqlDbType = NpgsqlDbType.Numeric
            Case "float", "real" : P.NpgsqlDbType = NpgsqlDbType.Double
            Case "datetime", "smalldatetime", "datetime2", "date" : P.NpgsqlDbType = NpgsqlDbType.Timestamp
            Case "uniqueidentifier" : P.NpgsqlDbType = NpgsqlDbType.Uuid
            Case "varbinary", "binary", "image" : P.NpgsqlDbType = NpgsqlDbType.Bytea
            Case Else
                P.NpgsqlDbType = NpgsqlDbType.Unknown
                If Not TypeOf Val Is DBNull Then Val = Value_String(Val)
        End Select
        P.Value = Val
        Return P
    End Function

    Private Function Make_Command(ByVal Sql As String, ByVal Rw As ClsTsql_Rewriter, ByVal Scope As ClsScope) As NpgsqlCommand
        Dim Cmd As New NpgsqlCommand(Sql, Pg, Pg_Tx)
        Cmd.CommandTimeout = 0
        For K As Integer = 0 To Rw.Blob_Files.Count - 1
            Dim File_Name As String = ModBackup.Map_Path(Rw.Blob_Files(K))
            If Not IO.File.Exists(File_Name) Then Throw New ClsTsql_Error(4860, 16, "Cannot bulk load. The file """ & Rw.Blob_Files(K) & """ does not exist.")
            Scope.Vars("__blob" & K) = New ClsVar With {.Type_Name = "varbinary", .Value = IO.File.ReadAllBytes(File_Name)}
        Next
        For Each V In Rw.Used_Vars
            If Not Scope.Vars.ContainsKey(V) Then Throw New ClsTsql_Error(137, 15, "Must declare the scalar variable ""@" & V & """.")
            Cmd.Parameters.Add(Make_Param(V, Scope.Vars(V)))
        Next
        If ModMain.Log_Statements Then Console.Error.WriteLine("  pg: " & Sql)
        Return Cmd
    End Function

    ''' <summary>Runs Sql with a savepoint when in a transaction, so a failed statement leaves the transaction usable.</summary>
    Private Function Guarded(Of TR)(ByVal Sql As String, ByVal Work As Func(Of TR)) As TR
        Dim Sp As Boolean = Pg_Tx IsNot Nothing
        If Sp Then Pg_Tx.Save("tsql_sp")
        Try
            Dim R As TR = Work()
            If Sp Then Pg_Tx.Release("tsql_sp")
            Return R
        Catch ex As PostgresException
            If Sp Then Pg_Tx.Rollback("tsql_sp")
            Throw Map_Error(ex, Sql)
        End Try
    End Function

    Public Function Scalar(ByVal Sql As String, ByVal Rw As ClsTsql_Rewriter, ByVal Scope As ClsScope) As Object
        Return Guarded(Sql, Function()
                                Using Cmd = Make_Command(Sql, Rw, Scope)
                                    Using R = Cmd.ExecuteReader()
                                        If R.Read() AndAlso R.FieldCount > 0 Then Return Read_Value(R, 0)
                                        Return DBNull.Value
                                    End Using
                                End Using
                            End Function)
    End Function

    ''' <summary>The rows of a BULK LOAD, inserted into the table of the "insert bulk" before it.</summary>
    Public Sub Bulk_Insert(ByVal Names As List(Of String), ByVal Types As List(Of ClsTds_Type), ByVal Rows As List(Of Object()))
        If Bulk_Table = "" Then Throw New ClsTsql_Error(4861, 16, "Bulk load without an INSERT BULK statement.")
        Dim Sql As String = "INSERT INTO " & Bulk_Table & " (" & String.Join(", ", Names.Select(Function(N) ClsTsql_Rewriter.Pg_Ident(N))) & ") VALUES (" &
            String.Join(", ", Enumerable.Range(0, Names.Count).Select(Function(K) "@b" & K)) & ")"
        Dim Rw As New ClsTsql_Rewriter(New List(Of ClsTsql_Token))
        Dim Scope As New ClsScope
        For K As Integer = 0 To Names.Count - 1
            Rw.Used_Vars.Add("b" & K)
            Scope.Vars("b" & K) = New ClsVar With {.Type_Name = Types(K).Type_Name}
        Next
        Guarded(Sql, Function()
                         For Each Row In Rows
                             For K As Integer = 0 To Names.Count - 1
                                 Scope.Vars("b" & K).Value = Row(K)
                             Next
                             Using Cmd = Make_Command(Sql, Rw, Scope)
                                 Cmd.ExecuteNonQuery()
                             End Using
                         Next
                         Return True
                     End Function)
        Bulk_Table = ""
        Row_Count = Rows.Count
        Done_Count(Rows.Count, True, "INSERT")
    End Sub

    Private Function Query_Rows(ByVal Sql As String, ByVal Rw As ClsTsql_Rewriter, ByVal Scope As ClsScope) As List(Of Object())
        Return Guarded(Sql, Function()
                                Dim Rows As New List(Of Object())
                                Using Cmd = Make_Command(Sql, Rw, Scope)
                                    Using R = Cmd.ExecuteReader()
                                        While R.Read()
                                            Dim Vals(R.FieldCount - 1) As Object
                                            For I As Integer = 0 To R.FieldCount - 1
                                                Vals(I) = Read_Value(R, I)
                                            Next
                                            Rows.Add(Vals)
                                        End While
                                    End Using
                                End Using
                                Return Rows
                            End Function)
    End Function

    Private Sub Run_Sql(ByVal Sql As String, ByVal Rw As ClsTsql_Rewriter, ByVal Scope As ClsScope, ByVal First As String)
        Guarded(Sql, Function()
                         Using Cmd = Make_Command(Sql, Rw, Scope)
                             Using R = Cmd.ExecuteReader()
                                 Dim Had_Rows As Boolean = False
                                 Do
                                     If R.FieldCount > 0 Then
                                         Had_Rows = True
                                         If Rw.Assign_Targets.Count > 0 Then
                                             Dim N As Integer = 0
                                             While R.Read()
                                                 N += 1
                                                 For K As Integer = 0 To Math.Min(R.FieldCount, Rw.Assign_Targets.Count) - 1
                                                     Dim Target As String = Rw.Assign_Targets(K)
                                                     If Not Scope.Vars.ContainsKey(Target) Then Throw New ClsTsql_Error(137, 15, "Must declare the scalar variable ""@" & Target & """.")
                                                     Scope.Vars(Target).Value = Coerce(Read_Value(R, K), Scope.Vars(Target).Type_Name)
                                                 Next
                                             End While
                                             Row_Count = N
                                         Else
                                             Send_Rows(R, Rw)
                                         End If
                                     End If
                                 Loop While R.NextResult()
                                 If Not Had_Rows Then
                                     Dim Is_Dml As Boolean = {"INSERT", "UPDATE", "DELETE", "MERGE"}.Contains(First)
                                     Row_Count = If(Is_Dml, Math.Max(0, R.RecordsAffected), 0)
                                     Done_Count(Row_Count, Is_Dml, First)
                                 End If
                             End Using
                         End Using
                         Return True
                     End Function)
    End Sub

    Public Shared Function Read_Value(ByVal R As NpgsqlDataReader, ByVal I As Integer) As Object
        If R.IsDBNull(I) Then Return DBNull.Value
        Try
            Return R.GetValue(I)
        Catch ex As Exception When TypeOf ex Is OverflowException OrElse TypeOf ex Is InvalidCastException
            Try
                Return R.GetDouble(I)
            Catch ex2 As Exception
                Return R.GetFieldValue(Of String)(I)
            End Try
        End Try
    End Function

    Private Function Resolve_Name(ByVal Pg_Name As String, ByVal Rw As ClsTsql_Rewriter) As String
        If Pg_Name.StartsWith(ClsTsql_Rewriter.Noname_Prefix) OrElse Pg_Name = "?column?" Then Return ""
        Dim Low As String = Pg_Name.ToLowerInvariant()
        Dim S As String = Nothing
        If Rw.Names.TryGetValue(Low, S) Then Return S
        If ModMain.Global_Names.TryGetValue(Low, S) Then Return S
        Return Pg_Name
    End Function

    Private Sub Send_Rows(ByVal R As NpgsqlDataReader, ByVal Rw As ClsTsql_Rewriter)
        Dim N As Integer = R.FieldCount
        Dim Cols As New List(Of ClsTds_Column)
        Dim Schema = If(Browse, R.GetColumnSchema(), Nothing)
        For I As Integer = 0 To N - 1
            Dim C As New ClsTds_Column With {.Name = Resolve_Name(R.GetName(I), Rw)}
            Dim Ft As Type = R.GetFieldType(I)
            Dim Tn As String = R.GetDataTypeName(I)
            If Ft Is GetType(Integer) Then
                C.Kind = Tds_Kind.Int
            ElseIf Ft Is GetType(Long) Then
                C.Kind = Tds_Kind.BigInt
            ElseIf Ft Is GetType(Short) Then
                C.Kind = Tds_Kind.SmallInt
            ElseIf Ft Is GetType(Boolean) Then
                C.Kind = Tds_Kind.Bit
            ElseIf Ft Is GetType(Decimal) Then
                C.Kind = Tds_Kind.Decimal
            ElseIf Ft Is GetType(Double) Then
                C.Kind = Tds_Kind.Float
            ElseIf Ft Is GetType(Single) Then
                C.Kind = Tds_Kind.Real
            ElseIf Ft Is GetType(Date) Then
                C.Kind = If(Tn = "date", Tds_Kind.Date, Tds_Kind.DateTime)
            ElseIf Ft Is GetType(Byte()) Then
                C.Kind = Tds_Kind.VarBinary
            ElseIf Ft Is GetType(Guid) Then
                C.Kind = Tds_Kind.Guid
            Else
                C.Kind = Tds_Kind.NVarChar
            End If
            If Browse AndAlso Schema IsNot Nothing AndAlso Schema(I).BaseTableName IsNot Nothing Then
                C.Base_Table = Resolve_Name(Schema(I).BaseTableName, Rw)
                C.Base_Column = Resolve_Name(If(Schema(I).BaseColumnName, ""), Rw)
                C.Is_Key = (Schema(I).IsKey = True)
            End If
            Cols.Add(C)
        Next
        Dim Rows As New List(Of Object())
        If Not Fmt_Only Then
            While R.Read()
                Dim Vals(N - 1) As Object
                For I As Integer = 0 To N - 1
                    Dim V As Object = Read_Value(R, I)
                    Dim C = Cols(I)
                    If C.Kind = Tds_Kind.Decimal AndAlso TypeOf V Is Decimal Then
                        C.Scale = Math.Min(20, Math.Max(C.Scale, (Decimal.GetBits(CDec(V))(3) >> 16) And &HFF))
                    ElseIf C.Kind = Tds_Kind.NVarChar AndAlso TypeOf V Is String Then
                        If CStr(V).Length > 4000 Then C.Is_Max = True
                    ElseIf C.Kind = Tds_Kind.VarBinary AndAlso TypeOf V Is Byte() Then
                        If CType(V, Byte()).Length > 8000 Then C.Is_Max = True
                    End If
                    Vals(I) = V
                Next
                Rows.Add(Vals)
            End While
        End If
        ' Without rows (FMTONLY: SqlBulkCopy sends its decimals at this scale) the scale comes from the column's type.
        If Schema Is Nothing AndAlso Rows.Count = 0 AndAlso Cols.Any(Function(C) C.Kind = Tds_Kind.Decimal) Then Schema = R.GetColumnSchema()
        If Schema IsNot Nothing Then
            For I As Integer = 0 To N - 1
                If Cols(I).Kind = Tds_Kind.Decimal AndAlso Schema(I).NumericScale.HasValue AndAlso Schema(I).NumericScale.Value > 0 Then Cols(I).Scale = Math.Max(Cols(I).Scale, Schema(I).NumericScale.Value)
            Next
        End If
        Wr.Col_Metadata(Cols)
        If Browse Then Wr.Browse_Info(Cols)
        For Each Vals In Rows
            Wr.Row(Cols, Vals)
        Next
        Row_Count = Rows.Count
        Done_Count(Rows.Count, True)
    End Sub
#End Region

#Region "Expressions and values"
    ''' <summary>The value of the T-SQL expression [A, B), worked out by PostgreSQL.</summary>
    Public Function Eval_Expr(ByVal Ctx As ClsCtx, ByVal A As Integer, ByVal B As Integer, ByVal Scope As ClsScope) As Object
        Dim T = Ctx.T
        If B - A = 1 Then
            Dim Tk = T(A)
            Select Case Tk.Kind
                Case Tok_Kind.Str : Return Tk.Text
                Case Tok_Kind.Num
                    If Tk.Text.Contains(".") Then Return Decimal.Parse(Tk.Text, CultureInfo.InvariantCulture)
                    Dim L As Long
                    ' An integer literal beyond the int range becomes a bigint here. SQL Server
                    ' types such a literal as decimal.
                    If Long.TryParse(Tk.Text, L) Then Return If(L >= Integer.MinValue AndAlso L <= Integer.MaxValue, CObj(CInt(L)), CObj(L))
                Case Tok_Kind.Var
                    Dim V As String = Tk.Text.Substring(1).ToLowerInvariant()
                    If Not Scope.Vars.ContainsKey(V) Then Throw New ClsTsql_Error(137, 15, "Must declare the scalar variable ""@" & V & """.")
                    Return Scope.Vars(V).Value
                Case Tok_Kind.Word
                    If Tk.Up = "NULL" Then Return DBNull.Value
            End Select
        End If
        Dim Rw As ClsTsql_Rewriter = New_Rewriter(T, Scope)
        Return Scalar("SELECT " & Rw.Range(A, B, False), Rw, Scope)
    End Function

    Private Function Eval_Cond(ByVal Ctx As ClsCtx, ByVal A As Integer, ByVal B As Integer, ByVal Scope As ClsScope) As Boolean
        Dim Rw As ClsTsql_Rewriter = New_Rewriter(Ctx.T, Scope)
        Dim V = Scalar("SELECT CASE WHEN " & Rw.Range(A, B, False) & " THEN 1 ELSE 0 END", Rw, Scope)
        Return Convert.ToInt32(V) = 1
    End Function

    Public Shared Function Base_Type(ByVal Type_Name As String) As String
        If Type_Name Is Nothing Then Return ""
        Dim P As Integer = Type_Name.IndexOf("("c)
        Return If(P >= 0, Type_Name.Substring(0, P), Type_Name).Trim().ToLowerInvariant()
    End Function

    Public Shared Function Is_Text_Type(ByVal Type_Name As String) As Boolean
        Return {"varchar", "nvarchar", "char", "nchar", "text", "ntext", "sysname", "xml", ""}.Contains(Base_Type(Type_Name))
    End Function

    Public Shared Function Value_String(ByVal V As Object) As String
        If V Is Nothing OrElse TypeOf V Is DBNull Then Return Nothing
        Return ClsTds_Writer.Value_Text(V)
    End Function

    ''' <summary>Converts a value to a declared T-SQL type, as SQL Server does on assignment.</summary>
    Public Shared Function Coerce(ByVal V As Object, ByVal Type_Name As String) As Object
        If V Is Nothing OrElse TypeOf V Is DBNull Then Return DBNull.Value
        Dim Inv = CultureInfo.InvariantCulture
        Dim S As String = If(TypeOf V Is String, CStr(V).Trim(), Nothing)
        Try
            Select Case Base_Type(Type_Name)
                ' tinyint and smallint values are not range checked, so 300 stored in a tinyint
                ' stays 300. SQL Server raises an arithmetic overflow error instead.
                Case "int", "integer", "smallint", "tinyint"
                    If TypeOf V Is Boolean Then Return If(CBool(V), 1, 0)
                    If S IsNot Nothing Then Return If(S = "", 0, Integer.Parse(S, Inv))
                    Return CInt(Math.Truncate(Convert.ToDecimal(V, Inv)))
                Case "bigint"
                    If S IsNot Nothing Then Return If(S = "", 0L, Long.Parse(S, Inv))
                    Return CLng(Math.Truncate(Convert.ToDecimal(V, Inv)))
                Case "bit"
                    If TypeOf V Is Boolean Then Return If(CBool(V), 1, 0)
                    If S IsNot Nothing Then Return If(S.Equals("true", StringComparison.OrdinalIgnoreCase), 1, If(S.Equals("false", StringComparison.OrdinalIgnoreCase) OrElse S = "", 0, If(Decimal.Parse(S, Inv) <> 0, 1, 0)))
                    Return If(Convert.ToDecimal(V, Inv) <> 0, 1, 0)
                Case "decimal", "numeric", "money", "smallmoney"
                    ' An empty or blank string becomes 0 for decimal, numeric and money types. SQL
                    ' Server fails to convert an empty string to numeric.
                    If S IsNot Nothing Then Return If(S = "", 0D, Decimal.Parse(S, NumberStyles.Float, Inv))
                    Return Convert.ToDecimal(V, Inv)
                Case "float", "real"
                    If S IsNot Nothing Then Return If(S = "", 0.0, Double.Parse(S, Inv))
                    Return Convert.ToDouble(V, Inv)
                ' Datetime values keep their full .NET precision. SQL Server rounds datetime to
                ' about a 300th of a second and smalldatetime to the minute.
                Case "datetime", "smalldatetime", "datetime2", "date"
                    If TypeOf V Is Date Then Return If(Base_Type(Type_Name) = "date", CDate(V).Date, V)
                    If S IsNot Nothing Then
                        If S = "" Then Return New Date(1900, 1, 1)
                        Dim D As Date
                        ' Text is always read with these fixed patterns, month first for the slash
                        ' forms, whatever SET DATEFORMAT chose. That setting only changes the
                        ' PostgreSQL datestyle. In SQL Server, such strings follow DATEFORMAT.
                        If Date.TryParseExact(S, {"yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fff", "MM/dd/yyyy", "M/d/yyyy", "MM/dd/yyyy HH:mm:ss", "M/d/yyyy h:mm:ss tt"}, Inv, DateTimeStyles.None, D) Then Return D
                        Return Date.Parse(S, Inv)
                    End If
                    Return Convert.ToDateTime(V, Inv)
                Case "uniqueidentifier"
                    Return If(TypeOf V Is Guid, V, New Guid(V.ToString()))
                Case "varbinary", "binary", "image"
                    Return V
                Case "varchar", "nvarchar", "char", "nchar", "text", "ntext", "sysname"
                    Dim Txt As String = ClsTds_Writer.Value_Text(V)
                    Dim Open_At As Integer = Type_Name.IndexOf("("c)
                    ' A varchar or nvarchar declared without a length is not cut at all. SQL
                    ' Server gives such a variable or parameter length 1.
                    If Open_At > 0 Then
                        Dim Len As Integer
                        If Integer.TryParse(Type_Name.Substring(Open_At + 1).TrimEnd(")"c), Len) AndAlso Txt.Length > Len Then Txt = Txt.Substring(0, Len)
                    End If
                    Return Txt
            End Select
        Catch ex As FormatException
            Throw New ClsTsql_Error(245, 16, "Conversion failed when converting the value '" & V.ToString() & "' to data type " & Type_Name & ".")
        End Try
        Return V
    End Function

    ''' <summary>A PostgreSQL error as the SQL Server error the code would get.</summary>
    Public Shared Function Map_Error(ByVal ex As PostgresException, ByVal Sql As String) As ClsTsql_Error
        Dim E As ClsTsql_Error = Map_Pg_Error(ex, Sql)
        E.Pg_State = ex.SqlState
        Return E
    End Function

    Private Shared Function Map_Pg_Error(ByVal ex As PostgresException, ByVal Sql As String) As ClsTsql_Error
        Dim Msg As String = ex.MessageText
        Dim Quoted As String = ""
        Dim Qm = Text.RegularExpressions.Regex.Match(Msg, """([^""]+)""")
        If Qm.Success Then Quoted = Qm.Groups(1).Value
        Console.Error.WriteLine("pg error " & ex.SqlState & ": " & Msg & " in: " & Sql)
        Select Case ex.SqlState
            Case "42P01", "3F000" : Return New ClsTsql_Error(208, 16, "Invalid object name '" & Quoted & "'.")
            Case "42703" : Return New ClsTsql_Error(207, 16, "Invalid column name '" & Quoted & "'.")
            ' Every unique violation is reported as a PRIMARY KEY error 2627, with PostgreSQL's
            ' detail text. SQL Server names a UNIQUE KEY constraint for a unique constraint, and
            ' gives error 2601 for a unique index.
            Case "23505" : Return New ClsTsql_Error(2627, 14, "Violation of PRIMARY KEY constraint '" & ex.ConstraintName & "'. Cannot insert duplicate key in object '" & ex.TableName & "'. " & ex.Detail)
            Case "23502" : Return New ClsTsql_Error(515, 16, "Cannot insert the value NULL into column '" & ex.ColumnName & "', table '" & ex.TableName & "'; column does not allow nulls. INSERT fails.")
            Case "42P07" : Return New ClsTsql_Error(2714, 16, "There is already an object named '" & Quoted & "' in the database.")
            Case "22P02", "22007", "22008" : Return New ClsTsql_Error(245, 16, "Conversion failed: " & Msg)
            Case "22012" : Return New ClsTsql_Error(8134, 16, "Divide by zero error encountered.")
            Case "22001" : Return New ClsTsql_Error(8152, 16, "String or binary data would be truncated.")
            Case "42883" : Return New ClsTsql_Error(195, 15, Msg)
            Case "42601" : Return New ClsTsql_Error(102, 15, "Incorrect syntax: " & Msg)
            Case "40P01" : Return New ClsTsql_Error(1205, 13, "Transaction was deadlocked on lock resources with another process and has been chosen as the deadlock victim. Rerun the transaction.")
            Case Else : Return New ClsTsql_Error(50000, 16, Msg)
        End Select
    End Function
#End Region
End Class
