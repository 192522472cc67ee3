Imports System.IO

''' <summary>
''' Reads an ini file: [Section] lines, then Key=Value lines; ";" starts a comment line. Names
''' compare without regard to case, and spaces around keys and values are trimmed.
''' </summary>
Public Class IniFile

#Region "Declaration"
    Private Prop_Sections As New Dictionary(Of String, List(Of KeyValuePair(Of String, String)))(StringComparer.OrdinalIgnoreCase)
#End Region

    ''' <summary>
    ''' Reads File_Name. Merge False drops what an earlier Load read; a missing file leaves the
    ''' sections empty.
    ''' </summary>
    Public Sub Load(ByVal File_Name As String, ByVal Merge As Boolean)
        Dim Section As String = ""
        If Not Merge Then Prop_Sections.Clear()
        If Not File.Exists(File_Name) Then Exit Sub
        For Each Line As String In File.ReadAllLines(File_Name)
            Line = Line.Trim
            If Line = "" Or Line.StartsWith(";") Then Continue For
            If Line.StartsWith("[") And Line.EndsWith("]") Then
                Section = Line.Substring(1, Line.Length - 2).Trim
                If Not Prop_Sections.ContainsKey(Section) Then Prop_Sections.Add(Section, New List(Of KeyValuePair(Of String, String)))
            ElseIf Prop_Sections.ContainsKey(Section) Then
                Dim Pos As Integer = InStr(Line, "=")
                If Pos = 0 Then
                    Prop_Sections(Section).Add(New KeyValuePair(Of String, String)(Line, ""))
                Else
                    Prop_Sections(Section).Add(New KeyValuePair(Of String, String)(Left(Line, Pos - 1).Trim, Mid(Line, Pos + 1).Trim))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The value of Key in Section, or "" when either is missing.
    ''' </summary>
    Public Function GetKeyValue(ByVal Section As String, ByVal Key As String) As String
        For Each Item As KeyValuePair(Of String, String) In GetSection(Section)
            If String.Compare(Item.Key, Key, True) = 0 Then Return Item.Value
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The Key=Value lines of Section in file order; empty when the section is missing.
    ''' </summary>
    Public Function GetSection(ByVal Section As String) As List(Of KeyValuePair(Of String, String))
        If Prop_Sections.ContainsKey(Section) Then Return Prop_Sections(Section)
        Return New List(Of KeyValuePair(Of String, String))
    End Function

End Class
