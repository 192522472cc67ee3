' Stand-in for SQL Server (not the real product): rewrites one T-SQL statement into PostgreSQL SQL.
' Each SQL Server database is a PostgreSQL schema; names are folded to lower case (SQL Server
' names are case-insensitive) and the query's spelling is kept in Names to name the result columns.
Imports System.Text
Imports System.Text.RegularExpressions

Public Class ClsTsql_Rewriter
    Public T As List(Of ClsTsql_Token)
    ''' <summary>lower-case name → spelling in the statement.</summary>
    Public Names As New Dictionary(Of String, String)
    ''' <summary>Targets of SELECT @a = x, @b = y.</summary>
    Public Assign_Targets As New List(Of String)
    ''' <summary>Variables the statement reads (lower case, without @).</summary>
    Public Used_Vars As New List(Of String)
    ''' <summary>Gives the literal for @@ROWCOUNT, @@ERROR ...</summary>
    Public Sys_Value As Func(Of String, String)
    ''' <summary>How a variable is written: "@" for a Npgsql parameter, "v_" inside a PL/pgSQL function.</summary>
    Public Var_Prefix As String = "@"
    ''' <summary>Files read by OPENROWSET(BULK 'file', SINGLE_BLOB), given to the statement as @__blob0, @__blob1 ...</summary>
    Public Blob_Files As New List(Of String)
    ''' <summary>
    ''' Set after PostgreSQL found a CASE mixing a text column with numbers: as in SQL Server, the column's
    ''' values are taken as numbers in a CASE that has a number among its results.
    ''' </summary>
    Public Case_Numeric As Boolean
    ''' <summary>
    ''' Set after PostgreSQL found an empty string where a number or date was wanted: as in SQL Server, an
    ''' empty string compared with a date is 1900-01-01 (text, compared through the text/date operators), and
    ''' one beside a number or date among a CASE's results is 0 or 1900-01-01 (public.tsql_blank_as).
    ''' </summary>
    Public Blank_Typed As Boolean
    ''' <summary>The table variables in scope (lower case, without @).</summary>
    Public Table_Vars As ICollection(Of String)
    ''' <summary>The columns of a table in order: name → PostgreSQL type category (N number, D date ...).</summary>
    Public Table_Columns As Func(Of String, List(Of KeyValuePair(Of String, String)))
    Private Top_Select_Done As Boolean
    Private Noname_Count As Integer
    ''' <summary>The token range of the select list that Select_Head read last.</summary>
    Private List_At As Integer()
    Public Const Noname_Prefix As String = "__nc"

    Private Shared ReadOnly Pg_Reserved As New HashSet(Of String)(("analyse analyze array asymmetric both deferrable do false freeze ilike initially lateral leading limit " &
        "localtime localtimestamp notnull offset only overlaps placing returning similar symmetric trailing true variadic verbose window " &
        "all and any as asc authorization between binary case cast check collate collation column constraint create cross current_date " &
        "current_time current_timestamp current_user default desc distinct else end except fetch for foreign from full grant group having " &
        "in inner intersect into is join left like natural not null on or order outer primary references right select session_user some " &
        "table then to union unique user using when where with").Split(" "c))
    Private Shared ReadOnly Hint_Words As New HashSet(Of String)({"NOLOCK", "READUNCOMMITTED", "UPDLOCK", "ROWLOCK", "HOLDLOCK", "INDEX", "TABLOCK", "TABLOCKX", "READPAST", "XLOCK", "PAGLOCK", "NOWAIT", "SERIALIZABLE", "REPEATABLEREAD", "READCOMMITTED", "NOEXPAND", "FORCESEEK"})
    Private Shared ReadOnly Select_List_End As New HashSet(Of String)({"FROM", "INTO", "WHERE", "GROUP", "HAVING", "ORDER", "UNION", "EXCEPT", "INTERSECT", "FOR", "OPTION"})
    Private Shared ReadOnly Col_Def_Words As New HashSet(Of String)({"IDENTITY", "NOT", "NULL", "DEFAULT", "CONSTRAINT", "PRIMARY", "UNIQUE", "COLLATE", "CHECK", "REFERENCES", "ROWGUIDCOL", "FOREIGN", "SPARSE", "FILESTREAM"})

    Public Sub New(ByVal Tokens As List(Of ClsTsql_Token))
        T = Tokens
    End Sub

