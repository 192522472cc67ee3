' Stand-in for SQL Server (not the real product): splits a T-SQL batch into statements and control flow,
' which the stand-in interprets itself (IF/ELSE/BEGIN/END/WHILE/DECLARE/SET/RETURN/EXEC ...).

Public Enum Stmt_Kind
    Plain
    [If]
    Block
    [While]
    [Declare]
    Set_Var
    Set_Option
    [Return]
    Exec
    Exec_Dynamic
    Use
    Begin_Tran
    Commit
    Rollback
    Create_Module
    Drop_Module
    Backup
    Restore
    Print
    Noop
    Break
    [Continue]
    Raise_Error
    Try_Catch
    Declare_Cursor
    Open_Cursor
    Fetch_Cursor
    Close_Cursor
End Enum

''' <summary>One parsed statement: its tokens [A, B) and, for control flow, its parts.</summary>
Public Class ClsTsql_Stmt
    Public Kind As Stmt_Kind
    Public A As Integer
    Public B As Integer
    ''' <summary>Condition or expression range.</summary>
    Public Ea As Integer
    Public Eb As Integer
    Public Body As New List(Of ClsTsql_Stmt)
    Public Else_Body As List(Of ClsTsql_Stmt)
    Public Name As String = ""
End Class

Public Class ClsTsql_Parser
    Public T As List(Of ClsTsql_Token)
    Private P As Integer

    Private Shared ReadOnly Start_Words As New HashSet(Of String)({"SELECT", "INSERT", "UPDATE", "DELETE", "IF", "ELSE", "BEGIN", "END", "DECLARE", "SET", "EXEC", "EXECUTE",
        "DROP", "CREATE", "ALTER", "TRUNCATE", "WHILE", "RETURN", "PRINT", "USE", "BACKUP", "RESTORE", "DBCC", "COMMIT", "ROLLBACK", "BREAK", "CONTINUE",
        "RAISERROR", "THROW", "GRANT", "WAITFOR", "MERGE", "CHECKPOINT", "OPEN", "FETCH", "CLOSE", "DEALLOCATE"})

    Public Sub New(ByVal Tokens As List(Of ClsTsql_Token))
        T = Tokens
    End Sub

    Public Function Parse_All(Optional ByVal Start As Integer = 0) As List(Of ClsTsql_Stmt)
        Dim L As New List(Of ClsTsql_Stmt)
        P = Start
        While P < T.Count
            Dim S = Parse_Statement()
            If S IsNot Nothing Then L.Add(S)
        End While
        Return L
    End Function

    Private Function Up(ByVal I As Integer) As String
        Return If(I < T.Count, T(I).Up, "")
    End Function

    ''' <summary>
    ''' The end of the plain statement or expression starting at S: the next statement word at depth 0.
    ''' First is the statement's first word (INSERT allows one SELECT, UPDATE one SET ...).
    ''' </summary>
    Private Function Statement_End(ByVal S As Integer, ByVal First As String) As Integer
        Dim Depth As Integer = 0
        Dim Case_Depth As Integer = 0
        Dim Select_Ok As Boolean = (First = "INSERT" OrElse First = "DECLARE_CURSOR")
        Dim Set_Ok As Boolean = (First = "UPDATE")
        Dim Drop_Ok As Boolean = (First = "ALTER")
        Dim I As Integer = S
        While I < T.Count
            Dim Tk = T(I)
            If Tk.Is_Op("(") Then Depth += 1
            If Tk.Is_Op(")") Then Depth -= 1 : If Depth < 0 Then Return I
            If Depth = 0 Then
                If Tk.Is_Op(";") Then Return I
                Dim U As String = Tk.Up
                If U = "CASE" Then Case_Depth += 1
                If U = "VALUES" Then Select_Ok = False
                If I >= S AndAlso Start_Words.Contains(U) Then
                    Dim Prev As String = If(I > 0, T(I - 1).Up, "")
                    Dim Is_Part As Boolean = False
                    If U = "END" AndAlso Case_Depth > 0 Then Case_Depth -= 1 : Is_Part = True
                    If U = "ELSE" AndAlso Case_Depth > 0 Then Is_Part = True
                    If U = "SELECT" AndAlso (Prev = "UNION" OrElse Prev = "ALL" OrElse Prev = "EXCEPT" OrElse Prev = "INTERSECT") Then Is_Part = True
                    If U = "SELECT" AndAlso Select_Ok Then Select_Ok = False : Is_Part = True
                    If U = "SET" AndAlso Set_Ok Then Set_Ok = False : Is_Part = True
                    If U = "DROP" AndAlso Drop_Ok Then Is_Part = True
                    If U = "IF" AndAlso (Prev = "TABLE" OrElse Prev = "VIEW" OrElse Prev = "PROCEDURE" OrElse Prev = "FUNCTION" OrElse Prev = "INDEX") Then Is_Part = True
                    If (U = "UPDATE" OrElse U = "DELETE") AndAlso Prev = "ON" Then Is_Part = True
                    If U = "EXEC" OrElse U = "EXECUTE" Then Is_Part = (First = "INSERT" AndAlso Select_Ok)
                    If Not Is_Part Then Return I
                End If
            End If
            I += 1
        End While
        Return T.Count
    End Function

    ''' <summary>The index of FOR in "CURSOR [options] FOR", or -1.</summary>
    Private Function Find_Cursor_For(ByVal I As Integer) As Integer
        If Up(I) <> "CURSOR" Then Return -1
        While I < T.Count AndAlso T(I).Kind = Tok_Kind.Word
            If Up(I) = "FOR" Then Return I
            I += 1
        End While
        Return -1
    End Function

    Private Sub Skip_Semis()
        While P < T.Count AndAlso T(P).Is_Op(";") : P += 1 : End While
    End Sub

    Private Function Parse_Statement() As ClsTsql_Stmt
        While P < T.Count AndAlso T(P).Is_Op(";") : P += 1 : End While
        If P >= T.Count Then Return Nothing
        Dim S As New ClsTsql_Stmt With {.A = P}
        Dim U As String = Up(P)
        Select Case U
            Case "BEGIN"
                If Up(P + 1) = "TRAN" OrElse Up(P + 1) = "TRANSACTION" Then
                    S.Kind = Stmt_Kind.Begin_Tran : P += 2
                    If P < T.Count AndAlso (T(P).Kind = Tok_Kind.Quoted OrElse (T(P).Kind = Tok_Kind.Word AndAlso Not Start_Words.Contains(Up(P)))) Then P += 1
                ElseIf Up(P + 1) = "TRY" Then
                    S.Kind = Stmt_Kind.Try_Catch : P += 2
                    Skip_Semis()
                    While P < T.Count AndAlso Not (Up(P) = "END" AndAlso Up(P + 1) = "TRY")
                        S.Body.Add(Parse_Statement())
                        Skip_Semis()
                    End While
                    P += 2
                    S.Else_Body = New List(Of ClsTsql_Stmt)
                    If Up(P) = "BEGIN" AndAlso Up(P + 1) = "CATCH" Then
                        P += 2
                        Skip_Semis()
                        While P < T.Count AndAlso Not (Up(P) = "END" AndAlso Up(P + 1) = "CATCH")
                            S.Else_Body.Add(Parse_Statement())
                            Skip_Semis()
                        End While
                        P += 2
                    End If
                Else
                    S.Kind = Stmt_Kind.Block : P += 1
                    Skip_Semis()
                    While P < T.Count AndAlso Up(P) <> "END"
                        Dim Inner = Parse_Statement()
                        If Inner IsNot Nothing Then S.Body.Add(Inner)
                        Skip_Semis()
                    End While
                    P += 1
                End If
            Case "IF", "WHILE"
                S.Kind = If(U = "IF", Stmt_Kind.If, Stmt_Kind.While)
                S.Ea = P + 1 : S.Eb = Statement_End(P + 1, "")
                P = S.Eb
                S.Body.Add(Parse_Statement())
                Skip_Semis()
                If U = "IF" AndAlso Up(P) = "ELSE" Then
                    P += 1
                    S.Else_Body = New List(Of ClsTsql_Stmt) From {Parse_Statement()}
                End If
            ' A stray ELSE or END becomes a no-op and parsing goes on, whereas SQL Server rejects
            ' the whole batch with a syntax error.
            Case "ELSE", "END"
                ' A stray ELSE/END: skip it.
                S.Kind = Stmt_Kind.Noop : P += 1
            Case "DECLARE"
                If P + 2 < T.Count AndAlso T(P + 1).Kind = Tok_Kind.Word AndAlso Find_Cursor_For(P + 2) > 0 Then
                    ' DECLARE name CURSOR [options] FOR select
                    S.Kind = Stmt_Kind.Declare_Cursor : S.Name = T(P + 1).Text.ToLowerInvariant()
                    S.Ea = Find_Cursor_For(P + 2) + 1
                    P = Statement_End(S.Ea + 1, "SELECT")
                    S.Eb = P
                    S.B = P
                    Return S
                End If
                S.Kind = Stmt_Kind.Declare
                S.Ea = P + 1
                P = Statement_End(P + 1, "DECLARE")
                S.Eb = P
            Case "SET"
                If P + 1 < T.Count AndAlso T(P + 1).Kind = Tok_Kind.Var Then
                    S.Kind = Stmt_Kind.Set_Var
                Else
                    S.Kind = Stmt_Kind.Set_Option
                End If
                S.Ea = P + 1
                P = Statement_End(P + 1, "SET")
                S.Eb = P
            Case "RETURN"
                S.Kind = Stmt_Kind.Return
                S.Ea = P + 1
                P = Statement_End(P + 1, "RETURN")
                S.Eb = P
            Case "EXEC", "EXECUTE"
                If Up(P + 1) = "" AndAlso P + 1 < T.Count AndAlso T(P + 1).Is_Op("(") Then
                    S.Kind = Stmt_Kind.Exec_Dynamic
                Else
                    S.Kind = Stmt_Kind.Exec
                End If
                S.Ea = P + 1
                P = Statement_End(P + 1, "EXEC")
                S.Eb = P
            Case "USE"
                S.Kind = Stmt_Kind.Use : S.Name = T(P + 1).Text : P += 2
            Case "COMMIT", "ROLLBACK"
                S.Kind = If(U = "COMMIT", Stmt_Kind.Commit, Stmt_Kind.Rollback) : P += 1
                If Up(P) = "TRAN" OrElse Up(P) = "TRANSACTION" OrElse Up(P) = "WORK" Then P += 1
                If P < T.Count AndAlso (T(P).Kind = Tok_Kind.Quoted OrElse (T(P).Kind = Tok_Kind.Word AndAlso Not Start_Words.Contains(Up(P)))) Then P += 1
            Case "OPEN", "CLOSE", "DEALLOCATE"
                ' DEALLOCATE is parsed as Close_Cursor, so the cursor is only closed; in SQL
                ' Server DEALLOCATE also removes the cursor, and a later OPEN of it fails.
                S.Kind = If(U = "OPEN", Stmt_Kind.Open_Cursor, Stmt_Kind.Close_Cursor)
                If Up(P + 1) = "GLOBAL" Then P += 1
                S.Name = T(P + 1).Text.ToLowerInvariant() : P += 2
            Case "FETCH"
                ' FETCH [NEXT] [FROM] name INTO @a, @b
                S.Kind = Stmt_Kind.Fetch_Cursor
                Dim J As Integer = P + 1
                ' Only NEXT is recognised as a fetch direction; SQL Server also accepts PRIOR,
                ' FIRST, LAST, ABSOLUTE n and RELATIVE n, which here would be read as the cursor
                ' name.
                If Up(J) = "NEXT" Then J += 1
                If Up(J) = "FROM" Then J += 1
                S.Name = T(J).Text.ToLowerInvariant()
                S.Ea = J + 2
                P = Statement_End(J + 1, "FETCH")
                S.Eb = P
            Case "BREAK" : S.Kind = Stmt_Kind.Break : P += 1
            Case "CONTINUE" : S.Kind = Stmt_Kind.Continue : P += 1
            Case "CREATE", "ALTER"
                Dim J As Integer = P + 1
                If Up(J) = "OR" Then J += 2
                If {"PROC", "PROCEDURE", "FUNCTION", "TRIGGER"}.Contains(Up(J)) Then
                    S.Kind = Stmt_Kind.Create_Module : S.Name = Up(J) : P = T.Count
                ElseIf Up(J) = "VIEW" Then
                    S.Kind = Stmt_Kind.Plain : P = T.Count
                Else
                    S.Kind = Stmt_Kind.Plain : P = Statement_End(P + 1, U)
                End If
            Case "DROP"
                If {"PROC", "PROCEDURE", "FUNCTION", "TRIGGER"}.Contains(Up(P + 1)) Then S.Kind = Stmt_Kind.Drop_Module Else S.Kind = Stmt_Kind.Plain
                P = Statement_End(P + 1, "DROP")
            Case "BACKUP", "RESTORE"
                S.Kind = If(U = "BACKUP", Stmt_Kind.Backup, Stmt_Kind.Restore)
                P = Statement_End(P + 1, U)
            Case "PRINT"
                S.Kind = Stmt_Kind.Print : S.Ea = P + 1 : P = Statement_End(P + 1, U) : S.Eb = P
            Case "RAISERROR", "THROW"
                S.Kind = Stmt_Kind.Raise_Error : S.Ea = P + 1 : P = Statement_End(P + 1, U) : S.Eb = P
            ' These statements become no-ops here: WAITFOR does not wait, GRANT grants nothing,
            ' and DBCC and CHECKPOINT do no work, unlike in SQL Server.
            Case "DBCC", "GRANT", "WAITFOR", "CHECKPOINT"
                S.Kind = Stmt_Kind.Noop : P = Statement_End(P + 1, U)
            Case Else
                If P = 0 AndAlso T(P).Is_Name AndAlso U <> "WITH" AndAlso Not Start_Words.Contains(U) AndAlso Not (P + 1 < T.Count AndAlso T(P + 1).Is_Op("=")) Then
                    ' A batch may start with a procedure name alone: EXEC is implied.
                    S.Kind = Stmt_Kind.Exec : S.Ea = P
                    P = Statement_End(P + 1, "EXEC")
                    S.Eb = P
                    S.B = P
                    Return S
                End If
                S.Kind = Stmt_Kind.Plain
                P = Statement_End(P + 1, U)
                If P = S.A Then P += 1
        End Select
        S.B = P
        Return S
    End Function
End Class
