' Stand-in for SQL Server (not the real product): stored procedures and functions of the SQL Server stand-in.
' CREATE PROCEDURE keeps the T-SQL text in the database's tsql_modules table and ClsExecutor runs the body
' when it is called; CREATE FUNCTION (scalar) becomes a PL/pgSQL function that queries can call; CREATE TRIGGER
' (AFTER INSERT / UPDATE / DELETE) becomes a PostgreSQL statement trigger whose transition tables are named inserted / deleted.
Imports System.Collections.Concurrent
Imports System.Text

Public Class ClsParam
    Public Name As String
    Public Type_Name As String
    Public Default_A As Integer = -1
    Public Default_B As Integer = -1
    Public Is_Output As Boolean
End Class

Public Class ClsModule
    Public Name As String
    Public Db As String = ""
    Public Kind As String
    Public Params As New List(Of ClsParam)
    Public Body As List(Of ClsTsql_Stmt)
    Public Body_Start As Integer
    Public Table_Name As String = ""
    Public Events As New List(Of String)
    Public Returns_A As Integer = -1
    Public Returns_B As Integer = -1
    Public Ctx As ClsCtx
End Class

Public Module ModModules
    Private Parsed As New ConcurrentDictionary(Of String, ClsModule)

    Public Function Parse_Module(ByVal Def As String) As ClsModule
        Dim M As New ClsModule
        Dim T = Tokenize(Def)
        M.Ctx = New ClsCtx With {.T = T, .Text = Def}
        Dim Rw As New ClsTsql_Rewriter(T)
        Dim I As Integer = 1
        If T(I).Up = "OR" Then I += 2
        M.Kind = If(T(I).Up = "FUNCTION", "FN", If(T(I).Up = "TRIGGER", "TR", "P"))
        I += 1
        Dim Raw As String = ClsExecutor.Read_Raw_Name(T, I)
        Dim Parts = Raw.Split("."c)
        M.Name = Parts(Parts.Length - 1)
        If Parts.Length >= 3 Then M.Db = Parts(0)
        If I < T.Count AndAlso T(I).Is_Op(";") Then I += 2
        If M.Kind = "TR" AndAlso I < T.Count AndAlso T(I).Up = "ON" Then
            I += 1
            Dim Tbl = ClsExecutor.Read_Raw_Name(T, I).Split("."c)
            M.Table_Name = Tbl(Tbl.Length - 1)
            While I < T.Count AndAlso T(I).Up <> "AS"
                If {"INSERT", "DELETE", "UPDATE"}.Contains(T(I).Up) Then M.Events.Add(T(I).Up)
                I += 1
            End While
        End If
        Dim P_A As Integer = I, P_B As Integer
        If I < T.Count AndAlso T(I).Is_Op("(") Then
            P_A = I + 1 : P_B = Rw.Match(I) : I = P_B + 1
        Else
            P_B = I
            While P_B < T.Count AndAlso Not ((T(P_B).Up = "AS" AndAlso T(P_B - 1).Kind <> Tok_Kind.Var) OrElse T(P_B).Up = "WITH" OrElse T(P_B).Up = "RETURNS")
                P_B += 1
            End While
            I = P_B
        End If
        If P_B > P_A Then
            For Each R In Rw.Split_Commas(P_A, P_B)
                If R(1) <= R(0) Then Continue For
                Dim Prm As New ClsParam With {.Name = T(R(0)).Text.Substring(1)}
                Dim J As Integer = R(0) + 1
                If T(J).Up = "AS" Then J += 1
                Dim E As Integer = J
                While E < R(1) AndAlso Not (T(E).Is_Op("=") OrElse {"OUTPUT", "OUT", "READONLY", "VARYING"}.Contains(T(E).Up)) : E += 1 : End While
                Prm.Type_Name = ClsExecutor.Type_Text(T, J, E)
                If E < R(1) AndAlso T(E).Is_Op("=") Then
                    Dim D As Integer = E + 1
                    Dim De As Integer = D
                    While De < R(1) AndAlso Not {"OUTPUT", "OUT", "READONLY"}.Contains(T(De).Up) : De += 1 : End While
                    Prm.Default_A = D : Prm.Default_B = De
                End If
                For K As Integer = J To R(1) - 1
                    If T(K).Up = "OUTPUT" OrElse T(K).Up = "OUT" Then Prm.Is_Output = True
                Next
                M.Params.Add(Prm)
            Next
        End If
        If I < T.Count AndAlso T(I).Up = "RETURNS" Then
            M.Returns_A = I + 1
            Dim E As Integer = I + 1
            While E < T.Count AndAlso T(E).Up <> "AS" AndAlso T(E).Up <> "WITH" : E += 1 : End While
            M.Returns_B = E : I = E
        End If
        While I < T.Count AndAlso T(I).Up <> "AS" : I += 1 : End While
        M.Body_Start = I + 1
        M.Body = New ClsTsql_Parser(T).Parse_All(M.Body_Start)
        Return M
    End Function

    Private Function Schema_Of(ByVal Exe As ClsExecutor, ByVal M As ClsModule) As String
        Dim Db As String = If(M.Db <> "", Exe.Database_Spelling(M.Db), Exe.Current_Db)
        If Db Is Nothing Then Throw New ClsTsql_Error(911, 16, "Database '" & M.Db & "' does not exist.")
        Return ClsTsql_Rewriter.Pg_Ident(Db)
    End Function

    Public Sub Create_Module(ByVal Exe As ClsExecutor, ByVal Ctx As ClsCtx, ByVal S As ClsTsql_Stmt)
        Dim Def As String = Ctx.Text.Substring(Ctx.T(S.A).Pos)
        Dim M As ClsModule = Parse_Module(Def)
        Dim Sch As String = Schema_Of(Exe, M)
        If M.Kind = "FN" Then Create_Pg_Function(Exe, M, Sch)
        If M.Kind = "TR" Then Create_Pg_Trigger(Exe, M, Sch)
        Using Cmd = Exe.Command("INSERT INTO " & Sch & ".tsql_modules (name, kind, definition) VALUES (@n, @k, @d) " &
                                "ON CONFLICT (name) DO UPDATE SET kind = excluded.kind, definition = excluded.definition, modified = localtimestamp")
            Cmd.Parameters.AddWithValue("n", M.Name)
            Cmd.Parameters.AddWithValue("k", M.Kind)
            Cmd.Parameters.AddWithValue("d", Def)
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Drop_Module(ByVal Exe As ClsExecutor, ByVal Ctx As ClsCtx, ByVal S As ClsTsql_Stmt)
        Dim T = Ctx.T
        Dim I As Integer = S.A + 2
        Dim If_Exists As Boolean = False
        If T(I).Up = "IF" Then If_Exists = True : I += 2
        Dim Rw As New ClsTsql_Rewriter(T)
        For Each R In Rw.Split_Commas(I, S.B)
            Dim J As Integer = R(0)
            Dim Raw As String = ClsExecutor.Read_Raw_Name(T, J)
            Dim Parts = Raw.Split("."c)
            Dim M As New ClsModule With {.Name = Parts(Parts.Length - 1), .Db = If(Parts.Length >= 3, Parts(0), "")}
            Dim Sch As String = Schema_Of(Exe, M)
            Dim N As Integer
            Using Cmd = Exe.Command("DELETE FROM " & Sch & ".tsql_modules WHERE name = @n")
                Cmd.Parameters.AddWithValue("n", M.Name)
                N = Cmd.ExecuteNonQuery()
            End Using
            If T(S.A + 1).Up = "FUNCTION" Then Exe.Pg_Exec("DROP FUNCTION IF EXISTS " & Sch & "." & ClsTsql_Rewriter.Pg_Ident(M.Name))
            If T(S.A + 1).Up = "TRIGGER" Then Exe.Pg_Exec("DROP FUNCTION IF EXISTS " & Sch & "." & ClsTsql_Rewriter.Pg_Ident("tsql_tr_" & M.Name) & " CASCADE")
            If N = 0 AndAlso Not If_Exists Then Throw New ClsTsql_Error(3701, 11, "Cannot drop the " & T(S.A + 1).Text.ToLowerInvariant() & " '" & M.Name & "', because it does not exist or you do not have permission.")
        Next
    End Sub

    ''' <summary>The module Name of database Db, or Nothing.</summary>
    Public Function Get_Module(ByVal Exe As ClsExecutor, ByVal Db As String, ByVal Name As String) As ClsModule
        Dim Def As String = Nothing
        Using Cmd = Exe.Command("SELECT definition FROM " & ClsTsql_Rewriter.Pg_Ident(Db) & ".tsql_modules WHERE name = @n::citext")
            Cmd.Parameters.AddWithValue("n", Name)
            Dim R = Cmd.ExecuteScalar()
            If R Is Nothing OrElse TypeOf R Is DBNull Then Return Nothing
            Def = CStr(R)
        End Using
        Return Parsed.GetOrAdd(Def, Function(D) Parse_Module(D))
    End Function

#Region "Scalar functions as PL/pgSQL"
    ''' <summary>
    ''' Parameters lose their declared length and precision here: varchar(10) becomes citext and int
    ''' becomes numeric. A value too long or too precise for the declared type is therefore passed
    ''' whole, where SQL Server would truncate or convert it.
    ''' </summary>
    Private Function Param_Type(ByVal Type_Name As String) As String
        Select Case ClsExecutor.Base_Type(Type_Name)
            Case "int", "integer", "bigint", "smallint", "tinyint", "decimal", "numeric", "money", "smallmoney" : Return "numeric"
            Case "bit" : Return "boolean"
            Case "float", "real" : Return "double precision"
            Case "datetime", "smalldatetime", "datetime2", "date" : Return "timestamp"
            Case "uniqueidentifier" : Return "uuid"
            Case "varbinary", "binary", "image" : Return "bytea"
            Case Else : Return "citext"
        End Select
    End Function

    Private Sub Create_Pg_Function(ByVal Exe As ClsExecutor, ByVal M As ClsModule, ByVal Sch As String)
        Dim T = M.Ctx.T
        Dim Rw As New ClsTsql_Rewriter(T)
        Dim Ret As String = Rw.Map_Type(M.Returns_A, M.Returns_B, False)
        If Ret.StartsWith("varchar") Then Ret = "text"
        If Ret = "table" Then Throw New ClsTsql_Error(50000, 16, "The SQL Server stand-in supports scalar functions only.")
        Dim Decls As New StringBuilder
        Dim Body As New StringBuilder
        Translate_List(M.Body, T, Decls, Body)
        Dim Args As String = String.Join(", ", M.Params.Select(Function(P) "v_" & P.Name.ToLowerInvariant() & " " & Param_Type(P.Type_Name) &
            If(P.Default_A >= 0, " DEFAULT " & Rw.Range(P.Default_A, P.Default_B, False), "")))
        ' A function body that can end without a RETURN gives NULL here, where SQL Server refuses
        ' to create a function whose last statement is not a RETURN.
        Dim Sql As String = "CREATE OR REPLACE FUNCTION " & Sch & "." & ClsTsql_Rewriter.Pg_Ident(M.Name) & "(" & Args & ") RETURNS " & Ret &
            " LANGUAGE plpgsql AS $tsqlfn$ DECLARE " & Decls.ToString() & " BEGIN " & Body.ToString() & " RETURN NULL; END $tsqlfn$"
        Exe.Pg_Exec("DROP FUNCTION IF EXISTS " & Sch & "." & ClsTsql_Rewriter.Pg_Ident(M.Name))
        Exe.Pg_Exec(Sql)
    End Sub

    ''' <summary>
    ''' A trigger's body as a PL/pgSQL function run once a statement after each event it names (one PostgreSQL
    ''' trigger an event, as transition tables allow only one event a trigger); inserted / deleted are its rows.
    ''' </summary>
    Private Sub Create_Pg_Trigger(ByVal Exe As ClsExecutor, ByVal M As ClsModule, ByVal Sch As String)
        Dim Decls As New StringBuilder
        Dim Body As New StringBuilder
        Translate_List(M.Body, M.Ctx.T, Decls, Body)
        Dim Fn As String = Sch & "." & ClsTsql_Rewriter.Pg_Ident("tsql_tr_" & M.Name)
        Exe.Pg_Exec("DROP FUNCTION IF EXISTS " & Fn & " CASCADE")
        Exe.Pg_Exec("CREATE FUNCTION " & Fn & "() RETURNS trigger LANGUAGE plpgsql SET search_path FROM CURRENT AS $tsqltr$ DECLARE " &
                    Decls.ToString() & " BEGIN " & Body.ToString() & " RETURN NULL; END $tsqltr$")
        For Each Ev In M.Events
            ' Every trigger is made as AFTER. A T-SQL INSTEAD OF trigger therefore runs here after
            ' the change has been made, not in place of it.
            Exe.Pg_Exec("CREATE TRIGGER " & ClsTsql_Rewriter.Pg_Ident(M.Name & "_" & Ev) & " AFTER " & Ev & " ON " & Sch & "." & ClsTsql_Rewriter.Pg_Ident(M.Table_Name) &
                        If(Ev = "INSERT", " REFERENCING NEW TABLE AS inserted", If(Ev = "DELETE", " REFERENCING OLD TABLE AS deleted", " REFERENCING OLD TABLE AS deleted NEW TABLE AS inserted")) &
                        " FOR EACH STATEMENT EXECUTE FUNCTION " & Fn & "()")
        Next
    End Sub

    Private Sub Translate_List(ByVal Stmts As List(Of ClsTsql_Stmt), ByVal T As List(Of ClsTsql_Token), ByVal Decls As StringBuilder, ByVal Body As StringBuilder)
        For Each S In Stmts
            If S IsNot Nothing Then Translate(S, T, Decls, Body)
        Next
    End Sub

    Private Sub Translate(ByVal S As ClsTsql_Stmt, ByVal T As List(Of ClsTsql_Token), ByVal Decls As StringBuilder, ByVal Body As StringBuilder)
        Dim Rw As New ClsTsql_Rewriter(T) With {.Var_Prefix = "v_"}
        Select Case S.Kind
            Case Stmt_Kind.Block
                Translate_List(S.Body, T, Decls, Body)
            Case Stmt_Kind.Declare
                For Each R In Rw.Split_Commas(S.Ea, S.Eb)
                    Dim J As Integer = R(0) + 1
                    If T(J).Up = "AS" Then J += 1
                    Dim Eq As Integer = J
                    While Eq < R(1) AndAlso Not T(Eq).Is_Op("=") : Eq += 1 : End While
                    Dim Ty As String = Rw.Map_Type(J, Eq, True)
                    Dim Name As String = "v_" & T(R(0)).Text.Substring(1).ToLowerInvariant()
                    Decls.Append(Name & " " & Ty & "; ")
                    If Eq < R(1) Then Body.Append(Name & " := (" & Rw.Range(Eq + 1, R(1), False) & "); ")
                Next
            Case Stmt_Kind.Set_Var
                Dim Name As String = "v_" & T(S.Ea).Text.Substring(1).ToLowerInvariant()
                Dim Op As String = T(S.Ea + 1).Text
                Dim Expr As String = Rw.Range(S.Ea + 2, S.Eb, False)
                Body.Append(Name & " := " & If(Op = "=", "(" & Expr & ")", Name & " " & Op.Substring(0, 1) & " (" & Expr & ")") & "; ")
            Case Stmt_Kind.If
                Body.Append("IF " & Rw.Range(S.Ea, S.Eb, False) & " THEN ")
                Translate_List(S.Body, T, Decls, Body)
                If S.Else_Body IsNot Nothing Then
                    Body.Append(" ELSE ")
                    Translate_List(S.Else_Body, T, Decls, Body)
                End If
                Body.Append(" END IF; ")
            Case Stmt_Kind.While
                Body.Append("WHILE " & Rw.Range(S.Ea, S.Eb, False) & " LOOP ")
                Translate_List(S.Body, T, Decls, Body)
                Body.Append(" END LOOP; ")
            Case Stmt_Kind.Return
                Body.Append("RETURN " & If(S.Eb > S.Ea, Rw.Range(S.Ea, S.Eb, False), "NULL") & "; ")
            Case Stmt_Kind.Break : Body.Append("EXIT; ")
            Case Stmt_Kind.Continue : Body.Append("CONTINUE; ")
            Case Stmt_Kind.Plain
                Dim Sql As String = Rw.Rewrite_Statement(S.A, S.B)
                If Rw.Assign_Targets.Count > 0 Then
                    Sql &= " INTO " & String.Join(", ", Rw.Assign_Targets.Select(Function(V) "v_" & V))
                ElseIf T(S.A).Up = "SELECT" Then
                    Sql = "PERFORM " & Sql.Substring(6)
                End If
                Body.Append(Sql & "; ")
            ' A statement of any other kind is left out of the PL/pgSQL body without an error,
            ' where SQL Server would run it.
            Case Else
        End Select
    End Sub
#End Region
End Module
