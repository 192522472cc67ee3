' Stand-in for SQL Server (not the real product): the T-SQL tokenizer of the SQL Server stand-in.
Imports System.Text

Public Enum Tok_Kind
    Word
    Quoted
    Str
    Num
    Var
    Sys_Var
    Op
End Enum

''' <summary>
''' One T-SQL token. Words keep their spelling; Quoted holds the name inside [..] or "..";
''' Str holds the text of a string literal (N'..' too), unescaped.
''' </summary>
Public Class ClsTsql_Token
    Public Kind As Tok_Kind
    Public Text As String
    Public Pos As Integer

    Public Sub New(ByVal K As Tok_Kind, ByVal T As String, ByVal P As Integer)
        Kind = K : Text = T : Pos = P
    End Sub

    ''' <summary>The upper-case word, or "" for other tokens.</summary>
    Public ReadOnly Property Up As String
        Get
            Return If(Kind = Tok_Kind.Word, Text.ToUpperInvariant(), "")
        End Get
    End Property

    Public Function Is_Op(ByVal S As String) As Boolean
        Return Kind = Tok_Kind.Op AndAlso Text = S
    End Function

    ''' <summary>A name: a word or a quoted name.</summary>
    Public ReadOnly Property Is_Name As Boolean
        Get
            Return Kind = Tok_Kind.Word OrElse Kind = Tok_Kind.Quoted
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

