Module ModVersion
    Private Version_Major As Integer = 9
    Private Version_Minor As Integer = 0
    Private Version_Build As Integer = 1
    Private Version_Revision As Integer = 0

    Public Function Exe_Version() As String
        Return Version_Major & "." & Version_Minor & "." & Version_Build & "." & Version_Revision
    End Function


    Public Function Version_Convert(Optional ByVal Version_No As String = "") As Long
        Dim Ver_String As String = ""

        If Version_No = String.Empty Then
            Version_No = Exe_Version()
        End If

        For rec As Integer = 0 To Version_No.Split(".").ToArray.Count - 1
            Ver_String = Ver_String & Strings.Right(New String("0", 4) & Version_No.Split(".").ToArray()(rec), 4)
        Next

        Return Ver_String
    End Function
End Module