#Region "Helpers"
    Public Shared Function Pg_Ident(ByVal Name As String) As String
        Dim Low As String = Name.ToLowerInvariant()
        If Regex.IsMatch(Low, "^[a-z_][a-z0-9_$]*$") AndAlso Not Pg_Reserved.Contains(Low) Then Return Low
        Return """" & Low.Replace("""", """""") & """"
    End Function

    Private Sub Note_Name(ByVal Name As String)
        Dim Low = Name.ToLowerInvariant()
        If Not Names.ContainsKey(Low) Then Names(Low) = Name
    End Sub

    ''' <summary>Index of the ")" matching the "(" at I (or the end).</summary>
    Public Function Match(ByVal I As Integer) As Integer
        Dim Depth As Integer = 0
        For j As Integer = I To T.Count - 1
            If T(j).Is_Op("(") Then Depth += 1
            If T(j).Is_Op(")") Then
                Depth -= 1
                If Depth = 0 Then Return j
            End If
        Next
        Return T.Count
    End Function

    ''' <summary>Index of the first word W at depth 0 in [A, B), or -1.</summary>
    Public Function Find_Word(ByVal A As Integer, ByVal B As Integer, ByVal ParamArray W As String()) As Integer
        Dim Depth As Integer = 0
        For j As Integer = A To B - 1
            If T(j).Is_Op("(") Then Depth += 1
            If T(j).Is_Op(")") Then Depth -= 1
            If Depth = 0 AndAlso T(j).Kind = Tok_Kind.Word AndAlso W.Contains(T(j).Up) Then Return j
        Next
        Return -1
    End Function

    ''' <summary>Splits [A, B) at commas of depth 0 into ranges {from, to}.</summary>
    Public Function Split_Commas(ByVal A As Integer, ByVal B As Integer) As List(Of Integer())
        Dim L As New List(Of Integer())
        Dim Depth As Integer = 0
        Dim Start As Integer = A
        Dim Case_Depth As Integer = 0
        For j As Integer = A To B - 1
            If T(j).Is_Op("(") Then Depth += 1
            If T(j).Is_Op(")") Then Depth -= 1
            If Depth = 0 AndAlso T(j).Is_Op(",") Then L.Add({Start, j}) : Start = j + 1
        Next
        If B > Start OrElse L.Count > 0 Then L.Add({Start, B})
        Return L
    End Function

    Private Shared Sub Emit(ByVal Sb As StringBuilder, ByVal S As String)
        If S = "" Then Return
        If Sb.Length > 0 Then
            Dim Last As Char = Sb(Sb.Length - 1)
            If Last <> " "c AndAlso Last <> "."c AndAlso Last <> "("c AndAlso Not S.StartsWith(".") AndAlso Not S.StartsWith(")") AndAlso Not S.StartsWith(",") Then Sb.Append(" "c)
        End If
        Sb.Append(S)
    End Sub

    ''' <summary>
    ''' Reads a dotted name at I (db..obj, db.dbo.obj, dbo.obj, alias.col) and gives its PostgreSQL form.
    ''' </summary>
    Public Function Read_Chain(ByRef I As Integer) As String
        Dim Parts As New List(Of String)
        If T(I).Kind = Tok_Kind.Var Then
            ' A table variable (DECLARE @t TABLE) is a temporary table named "@t".
            I += 1
            Return Pg_Ident(T(I - 1).Text)
        End If
        Do
            Dim Tk = T(I)
            If Tk.Is_Op("*") Then
                Parts.Add("*")
            Else
                Note_Name(Tk.Text)
                Parts.Add(Tk.Text)
            End If
            I += 1
            If I < T.Count AndAlso T(I).Is_Op(".") AndAlso I + 1 < T.Count Then
                If T(I + 1).Is_Op(".") AndAlso I + 2 < T.Count AndAlso T(I + 2).Is_Name Then
                    Parts.Add("") : I += 2 : Continue Do
                ElseIf T(I + 1).Is_Name OrElse T(I + 1).Is_Op("*") Then
                    I += 1 : Continue Do
                End If
            End If
            Exit Do
        Loop
        ' server.db.schema.obj / db.schema.obj / schema.obj; a #temporary table is the session's own.
        If Parts(Parts.Count - 1).StartsWith("#") Then Return Pg_Ident(Parts(Parts.Count - 1))
        If Parts.Count = 4 Then Parts.RemoveAt(0)
        If Parts.Count = 3 AndAlso Parts(1).Equals("sys", StringComparison.OrdinalIgnoreCase) AndAlso
            {"objects", "tables", "views", "procedures", "columns"}.Contains(Parts(2).ToLowerInvariant()) Then
            ' db.sys.tables: the catalog of another database.
            Return "sys." & Parts(2).ToLowerInvariant() & "_in('" & Parts(0).Replace("'", "''") & "') AS " & Parts(2).ToLowerInvariant()
        End If
        If Parts.Count = 3 AndAlso (Parts(1).Equals("sys", StringComparison.OrdinalIgnoreCase) OrElse Parts(1).Equals("information_schema", StringComparison.OrdinalIgnoreCase)) Then Parts.RemoveAt(0)
        If Parts.Count = 3 Then Parts.RemoveAt(1)
        If Parts.Count = 2 AndAlso Parts(0).Equals("dbo", StringComparison.OrdinalIgnoreCase) Then Parts.RemoveAt(0)
        Return String.Join(".", Parts.Select(Function(P) If(P = "*", P, Pg_Ident(P))))
    End Function

    ''' <summary>The PostgreSQL type for the T-SQL type at [A, B). In_Table gives citext for text types.</summary>
    Public Function Map_Type(ByVal A As Integer, ByVal B As Integer, ByVal In_Table As Boolean) As String
        If A >= B Then Return "text"
        Dim Name As String = T(A).Text.ToUpperInvariant()
        Dim Args As New List(Of String)
        If A + 1 < B AndAlso T(A + 1).Is_Op("(") Then
            For j As Integer = A + 2 To Math.Min(B, Match(A + 1)) - 1
                If Not T(j).Is_Op(",") Then Args.Add(T(j).Text.ToUpperInvariant())
            Next
        End If
        Select Case Name
            Case "INT", "INTEGER" : Return "integer"
            Case "BIGINT" : Return "bigint"
            ' TINYINT becomes smallint, so a column or variable accepts negatives and values above
            ' 255, which SQL Server's tinyint (0 to 255) rejects with an overflow error.
            Case "SMALLINT", "TINYINT" : Return "smallint"
            Case "BIT" : Return "boolean"
            Case "DECIMAL", "NUMERIC", "DEC"
                If Args.Count = 2 Then Return "numeric(" & Args(0) & "," & Args(1) & ")"
                If Args.Count = 1 Then Return "numeric(" & Args(0) & ",0)"
                Return "numeric(18,0)"
            Case "MONEY" : Return "numeric(19,4)"
            Case "SMALLMONEY" : Return "numeric(10,4)"
            Case "FLOAT", "DOUBLE" : Return "double precision"
            Case "REAL" : Return "real"
            ' All four date-time types share timestamp(3): DATETIME2 loses the digits beyond
            ' milliseconds that SQL Server keeps (up to seven), DATETIMEOFFSET loses its offset,
            ' and SMALLDATETIME is not rounded to the minute as in SQL Server.
            Case "DATETIME", "SMALLDATETIME", "DATETIME2", "DATETIMEOFFSET" : Return "timestamp(3)"
            Case "DATE" : Return "date"
            Case "TIME" : Return "time"
            Case "VARCHAR", "NVARCHAR", "CHAR", "NCHAR", "CHARACTER"
                ' In a table, a character type becomes citext with no length, so a value longer
                ' than the declared length is stored whole, where SQL Server rejects it as
                ' truncated data.
                If In_Table OrElse Args.Count = 0 OrElse Args(0) = "MAX" Then Return If(In_Table, "citext", "text")
                Return "varchar(" & Args(0) & ")"
            Case "TEXT", "NTEXT", "SYSNAME", "XML" : Return If(In_Table, "citext", "text")
            ' TIMESTAMP and ROWVERSION become a plain bytea column, which is not filled in or
            ' changed on each insert and update as SQL Server's rowversion is.
            Case "VARBINARY", "BINARY", "IMAGE", "TIMESTAMP", "ROWVERSION" : Return "bytea"
            Case "UNIQUEIDENTIFIER" : Return "uuid"
            Case Else : Return Name.ToLowerInvariant()
        End Select
    End Function
#End Region

#Region "Statements"
    ''' <summary>Rewrites the statement held in [A, B).</summary>
    Public Function Rewrite_Statement(ByVal A As Integer, ByVal B As Integer) As String
        Dim First As String = T(A).Up
        Dim Second As String = If(A + 1 < B, T(A + 1).Up, "")
        If First = "UPDATE" Then Return Rewrite_Update(A, B)
        If First = "DELETE" Then Return Rewrite_Delete(A, B)
        If First = "INSERT" Then Return Rewrite_Insert(A, B)
        If First = "CREATE" AndAlso Second = "TABLE" Then Return Rewrite_Create_Table(A, B)
        If First = "ALTER" AndAlso Second = "TABLE" Then Return Rewrite_Alter_Table(A, B)
        If (First = "CREATE" OrElse First = "ALTER") AndAlso Second = "VIEW" Then
            Dim J As Integer = A + 2
            Dim Name As String = Read_Chain(J)
            Dim As_At As Integer = Find_Word(J, B, "AS")
            ' ALTER VIEW drops and recreates the view, so it also succeeds for a view that does
            ' not exist, where SQL Server raises an error.
            Return If(First = "ALTER", "DROP VIEW IF EXISTS " & Name & "; ", "") & "CREATE VIEW " & Name & " AS " & Range(As_At + 1, B, False)
        End If
        If First = "CREATE" AndAlso (Second = "INDEX" OrElse Second = "UNIQUE" OrElse Second = "CLUSTERED" OrElse Second = "NONCLUSTERED") Then
            Dim Sb As New StringBuilder("CREATE ")
            Dim J As Integer = A + 1
            While J < B AndAlso Not T(J).Up = "INDEX"
                If T(J).Up = "UNIQUE" Then Sb.Append("UNIQUE ")
                J += 1
            End While
            Dim On_At As Integer = Find_Word(J, B, "ON")
            Dim Close_At As Integer = Match(On_At + 2)
            Dim Cols As New StringBuilder
            For k As Integer = On_At + 3 To Close_At - 1
                If T(k).Up <> "ASC" AndAlso T(k).Up <> "DESC" Then Cols.Append(If(T(k).Is_Name, Pg_Ident(T(k).Text), T(k).Text))
            Next
            Dim K2 As Integer = On_At + 1
            ' IF NOT EXISTS makes a second CREATE INDEX with the same name do nothing, while SQL
            ' Server raises an error; only the key columns up to the closing parenthesis are kept,
            ' so INCLUDE columns and a filter WHERE are dropped.
            Return Sb.ToString() & "INDEX IF NOT EXISTS " & Pg_Ident(T(J + 1).Text) & " ON " & Read_Chain(K2) & " (" & Cols.ToString() & ")"
        End If
        Return Range(A, B, True)
    End Function

    ''' <summary>An empty string given to a number or date column: SQL Server makes it 0 or 1900-01-01.</summary>
    Private Function Value_For(ByVal A As Integer, ByVal B As Integer, ByVal Table As String, ByVal Column As String, ByVal Ordinal As Integer) As String
        If B - A = 1 AndAlso T(A).Kind = Tok_Kind.Str AndAlso T(A).Text = "" AndAlso Table_Columns IsNot Nothing Then
            Dim Cols = Table_Columns(Table)
            If Cols IsNot Nothing Then
                Dim Cat As String = ""
                If Column IsNot Nothing Then
                    Cat = Cols.Where(Function(C) C.Key = Column.ToLowerInvariant()).Select(Function(C) C.Value).FirstOrDefault()
                ElseIf Ordinal < Cols.Count Then
                    Cat = Cols(Ordinal).Value
                End If
                If Cat = "N" Then Return "0"
                If Cat = "D" Then Return "'1900-01-01'"
                If Cat = "B" Then Return "false"
            End If
        End If
        Return Range(A, B, False)
    End Function

    Private Function Rewrite_Insert(ByVal A As Integer, ByVal B As Integer) As String
        Dim J As Integer = A + 1
        If T(J).Up = "INTO" Then J += 1
        Dim Target As String = Read_Chain(J)
        If J < B AndAlso T(J).Up = "WITH" Then J = Match(J + 1) + 1
        Dim Cols As List(Of String) = Nothing
        Dim Col_Text As String = ""
        If J < B AndAlso T(J).Is_Op("(") AndAlso T(J + 1).Up <> "SELECT" Then
            Dim M As Integer = Match(J)
            Cols = New List(Of String)
            For Each R In Split_Commas(J + 1, M)
                Note_Name(T(R(1) - 1).Text)
                Cols.Add(T(R(1) - 1).Text)
            Next
            Col_Text = " (" & String.Join(", ", Cols.Select(Function(C) Pg_Ident(C))) & ")"
            J = M + 1
        End If
        If J >= B OrElse T(J).Up <> "VALUES" Then Return "INSERT INTO " & Target & Col_Text & " " & Range(J, B, True)
        Dim Rows As New List(Of String)
        J += 1
        While J < B AndAlso T(J).Is_Op("(")
            Dim M As Integer = Match(J)
            Dim Vals As New List(Of String)
            Dim N As Integer = 0
            For Each R In Split_Commas(J + 1, M)
                Vals.Add(Value_For(R(0), R(1), Target, If(Cols IsNot Nothing AndAlso N < Cols.Count, Cols(N), Nothing), N))
                N += 1
            Next
            Rows.Add("(" & String.Join(", ", Vals) & ")")
            J = M + 1
            If J < B AndAlso T(J).Is_Op(",") Then J += 1
        End While
        Return "INSERT INTO " & Target & Col_Text & " VALUES " & String.Join(", ", Rows) & If(J < B, " " & Range(J, B, False), "")
    End Function

    Private Function Rewrite_Create_Table(ByVal A As Integer, ByVal B As Integer) As String
        Dim J As Integer = A + 2
        Dim Name As String = Read_Chain(J)
        Dim Close_At As Integer = Match(J)
        Dim Defs As New List(Of String)
        For Each R In Split_Commas(J + 1, Close_At)
            Dim D As String = Column_Def(R(0), R(1))
            If D <> "" Then Defs.Add(D)
        Next
        Return "CREATE " & If(T(A + 2).Text.StartsWith("#"), "TEMP ", "") & "TABLE " & Name & " (" & String.Join(", ", Defs) & ")"
    End Function

    ''' <summary>DECLARE @Name TABLE (..) as a temporary table; Open_At is the "(".</summary>
    Public Function Create_Table_Var(ByVal Name As String, ByVal Open_At As Integer) As String
        Dim Defs As New List(Of String)
        For Each R In Split_Commas(Open_At + 1, Match(Open_At))
            Dim D As String = Column_Def(R(0), R(1))
            If D <> "" Then Defs.Add(D)
        Next
        ' The table variable becomes a temporary table that lives for the session and is silently
        ' replaced on a second DECLARE, whereas SQL Server scopes a table variable to its batch
        ' and rejects declaring it twice.
        Return "DROP TABLE IF EXISTS " & Pg_Ident("@" & Name) & "; CREATE TEMP TABLE " & Pg_Ident("@" & Name) & " (" & String.Join(", ", Defs) & ")"
    End Function

    Private Function Rewrite_Alter_Table(ByVal A As Integer, ByVal B As Integer) As String
        Dim J As Integer = A + 2
        Dim Name As String = Read_Chain(J)
        If J < B AndAlso T(J).Up = "ADD" AndAlso J + 1 < B AndAlso Not {"CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK"}.Contains(T(J + 1).Up) Then
            Dim Adds As New List(Of String)
            For Each R In Split_Commas(J + 1, B)
                Adds.Add("ADD COLUMN " & Column_Def(R(0), R(1)))
            Next
            Return "ALTER TABLE " & Name & " " & String.Join(", ", Adds)
        End If
        If J + 1 < B AndAlso T(J).Up = "ALTER" AndAlso T(J + 1).Up = "COLUMN" Then
            Dim Col As String = Pg_Ident(T(J + 2).Text)
            Dim E As Integer = J + 3
            While E < B AndAlso Not {"NULL", "NOT", "COLLATE"}.Contains(T(E).Up) : E += 1 : End While
            Dim Ty As String = Map_Type(J + 3, E, True)
            Return "ALTER TABLE " & Name & " ALTER COLUMN " & Col & " TYPE " & Ty & " USING " & Col & "::" & Ty
        End If
        Return "ALTER TABLE " & Name & " " & Range(J, B, False)
    End Function

    ''' <summary>One column (or table constraint) of CREATE TABLE / ALTER TABLE ADD.</summary>
    Private Function Column_Def(ByVal A As Integer, ByVal B As Integer) As String
        Dim First As String = T(A).Up
        If {"CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX"}.Contains(First) Then
            Dim Pk_At As Integer = Find_Word(A, B, "PRIMARY", "UNIQUE")
            ' Table constraints other than PRIMARY KEY and UNIQUE (FOREIGN KEY, CHECK) are dropped
            ' here, so they are not enforced as they are in SQL Server.
            If Pk_At < 0 Then Return ""
            Dim Open_At As Integer = Pk_At + 1
            While Open_At < B AndAlso Not T(Open_At).Is_Op("(") : Open_At += 1 : End While
            Dim Cols As New List(Of String)
            For c As Integer = Open_At + 1 To Match(Open_At) - 1
                If T(c).Is_Name AndAlso T(c).Up <> "ASC" AndAlso T(c).Up <> "DESC" Then Cols.Add(Pg_Ident(T(c).Text))
            Next
            Return If(T(Pk_At).Up = "PRIMARY", "PRIMARY KEY", "UNIQUE") & " (" & String.Join(", ", Cols) & ")"
        End If
        Note_Name(T(A).Text)
        Dim Col As String = Pg_Ident(T(A).Text)
        ' A computed column (name AS expression) is left out of the table, while SQL Server
        ' creates it and computes its value.
        If A + 1 < B AndAlso T(A + 1).Up = "AS" Then Return ""
        Dim E As Integer = A + 1
        While E < B AndAlso Not (T(E).Kind = Tok_Kind.Word AndAlso Col_Def_Words.Contains(T(E).Up))
            E += 1
        End While
        Dim Sb As New StringBuilder(Col & " " & Map_Type(A + 1, E, True))
        Dim K As Integer = E
        While K < B
            Dim U As String = T(K).Up
            Select Case U
                Case "IDENTITY"
                    Dim Seed As String = "1", Inc As String = "1"
                    If K + 1 < B AndAlso T(K + 1).Is_Op("(") Then
                        Dim M As Integer = Match(K + 1)
                        Dim Args = Split_Commas(K + 2, M)
                        If Args.Count = 2 Then Seed = Range(Args(0)(0), Args(0)(1), False) : Inc = Range(Args(1)(0), Args(1)(1), False)
                        K = M
                    End If
                    ' GENERATED BY DEFAULT accepts explicit values for the identity column in any
                    ' INSERT, where SQL Server rejects them unless IDENTITY_INSERT is ON for the
                    ' table.
                    Sb.Append(" GENERATED BY DEFAULT AS IDENTITY (START WITH " & Seed & " INCREMENT BY " & Inc & ")")
                Case "NOT" : Sb.Append(" NOT")
                Case "NULL" : Sb.Append(" NULL")
                Case "DEFAULT"
                    Dim S As Integer = K + 1
                    Dim Ee As Integer = If(T(S).Is_Op("("), Match(S) + 1, S + 1)
                    If T(S).Kind = Tok_Kind.Word AndAlso Ee < B AndAlso T(Ee).Is_Op("(") Then Ee = Match(Ee) + 1
                    If T(S).Is_Op("-") Then Ee = S + 2
                    Sb.Append(" DEFAULT " & Range(S, Ee, False))
                    K = Ee - 1
                Case "CONSTRAINT" : K += 1
                Case "PRIMARY" : Sb.Append(" PRIMARY KEY") : K += 1
                Case "UNIQUE" : Sb.Append(" UNIQUE")
                ' The collation name after COLLATE is skipped, so the column's declared collation
                ' is not applied.
                Case "COLLATE" : K += 1
                ' CHECK and REFERENCES are skipped up to their closing parenthesis (and one ON
                ' action), so neither the check nor the foreign key is enforced, unlike in SQL
                ' Server.
                Case "CHECK", "REFERENCES"
                    While K + 1 < B AndAlso Not T(K + 1).Is_Op("(") : K += 1 : End While
                    K = Match(K + 1)
                    If U = "REFERENCES" AndAlso K + 1 < B AndAlso T(K + 1).Up = "ON" Then K += 3
            End Select
            K += 1
        End While
        Return Sb.ToString()
    End Function

    ''' <summary>
    ''' Finds the table behind alias Alias in the FROM sources [A, B); "" if it is not there.
    ''' </summary>
    Private Function Find_Source_Table(ByVal A As Integer, ByVal B As Integer, ByVal Alias_Name As String) As String
        Dim Stop_Words As String() = {"JOIN", "INNER", "LEFT", "RIGHT", "OUTER", "FULL", "CROSS", "ON", "AND", "OR", "WHERE", "WITH", "NOT", "AS", "APPLY"}
        Dim I As Integer = A
        Dim After_On As Boolean = False
        While I < B
            If T(I).Is_Op("(") Then I = Match(I) + 1 : Continue While
            If T(I).Up = "ON" Then After_On = True
            If T(I).Up = "JOIN" OrElse T(I).Is_Op(",") Then After_On = False
            If Not After_On AndAlso T(I).Is_Name AndAlso Not Stop_Words.Contains(T(I).Up) Then
                Dim Chain As String = Read_Chain(I)
                Dim Al As String = T(I - 1).Text
                If I < B AndAlso T(I).Up = "AS" Then I += 1
                If I < B AndAlso T(I).Is_Name AndAlso Not Stop_Words.Contains(T(I).Up) Then Al = T(I).Text : I += 1
                If Al.Equals(Alias_Name, StringComparison.OrdinalIgnoreCase) Then Return Chain
                Continue While
            End If
            I += 1
        End While
        Return ""
    End Function

    Private Function Set_List(ByVal A As Integer, ByVal B As Integer, ByVal Table As String) As String
        Dim Items As New List(Of String)
        For Each R In Split_Commas(A, B)
            Dim Eq As Integer = R(0)
            While Eq < R(1) AndAlso Not T(Eq).Is_Op("=") : Eq += 1 : End While
            If Eq >= R(1) Then Throw New ClsTsql_Error(102, 15, "Incorrect syntax near 'SET'.")
            Dim Col As String = T(Eq - 1).Text
            Note_Name(Col)
            Items.Add(Pg_Ident(Col) & " = " & Value_For(Eq + 1, R(1), Table, Col, -1))
        Next
        Return String.Join(", ", Items)
    End Function

    Private Function Rewrite_Update(ByVal A As Integer, ByVal B As Integer) As String
        Dim J As Integer = A + 1
        ' TOP is skipped, so the UPDATE changes every matching row, whereas SQL Server changes at
        ' most the given number of rows.
        If T(J).Up = "TOP" Then J = If(T(J + 1).Is_Op("("), Match(J + 1) + 1, J + 2)
        Dim Alias_Name As String = ""
        Dim Target As String
        Dim Tj As Integer = J
        Target = Read_Chain(J)
        Alias_Name = T(J - 1).Text
        Dim Set_At As Integer = Find_Word(J, B, "SET")
        If Set_At < 0 Then Throw New ClsTsql_Error(102, 15, "Incorrect syntax near '" & Alias_Name & "'.")
        Dim From_At As Integer = Find_Word(Set_At, B, "FROM")
        Dim Where_At As Integer = Find_Word(If(From_At > 0, From_At, Set_At), B, "WHERE")
        Dim Option_At As Integer = Find_Word(Set_At, B, "OPTION")
        If Option_At > 0 Then B = Option_At
        Dim Set_End As Integer = If(From_At > 0, From_At, If(Where_At > 0, Where_At, B))
        Dim Cond As String = If(Where_At > 0, Range(Where_At + 1, B, False), "")
        Dim Real As String = If(From_At > 0, Find_Source_Table(From_At + 1, If(Where_At > 0, Where_At, B), Alias_Name), "")
        Dim Sets As String = Set_List(Set_At + 1, Set_End, If(Real <> "", Real, Target))
        If From_At > 0 Then
            Dim Src_End As Integer = If(Where_At > 0, Where_At, B)
            Dim Sources As String = Range(From_At + 1, Src_End, False)
            If Real <> "" Then
                Return "UPDATE " & Real & " AS __u SET " & Sets & " FROM " & Sources & " WHERE __u.ctid = " & Pg_Ident(Alias_Name) & ".ctid" & If(Cond <> "", " AND (" & Cond & ")", "")
            End If
            Return "UPDATE " & Target & " SET " & Sets & " FROM " & Sources & If(Cond <> "", " WHERE " & Cond, "")
        End If
        Return "UPDATE " & Target & " SET " & Sets & If(Cond <> "", " WHERE " & Cond, "")
    End Function

    Private Function Rewrite_Delete(ByVal A As Integer, ByVal B As Integer) As String
        Dim J As Integer = A + 1
        ' TOP is skipped, so the DELETE removes every matching row, whereas SQL Server removes at
        ' most the given number of rows.
        If T(J).Up = "TOP" Then J = If(T(J + 1).Is_Op("("), Match(J + 1) + 1, J + 2)
        If T(J).Up = "FROM" Then J += 1
        Dim Target As String = Read_Chain(J)
        Dim Alias_Name As String = T(J - 1).Text
        If J < B AndAlso T(J).Up = "WITH" Then J = Match(J + 1) + 1
        Dim From_At As Integer = Find_Word(J, B, "FROM")
        Dim Where_At As Integer = Find_Word(J, B, "WHERE")
        Dim Cond As String = If(Where_At > 0, Range(Where_At + 1, B, False), "")
        If From_At > 0 Then
            Dim Src_End As Integer = If(Where_At > 0, Where_At, B)
            Dim Real As String = Find_Source_Table(From_At + 1, Src_End, Alias_Name)
            Dim Sources As String = Range(From_At + 1, Src_End, False)
            If Real <> "" Then
                Return "DELETE FROM " & Real & " AS __u USING " & Sources & " WHERE __u.ctid = " & Pg_Ident(Alias_Name) & ".ctid" & If(Cond <> "", " AND (" & Cond & ")", "")
            End If
            Return "DELETE FROM " & Target & " USING " & Sources & If(Cond <> "", " WHERE " & Cond, "")
        End If
        Return "DELETE FROM " & Target & " " & Range(J, B, False)
    End Function