Public Module ModTsql_Lexer

    ''' <summary>
    ''' Splits T-SQL into tokens, leaving out blanks and comments.
    ''' </summary>
    Public Function Tokenize(ByVal Sql As String) As List(Of ClsTsql_Token)
        Dim L As New List(Of ClsTsql_Token)
        Dim i As Integer = 0
        Dim N As Integer = Sql.Length
        While i < N
            Dim C As Char = Sql(i)
            If Char.IsWhiteSpace(C) Then
                i += 1
            ElseIf C = "-"c AndAlso i + 1 < N AndAlso Sql(i + 1) = "-"c Then
                While i < N AndAlso Sql(i) <> vbLf : i += 1 : End While
            ElseIf C = "/"c AndAlso i + 1 < N AndAlso Sql(i + 1) = "*"c Then
                Dim Depth As Integer = 0
                Do
                    If i + 1 < N AndAlso Sql(i) = "/"c AndAlso Sql(i + 1) = "*"c Then
                        Depth += 1 : i += 2
                    ElseIf i + 1 < N AndAlso Sql(i) = "*"c AndAlso Sql(i + 1) = "/"c Then
                        Depth -= 1 : i += 2
                    Else
                        i += 1
                    End If
                Loop While Depth > 0 AndAlso i < N
            ElseIf C = "'"c OrElse ((C = "N"c OrElse C = "n"c) AndAlso i + 1 < N AndAlso Sql(i + 1) = "'"c) Then
                Dim Start As Integer = i
                If C <> "'"c Then i += 1
                i += 1
                Dim Sb As New StringBuilder
                While i < N
                    If Sql(i) = "'"c Then
                        If i + 1 < N AndAlso Sql(i + 1) = "'"c Then
                            Sb.Append("'"c) : i += 2
                        Else
                            i += 1 : Exit While
                        End If
                    Else
                        Sb.Append(Sql(i)) : i += 1
                    End If
                End While
                L.Add(New ClsTsql_Token(Tok_Kind.Str, Sb.ToString(), Start))
            ElseIf C = "["c Then
                Dim Start As Integer = i
                Dim Sb As New StringBuilder
                i += 1
                While i < N
                    If Sql(i) = "]"c Then
                        If i + 1 < N AndAlso Sql(i + 1) = "]"c Then
                            Sb.Append("]"c) : i += 2
                        Else
                            i += 1 : Exit While
                        End If
                    Else
                        Sb.Append(Sql(i)) : i += 1
                    End If
                End While
                L.Add(New ClsTsql_Token(Tok_Kind.Quoted, Sb.ToString(), Start))
            ElseIf C = """"c Then
                Dim Start As Integer = i
                ' A doubled "" inside a double-quoted name ends the name here, while SQL Server
                ' reads it as one quote character; with QUOTED_IDENTIFIER OFF, SQL Server also
                ' treats "..." as a string literal, which this stub never does.
                Dim E As Integer = Sql.IndexOf(""""c, i + 1)
                If E < 0 Then E = N
                L.Add(New ClsTsql_Token(Tok_Kind.Quoted, Sql.Substring(i + 1, E - i - 1), Start))
                i = E + 1
            ElseIf Char.IsDigit(C) OrElse (C = "."c AndAlso i + 1 < N AndAlso Char.IsDigit(Sql(i + 1))) Then
                Dim Start As Integer = i
                If C = "0"c AndAlso i + 1 < N AndAlso (Sql(i + 1) = "x"c OrElse Sql(i + 1) = "X"c) Then
                    i += 2
                    While i < N AndAlso Uri.IsHexDigit(Sql(i)) : i += 1 : End While
                Else
                    While i < N AndAlso (Char.IsDigit(Sql(i)) OrElse Sql(i) = "."c) : i += 1 : End While
                    If i < N AndAlso (Sql(i) = "e"c OrElse Sql(i) = "E"c) AndAlso i + 1 < N AndAlso (Char.IsDigit(Sql(i + 1)) OrElse Sql(i + 1) = "-"c OrElse Sql(i + 1) = "+"c) Then
                        i += 2
                        While i < N AndAlso Char.IsDigit(Sql(i)) : i += 1 : End While
                    End If
                End If
                L.Add(New ClsTsql_Token(Tok_Kind.Num, Sql.Substring(Start, i - Start), Start))
            ElseIf C = "@"c Then
                Dim Start As Integer = i
                Dim Kind As Tok_Kind = Tok_Kind.Var
                i += 1
                If i < N AndAlso Sql(i) = "@"c Then Kind = Tok_Kind.Sys_Var : i += 1
                While i < N AndAlso (Char.IsLetterOrDigit(Sql(i)) OrElse Sql(i) = "_"c OrElse Sql(i) = "#"c OrElse Sql(i) = "$"c OrElse Sql(i) = "@"c) : i += 1 : End While
                L.Add(New ClsTsql_Token(Kind, Sql.Substring(Start, i - Start), Start))
            ElseIf Char.IsLetter(C) OrElse C = "_"c OrElse C = "#"c Then
                Dim Start As Integer = i
                While i < N AndAlso (Char.IsLetterOrDigit(Sql(i)) OrElse Sql(i) = "_"c OrElse Sql(i) = "#"c OrElse Sql(i) = "$"c OrElse Sql(i) = "@"c) : i += 1 : End While
                L.Add(New ClsTsql_Token(Tok_Kind.Word, Sql.Substring(Start, i - Start), Start))
            Else
                Dim Two As String = If(i + 1 < N, Sql.Substring(i, 2), "")
                If Two = "<>" OrElse Two = "!=" OrElse Two = ">=" OrElse Two = "<=" OrElse Two = "!<" OrElse Two = "!>" OrElse Two = "+=" OrElse Two = "-=" OrElse Two = "*=" OrElse Two = "/=" OrElse Two = "::" Then
                    L.Add(New ClsTsql_Token(Tok_Kind.Op, Two, i)) : i += 2
                Else
                    L.Add(New ClsTsql_Token(Tok_Kind.Op, C.ToString(), i)) : i += 1
                End If
            End If
        End While
        Return L
    End Function

    ''' <summary>
    ''' Splits a script into batches at lines holding only GO.
    ''' </summary>
    Public Function Split_Batches(ByVal Script As String) As List(Of String)
        Dim Batches As New List(Of String)
        Dim Sb As New StringBuilder
        For Each Line In Script.Replace(vbCrLf, vbLf).Split(ChrW(10))
            ' Only a bare GO splits batches here; the count form GO 5, which sqlcmd and SSMS
            ' accept to run a batch that many times, is not recognized and stays in the batch
            ' text.
            If Line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                If Sb.ToString().Trim() <> "" Then Batches.Add(Sb.ToString())
                Sb.Clear()
            Else
                Sb.Append(Line).Append(vbLf)
            End If
        Next
        If Sb.ToString().Trim() <> "" Then Batches.Add(Sb.ToString())
        Return Batches
    End Function
End Module