#End Region

#Region "Expressions"
    ''' <summary>
    ''' Rewrites the tokens [A, B): names, functions, TOP, hints, FOR XML. Is_Top marks the statement's own
    ''' select list, whose unnamed columns come back without a name.
    ''' </summary>
    Public Function Range(ByVal A As Integer, ByVal B As Integer, ByVal Is_Top As Boolean) As String
        Dim Sb As New StringBuilder
        Dim Pending_Limit As String = Nothing
        Dim First_List As Integer() = Nothing, In_Union As Boolean
        Dim I As Integer = A
        While I < B
            Dim Tk = T(I)
            Select Case Tk.Kind
                Case Tok_Kind.Str
                    Emit(Sb, "'" & Tk.Text.Replace("'", "''") & "'" & If(Blank_Typed AndAlso Tk.Text = "", "::text", ""))
                    I += 1
                Case Tok_Kind.Num
                    If Tk.Text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
                        Emit(Sb, "'\x" & Tk.Text.Substring(2) & "'::bytea")
                    Else
                        Emit(Sb, Tk.Text)
                    End If
                    I += 1
                Case Tok_Kind.Var
                    Dim V As String = Tk.Text.Substring(1).ToLowerInvariant()
                    If Not Used_Vars.Contains(V) AndAlso Not (Table_Vars IsNot Nothing AndAlso Table_Vars.Contains(V)) Then Used_Vars.Add(V)
                    If Table_Vars IsNot Nothing AndAlso Table_Vars.Contains(V) Then
                        Emit(Sb, Pg_Ident("@" & V))
                    ElseIf I + 1 < B AndAlso T(I + 1).Up = "IS" AndAlso Var_Prefix = "@" Then
                        Emit(Sb, "CAST(@" & V & " AS text)")
                    Else
                        Emit(Sb, Var_Prefix & V)
                    End If
                    I += 1
                Case Tok_Kind.Sys_Var
                    ' With no Sys_Value, every @@ value becomes NULL, whereas SQL Server's
                    ' @@ROWCOUNT and @@ERROR always give an integer.
                    Emit(Sb, If(Sys_Value Is Nothing, "NULL", Sys_Value(Tk.Text.Substring(2).ToUpperInvariant())))
                    I += 1
                Case Tok_Kind.Op
                    If Tk.Text = "(" Then
                        Dim M As Integer = Match(I)
                        If I + 1 < M AndAlso T(I + 1).Kind = Tok_Kind.Word AndAlso Hint_Words.Contains(T(I + 1).Up) Then
                            I = M + 1 : Continue While
                        End If
                        Dim Xml_At As Integer = If(I + 1 < M AndAlso T(I + 1).Up = "SELECT", Find_Word(I + 1, M, "FOR"), -1)
                        If Xml_At > 0 AndAlso Xml_At + 1 < M AndAlso T(Xml_At + 1).Up = "XML" Then
                            Emit(Sb, "(" & For_Xml(I + 1, Xml_At, M) & ")")
                            I = M + 1
                            ' (..FOR XML PATH(''), TYPE).value('.', 'nvarchar(max)')
                            If I + 2 < B AndAlso T(I).Is_Op(".") AndAlso T(I + 1).Up = "VALUE" Then I = Match(I + 2) + 1
                            Continue While
                        End If
                        Dim P As Integer = If(M + 1 < B AndAlso T(M + 1).Up = "AS", M + 2, M + 1)
                        If P + 2 < B AndAlso T(I + 1).Up = "SELECT" AndAlso T(P).Is_Name AndAlso T(P + 1).Up = "PIVOT" AndAlso T(P + 2).Is_Op("(") Then
                            Emit(Sb, Pivot(I, P, B, I)) : Continue While
                        End If
                        Emit(Sb, "(" & Range(I + 1, M, False) & ")")
                        I = M + 1
                    ElseIf Tk.Text = "^" Then
                        Emit(Sb, "#") : I += 1
                    ElseIf Tk.Text = "!<" Then
                        Emit(Sb, ">=") : I += 1
                    ElseIf Tk.Text = "!>" Then
                        Emit(Sb, "<=") : I += 1
                    ElseIf Tk.Text = ";" Then
                        I += 1
                    Else
                        Emit(Sb, Tk.Text) : I += 1
                    End If
                Case Tok_Kind.Word, Tok_Kind.Quoted
                    Dim U As String = Tk.Up
                    If Tk.Kind = Tok_Kind.Word AndAlso I + 1 < B AndAlso T(I + 1).Is_Op("(") Then
                        Dim Fn As String = Func_Call(I, B)
                        If Fn IsNot Nothing Then
                            Emit(Sb, Fn) : I = Match(I + 1) + 1 : Continue While
                        End If
                    End If
                    Select Case U
                        Case "SELECT"
                            Emit(Sb, "SELECT")
                            I = Select_Head(I + 1, B, Sb, Pending_Limit, Is_Top AndAlso Not Top_Select_Done)
                            If First_List Is Nothing Then First_List = List_At
                            If Is_Top Then Top_Select_Done = True
                        Case "WITH"
                            If I + 2 < B AndAlso T(I + 1).Is_Op("(") AndAlso Hint_Words.Contains(T(I + 2).Up) Then
                                I = Match(I + 1) + 1
                            Else
                                Emit(Sb, "WITH") : I += 1
                            End If
                        ' LIKE becomes ILIKE, so the match is always case-insensitive; in SQL
                        ' Server it follows the collation, and a case-sensitive collation makes
                        ' LIKE case-sensitive.
                        Case "LIKE" : Emit(Sb, "ILIKE") : I += 1
                        Case "INTO"
                            Emit(Sb, If(I + 1 < B AndAlso T(I + 1).Text.StartsWith("#"), "INTO TEMP", "INTO")) : I += 1
                        Case "ORDER"
                            If I + 1 < B AndAlso T(I + 1).Up = "BY" Then
                                ' SQL Server sorts NULL as the lowest value.
                                Dim E As Integer = I + 2
                                Dim Depth As Integer = 0
                                While E < B
                                    If T(E).Is_Op("(") Then Depth += 1
                                    If T(E).Is_Op(")") Then Depth -= 1
                                    If Depth = 0 AndAlso {"FOR", "OPTION", "UNION", "EXCEPT", "INTERSECT", "OFFSET"}.Contains(T(E).Up) Then Exit While
                                    E += 1
                                End While
                                Dim Items As New List(Of String)
                                For Each R In Split_Commas(I + 2, E)
                                    Dim Desc As Boolean = T(R(1) - 1).Up = "DESC"
                                    Dim Out_Name As String = If(In_Union, Union_Order_Name(R(0), If(Desc OrElse T(R(1) - 1).Up = "ASC", R(1) - 1, R(1)), First_List), Nothing)
                                    Items.Add(If(Out_Name Is Nothing, Range(R(0), R(1), False), Out_Name & If(Desc, " DESC", "")) & If(Desc, " NULLS LAST", " NULLS FIRST"))
                                Next
                                Emit(Sb, "ORDER BY " & String.Join(", ", Items))
                                I = E
                            Else
                                Emit(Sb, Tk.Text) : I += 1
                            End If
                        Case "CROSS", "OUTER"
                            If I + 1 < B AndAlso T(I + 1).Up = "APPLY" Then
                                ' APPLY is a LATERAL join in PostgreSQL.
                                Dim J As Integer = I + 2
                                If T(J).Is_Op("(") Then
                                    J = Match(J) + 1
                                Else
                                    Read_Chain(J)
                                    If J < B AndAlso T(J).Is_Op("(") Then J = Match(J) + 1
                                End If
                                If J < B AndAlso T(J).Up = "AS" Then J += 1
                                If J < B AndAlso T(J).Is_Name AndAlso Not {"WHERE", "CROSS", "OUTER", "INNER", "LEFT", "JOIN", "ORDER", "GROUP"}.Contains(T(J).Up) Then J += 1
                                Emit(Sb, If(U = "CROSS", "CROSS JOIN LATERAL ", "LEFT JOIN LATERAL ") & Range(I + 2, J, False) & If(U = "OUTER", " ON true", ""))
                                I = J
                            Else
                                Emit(Sb, Tk.Text) : I += 1
                            End If
                        ' COLLATE and the collation name after it are dropped, so an explicit
                        ' collation in an expression has no effect.
                        Case "COLLATE" : I += 2
                        Case "OPTION"
                            If I + 1 < B AndAlso T(I + 1).Is_Op("(") Then I = Match(I + 1) + 1 Else Emit(Sb, "option") : I += 1
                        Case "FOR"
                            ' A FOR XML outside parentheses drops the rest of the range, so the
                            ' rows come back as ordinary columns instead of the single XML value
                            ' SQL Server returns.
                            If I + 1 < B AndAlso T(I + 1).Up = "XML" Then I = B Else Emit(Sb, "FOR") : I += 1
                        Case "CASE"
                            If Case_Numeric OrElse Blank_Typed Then
                                Dim E As Integer = Case_End(I, B)
                                Emit(Sb, Rewrite_Case(I, E))
                                I = E + 1
                            Else
                                Emit(Sb, Tk.Text) : I += 1
                            End If
                        Case "UNION", "EXCEPT", "INTERSECT"
                            If Pending_Limit IsNot Nothing Then Emit(Sb, "LIMIT " & Pending_Limit) : Pending_Limit = Nothing
                            Emit(Sb, U) : I += 1 : In_Union = True
                        Case Else
                            If Tk.Kind = Tok_Kind.Word AndAlso Not (I + 1 < B AndAlso T(I + 1).Is_Op(".")) Then
                                Note_Name(Tk.Text)
                                Dim Low As String = Tk.Text.ToLowerInvariant()
                                Emit(Sb, If((Pg_Reserved.Contains(Low) AndAlso Not Is_Keyword_Use(I, B)) OrElse Low.StartsWith("#"), Pg_Ident(Tk.Text), Tk.Text))
                                I += 1
                            Else
                                Emit(Sb, Read_Chain(I))
                            End If
                    End Select
            End Select
        End While
        If Pending_Limit IsNot Nothing Then Emit(Sb, "LIMIT " & Pending_Limit)
        Return Sb.ToString()
    End Function

    ''' <summary>
    ''' (SELECT ..) d PIVOT (agg(v) FOR p IN ([a], ..)) piv as a grouped select on the derived table: its
    ''' other columns are the keys, each IN item an agg(CASE WHEN p = 'a' THEN v END) column. Next_At is
    ''' set after the pivot's alias.
    ''' </summary>
    Private Function Pivot(ByVal Open_At As Integer, ByVal Alias_At As Integer, ByVal B As Integer, ByRef Next_At As Integer) As String
        Dim Close_At As Integer = Match(Alias_At + 2), Agg_At As Integer = Alias_At + 3
        Dim Arg_End As Integer = Match(Agg_At + 1)
        Dim In_At As Integer = Find_Word(Arg_End + 1, Close_At, "IN")
        Dim Pivot_Col As String = Range(Arg_End + 2, In_At, False), Value As String = Range(Agg_At + 2, Arg_End, False)
        Dim Keys As New List(Of String), Cols As New List(Of String)
        Dim S0 As Integer = If(T(Open_At + 2).Up = "DISTINCT", Open_At + 3, Open_At + 2)
        For Each R In Split_Commas(S0, Find_Word(S0, Match(Open_At), "FROM"))
            Dim Name As String = If(T(R(0) + 1).Is_Op("="), T(R(0)).Text, T(R(1) - 1).Text)
            If Not {T(Arg_End - 1).Text, T(In_At - 1).Text}.Contains(Name, StringComparer.OrdinalIgnoreCase) Then Keys.Add(Pg_Ident(Name))
        Next
        For Each R In Split_Commas(In_At + 2, Match(In_At + 1))
            Note_Name(T(R(0)).Text)
            Cols.Add(T(Agg_At).Text & "(CASE WHEN CAST(" & Pivot_Col & " AS text) = '" & T(R(0)).Text.Replace("'", "''") & "' THEN " & Value & " END) AS " & Pg_Ident(T(R(0)).Text))
        Next
        Next_At = Close_At + 1
        If Next_At < B AndAlso T(Next_At).Up = "AS" Then Next_At += 1
        Dim Piv As String = " AS __piv"
        If Next_At < B AndAlso T(Next_At).Is_Name AndAlso Not Select_List_End.Contains(T(Next_At).Up) Then Piv = " AS " & Pg_Ident(T(Next_At).Text) : Next_At += 1
        Return "(SELECT " & String.Join(", ", Keys.Concat(Cols)) & " FROM " & Range(Open_At, Alias_At + 1, False) &
            If(Keys.Count > 0, " GROUP BY " & String.Join(", ", Keys), "") & ")" & Piv
    End Function

    ''' <summary>The END of the CASE at I.</summary>
    Private Function Case_End(ByVal I As Integer, ByVal B As Integer) As Integer
        Dim Depth As Integer = 0, Case_Depth As Integer = 0
        For J As Integer = I To B - 1
            If T(J).Is_Op("(") Then Depth += 1
            If T(J).Is_Op(")") Then Depth -= 1
            If Depth = 0 AndAlso T(J).Up = "CASE" Then Case_Depth += 1
            If Depth = 0 AndAlso T(J).Up = "END" Then
                Case_Depth -= 1
                If Case_Depth = 0 Then Return J
            End If
        Next
        Return B - 1
    End Function

    ''' <summary>CASE [I, E] with its column results taken as numbers when a result is a number.</summary>
    Private Function Rewrite_Case(ByVal I As Integer, ByVal E As Integer) As String
        ' The parts: WHEN/THEN/ELSE and the ranges after them.
        Dim Marks As New List(Of Integer)
        Dim Depth As Integer = 0, Case_Depth As Integer = 0
        For J As Integer = I + 1 To E - 1
            If T(J).Is_Op("(") Then Depth += 1
            If T(J).Is_Op(")") Then Depth -= 1
            If Depth = 0 AndAlso T(J).Up = "CASE" Then Case_Depth += 1
            If Depth = 0 AndAlso T(J).Up = "END" Then Case_Depth -= 1
            If Depth = 0 AndAlso Case_Depth = 0 AndAlso {"WHEN", "THEN", "ELSE"}.Contains(T(J).Up) Then Marks.Add(J)
        Next
        Marks.Add(E)
        Dim Has_Number As Boolean = False
        For K As Integer = 0 To Marks.Count - 2
            If T(Marks(K)).Up <> "WHEN" AndAlso Marks(K + 1) - Marks(K) = 2 AndAlso T(Marks(K) + 1).Kind = Tok_Kind.Num Then Has_Number = True
        Next
        ' A result that is no string literal gives the type an empty string among the results takes.
        Dim Typed_Part As String = Nothing
        For K As Integer = 0 To Marks.Count - 2
            If Blank_Typed AndAlso Typed_Part Is Nothing AndAlso T(Marks(K)).Up <> "WHEN" AndAlso Not (Marks(K + 1) - Marks(K) = 2 AndAlso T(Marks(K) + 1).Kind = Tok_Kind.Str) Then
                Typed_Part = Range(Marks(K) + 1, Marks(K + 1), False)
            End If
        Next
        Dim Sb As New StringBuilder("CASE " & Range(I + 1, Marks(0), False))
        For K As Integer = 0 To Marks.Count - 2
            Dim A As Integer = Marks(K) + 1, Bb As Integer = Marks(K + 1)
            Dim Part As String = Range(A, Bb, False)
            If Case_Numeric AndAlso Has_Number AndAlso T(Marks(K)).Up <> "WHEN" AndAlso Is_Plain_Column(A, Bb) Then Part = "public.tsql_to_numeric(" & Part & ")"
            If Typed_Part IsNot Nothing AndAlso T(Marks(K)).Up <> "WHEN" AndAlso Bb - A = 1 AndAlso T(A).Kind = Tok_Kind.Str AndAlso T(A).Text = "" Then Part = "public.tsql_blank_as(" & Typed_Part & ")"
            Sb.Append(" " & T(Marks(K)).Up & " " & Part)
        Next
        Return Sb.ToString() & " END"
    End Function

    ''' <summary>Whether a word that PostgreSQL reserves is used as a keyword here, not as a name.</summary>
    Private Function Is_Keyword_Use(ByVal I As Integer, ByVal B As Integer) As Boolean
        Select Case T(I).Up
            Case "ANALYZE", "ANALYSE", "ARRAY", "ASYMMETRIC", "BOTH", "DEFERRABLE", "DO", "FREEZE", "ILIKE", "INITIALLY", "LATERAL", "LEADING",
                 "LIMIT", "LOCALTIME", "LOCALTIMESTAMP", "NOTNULL", "OFFSET", "ONLY", "OVERLAPS", "PLACING", "RETURNING", "SIMILAR", "SYMMETRIC",
                 "TRAILING", "VARIADIC", "VERBOSE", "WINDOW", "FALSE", "TRUE"
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' After SELECT: DISTINCT, TOP n (kept for a LIMIT at the end of this query) and the select list with
    ''' T-SQL aliases (a = x, x 'a'), assignments (@v = x) and, for the statement's own list, unnamed columns.
    ''' </summary>
    Private Function Select_Head(ByVal I As Integer, ByVal B As Integer, ByVal Sb As StringBuilder, ByRef Pending_Limit As String, ByVal Own_List As Boolean) As Integer
        If I < B AndAlso (T(I).Up = "DISTINCT" OrElse T(I).Up = "ALL") Then Emit(Sb, T(I).Up) : I += 1
        If I < B AndAlso T(I).Up = "TOP" Then
            If T(I + 1).Is_Op("(") Then
                Dim M As Integer = Match(I + 1)
                Pending_Limit = "(" & Range(I + 2, M, False) & ")"
                I = M + 1
            Else
                Pending_Limit = Range(I + 1, I + 2, False)
                I += 2
            End If
            ' PERCENT is skipped, so TOP n PERCENT keeps n rows rather than n percent of them;
            ' WITH TIES is skipped too, so rows tied with the last one are not added as in SQL
            ' Server.
            If I < B AndAlso T(I).Up = "PERCENT" Then I += 1
            If I + 1 < B AndAlso T(I).Up = "WITH" AndAlso T(I + 1).Up = "TIES" Then I += 2
        End If
        Dim E As Integer = I
        Dim Depth As Integer = 0
        While E < B
            If T(E).Is_Op("(") Then Depth += 1
            If T(E).Is_Op(")") Then Depth -= 1
            If Depth = 0 AndAlso T(E).Kind = Tok_Kind.Word AndAlso Select_List_End.Contains(T(E).Up) Then Exit While
            E += 1
        End While
        Dim Items As New List(Of String)
        Dim N As Integer = 0
        For Each R In Split_Commas(I, E)
            Dim S As Integer = R(0), F As Integer = R(1)
            N += 1
            If F - S >= 3 AndAlso T(S).Kind = Tok_Kind.Var AndAlso T(S + 1).Is_Op("=") Then
                Assign_Targets.Add(T(S).Text.Substring(1).ToLowerInvariant())
                Items.Add(Range(S + 2, F, False))
                Continue For
            End If
            If F - S >= 3 AndAlso (T(S).Is_Name OrElse T(S).Kind = Tok_Kind.Str) AndAlso T(S + 1).Is_Op("=") Then
                Note_Name(T(S).Text)
                Items.Add(Range(S + 2, F, False) & " AS " & Pg_Ident(T(S).Text))
                Continue For
            End If
            Dim Alias_Name As String = Nothing
            If F - S >= 2 AndAlso (T(F - 1).Is_Name OrElse T(F - 1).Kind = Tok_Kind.Str) Then
                Dim Prev = T(F - 2)
                If Prev.Up = "AS" Then
                    Alias_Name = T(F - 1).Text : F -= 2
                ElseIf Not Prev.Is_Op(".") AndAlso (Prev.Kind <> Tok_Kind.Op OrElse Prev.Text = ")") AndAlso T(F - 1).Up <> "END" AndAlso
                    Not (Prev.Kind = Tok_Kind.Word AndAlso {"CASE", "WHEN", "THEN", "ELSE", "AND", "OR", "NOT", "IS", "NULL", "DISTINCT", "LIKE", "IN"}.Contains(Prev.Up)) AndAlso
                    T(F - 1).Kind <> Tok_Kind.Str Then
                    Alias_Name = T(F - 1).Text : F -= 1
                End If
            End If
            Dim Expr As String = Range(S, F, False)
            If Alias_Name IsNot Nothing Then
                Note_Name(Alias_Name)
                Items.Add(Expr & " AS " & Pg_Ident(Alias_Name))
            ElseIf Own_List AndAlso Not Is_Plain_Column(S, F) Then
                Noname_Count += 1
                Items.Add(Expr & " AS " & Noname_Prefix & Noname_Count)
            Else
                Items.Add(Expr)
            End If
        Next
        Emit(Sb, String.Join(", ", Items))
        List_At = {I, E}
        Return E
    End Function

    ''' <summary>
    ''' The output name of the first select list's column that a UNION's ORDER BY item q.col (S..F) names, or
    ''' Nothing: SQL Server matches it to that column, PostgreSQL takes only the output column there.
    ''' </summary>
    Private Function Union_Order_Name(ByVal S As Integer, ByVal F As Integer, ByVal L As Integer()) As String
        If F - S <> 3 OrElse Not T(S + 1).Is_Op(".") OrElse L Is Nothing Then Return Nothing
        For Each R In Split_Commas(L(0), L(1))
            Dim C As Integer = If(R(0) + 2 < R(1) AndAlso T(R(0) + 1).Is_Op("."), R(0) + 2, R(0))
            Dim Rest As Integer = R(1) - C - 1
            If T(C).Is_Name AndAlso T(C).Text.Equals(T(S + 2).Text, StringComparison.OrdinalIgnoreCase) AndAlso
                (C = R(0) OrElse T(R(0)).Text.Equals(T(S).Text, StringComparison.OrdinalIgnoreCase)) AndAlso
                T(R(1) - 1).Is_Name AndAlso (Rest < 2 OrElse (Rest = 2 AndAlso T(C + 1).Up = "AS")) Then Return Pg_Ident(T(R(1) - 1).Text)
        Next
        Return Nothing
    End Function

    Private Function Is_Plain_Column(ByVal S As Integer, ByVal F As Integer) As Boolean
        For j As Integer = S To F - 1
            If Not (T(j).Is_Name OrElse T(j).Is_Op(".") OrElse T(j).Is_Op("*")) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' (SELECT x FROM .. [ORDER BY ..] FOR XML PATH('e')[, TYPE]) as a string_agg of the rows.
    ''' </summary>
    Private Function For_Xml(ByVal A As Integer, ByVal Xml_At As Integer, ByVal B As Integer) As String
        Dim Elem As String = ""
        Dim Path_At As Integer = Find_Word(Xml_At, B, "PATH")
        If Path_At > 0 AndAlso T(Path_At + 1).Is_Op("(") AndAlso T(Path_At + 2).Kind = Tok_Kind.Str Then Elem = T(Path_At + 2).Text
        Dim S0 As Integer = A + 1
        Dim Distinct As String = ""
        If T(S0).Up = "DISTINCT" Then Distinct = "DISTINCT " : S0 += 1
        Dim List_End As Integer = Find_Word(S0, Xml_At, "FROM")
        If List_End < 0 Then List_End = Xml_At
        Dim Order_At As Integer = Find_Word(S0, Xml_At, "ORDER")
        Dim Parts As New List(Of String)
        For Each R In Split_Commas(S0, List_End)
            Dim S As Integer = R(0), F As Integer = R(1)
            Dim Alias_Name As String = ""
            If F - S >= 3 AndAlso T(F - 2).Up = "AS" Then Alias_Name = T(F - 1).Text : F -= 2
            ' Values are joined as plain text: characters such as &, < and > are not encoded as
            ' entities, and a NULL under an alias gives an empty element, whereas SQL Server's FOR
            ' XML PATH escapes those characters and leaves out the element for NULL.
            Dim V As String = "COALESCE(CAST(" & Range(S, F, False) & " AS text), '')"
            If Alias_Name <> "" AndAlso Alias_Name <> "data()" AndAlso Alias_Name <> "*" Then V = "'<" & Alias_Name & ">' || " & V & " || '</" & Alias_Name & ">'"
            Parts.Add(V)
        Next
        Dim Row As String = String.Join(" || ", Parts)
        If Elem <> "" Then Row = "'<" & Elem & ">' || " & Row & " || '</" & Elem & ">'"
        ' The rows are made in a derived table (it may be DISTINCT or grouped), then joined in their order.
        Dim Order_Cols As New StringBuilder
        Dim Order_Keys As New List(Of String)
        If Order_At > 0 Then
            Dim K As Integer = 0
            For Each R In Split_Commas(Order_At + 2, Xml_At)
                Dim F As Integer = R(1)
                Dim Desc As Boolean = T(F - 1).Up = "DESC"
                If Desc OrElse T(F - 1).Up = "ASC" Then F -= 1
                K += 1
                If F - R(0) = 1 AndAlso T(R(0)).Kind = Tok_Kind.Num Then
                    Order_Keys.Add("__x" & If(Desc, " DESC NULLS LAST", " NULLS FIRST"))
                Else
                    Order_Cols.Append(", " & Range(R(0), F, False) & " AS __o" & K)
                    Order_Keys.Add("__o" & K & If(Desc, " DESC NULLS LAST", " NULLS FIRST"))
                End If
            Next
        End If
        Dim Tail_End As Integer = If(Order_At > 0, Order_At, Xml_At)
        Dim Inner As String = "SELECT " & Distinct & Row & " AS __x" & Order_Cols.ToString() & " " & If(List_End < Xml_At, Range(List_End, Tail_End, False), "")
        Return "SELECT string_agg(__x, ''" & If(Order_Keys.Count > 0, " ORDER BY " & String.Join(", ", Order_Keys), "") & ") FROM (" & Inner & ") __q"
    End Function

    ''' <summary>CAST as SQL Server does it: a number cast to an integer type is truncated, not rounded.</summary>
    Private Shared Function Cast_To(ByVal Expr As String, ByVal Ty As String) As String
        ' Every value cast to an integer type goes through numeric and trunc, so a string such as
        ' '2.7' becomes 2, where SQL Server fails to convert that string to int.
        If Ty = "integer" OrElse Ty = "bigint" OrElse Ty = "smallint" Then Return "CAST(trunc(CAST(" & Expr & " AS numeric)) AS " & Ty & ")"
        Return "CAST(" & Expr & " AS " & Ty & ")"
    End Function

    ''' <summary>
    ''' The T-SQL functions that need another form; Nothing for the rest (they are PostgreSQL functions
    ''' of the same name, set up by the stand-in).
    ''' </summary>
    Private Function Func_Call(ByVal I As Integer, ByVal B As Integer) As String
        Dim Name As String = T(I).Up
        Dim M As Integer = Match(I + 1)
        Dim Args As List(Of Integer()) = Split_Commas(I + 2, M)
        Dim Arg = Function(N As Integer) Range(Args(N)(0), Args(N)(1), False)
        Select Case Name
            Case "ISNULL"
                ' The result has the first argument's type, as in SQL Server (public.isnull converts the second).
                Dim Simple As Boolean = Args(0)(1) - Args(0)(0) = 1 AndAlso T(Args(0)(0)).Kind <> Tok_Kind.Word AndAlso T(Args(0)(0)).Kind <> Tok_Kind.Quoted
                ' ISNULL(x, '') = '' (or <> ''): SQL Server turns '' into 0 for a number x, so it holds for NULL and 0 alike.
                Dim Is_Blank = Function(N As Integer) N < B AndAlso T(N).Kind = Tok_Kind.Str AndAlso T(N).Text = ""
                If Args.Count = 2 AndAlso Args(1)(1) - Args(1)(0) = 1 AndAlso Is_Blank(Args(1)(0)) AndAlso M + 2 < B AndAlso
                   (T(M + 1).Is_Op("=") OrElse T(M + 1).Is_Op("<>") OrElse T(M + 1).Is_Op("!=")) AndAlso Is_Blank(M + 2) Then Return "public.isnull_blank(" & Arg(0) & ")"
                Return If(Simple, "COALESCE(", "public.isnull(") & Arg(0) & ", " & Arg(1) & ")"
            Case "IIF"
                Return "(CASE WHEN " & Arg(0) & " THEN " & Arg(1) & " ELSE " & Arg(2) & " END)"
            ' TRY_CAST and TRY_CONVERT are rewritten like CAST and CONVERT, so a failed conversion
            ' raises an error instead of giving NULL as in SQL Server.
            Case "CAST", "TRY_CAST"
                Dim As_At As Integer = M - 1
                While As_At > I AndAlso T(As_At).Up <> "AS" : As_At -= 1 : End While
                Return Cast_To(Range(I + 2, As_At, False), Map_Type(As_At + 1, M, False))
            Case "CONVERT", "TRY_CONVERT"
                Dim Ty As String = Map_Type(Args(0)(0), Args(0)(1), False)
                Dim Expr As String = Arg(1)
                Dim Base As String = T(Args(0)(0)).Up
                If Args.Count > 2 Then
                    Dim Style As String = Arg(2)
                    If Ty.StartsWith("varchar") OrElse Ty = "text" Then
                        Return If(Ty.StartsWith("varchar("), "left(tsql_fmt(" & Expr & ", " & Style & "), " & Ty.Substring(8).TrimEnd(")"c) & ")", "tsql_fmt(" & Expr & ", " & Style & ")")
                    End If
                    If Ty.StartsWith("timestamp") OrElse Ty = "date" Then
                        Return "CAST(tsql_to_datetime(CAST(" & Expr & " AS text), " & Style & ") AS " & Ty & ")"
                    End If
                End If
                Return Cast_To(Expr, Ty)
            Case "DATEADD", "DATEDIFF", "DATEPART", "DATENAME"
                Dim Unit As String = T(Args(0)(0)).Text.ToLowerInvariant()
                Dim Rest As New List(Of String)
                For N As Integer = 1 To Args.Count - 1 : Rest.Add(Arg(N)) : Next
                Return Name.ToLowerInvariant() & "('" & Unit & "', " & String.Join(", ", Rest) & ")"
            Case "COUNT", "COUNT_BIG"
                If M + 1 < T.Count AndAlso T(M + 1).Up = "OVER" Then Return Nothing
                Return "CAST(COUNT(" & Range(I + 2, M, False) & ") AS " & If(Name = "COUNT", "integer", "bigint") & ")"
            Case "SUM"
                ' SUM of int is int in SQL Server (bigint in PostgreSQL).
                Return "public.tsql_sum(" & Range(I + 2, M, False) & ")"
            Case "OPENROWSET"
                If T(I + 2).Up = "BULK" AndAlso T(I + 3).Kind = Tok_Kind.Str Then
                    Dim V As String = "__blob" & Blob_Files.Count
                    Blob_Files.Add(T(I + 3).Text)
                    Used_Vars.Add(V)
                    Return "(SELECT @" & V & " AS bulkcolumn)"
                End If
                Return Nothing
            ' chr gives any Unicode character, while SQL Server's CHAR returns NULL for a code
            ' outside 0 to 255.
            Case "CHAR", "NCHAR"
                Return "chr(" & Arg(0) & ")"
            Case "SUBSTRING"
                Return "substring(CAST(" & Arg(0) & " AS text), " & Arg(1) & ", " & Arg(2) & ")"
            Case "LEFT", "RIGHT"
                Return Name.ToLowerInvariant() & "(CAST(" & Arg(0) & " AS text), " & Arg(1) & ")"
            Case "REPLACE"
                Return "replace(CAST(" & Arg(0) & " AS text), " & Arg(1) & ", " & Arg(2) & ")"
            ' Only the function's name is passed on and any argument, such as IDENT_CURRENT's
            ' table name, is ignored, so the value cannot differ between tables as it does in SQL
            ' Server.
            Case "ERROR_MESSAGE", "ERROR_NUMBER", "ERROR_SEVERITY", "ERROR_STATE", "ERROR_LINE", "ERROR_PROCEDURE", "SCOPE_IDENTITY", "IDENT_CURRENT"
                Return If(Sys_Value Is Nothing, "NULL", Sys_Value(Name))
        End Select
        Return Nothing
    End Function
#End Region
End Class
