' Stand-in for the public lookups (not the real services): the public-IP page answers the address the
' request came from, as "Current IP Address: a.b.c.d"; the IFSC lookup answers the bank branch kept for
' the code (PUT/POST /ifsc/<code> with its JSON, e.g. {"BANK":"..","BRANCH":"..",..}), 404 "Not Found"
' for a code it does not have. Records are kept in <Data_Folder>/ifsc.
Imports System.IO
Imports System.Net
Imports System.Text

Public Module ModLookups

    Public Function Check_Ip(ByVal Request As HttpListenerRequest) As String
        Return "<html><head><title>Current IP Check</title></head><body>Current IP Address: " & Request.RemoteEndPoint.Address.ToString() & "</body></html>"
    End Function

    Public Function Ifsc(ByVal Method As String, ByVal Code As String, ByVal Body() As Byte) As String
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(Data_Folder, "ifsc")).FullName
        Dim File_Path As String = Path.Combine(Folder, Safe_Name(Code.ToUpper()) & ".json")
        If Method = "GET" Then
            If Not File.Exists(File_Path) Then Throw New ClsHttp_Error(404, """Not Found""")
            Return File.ReadAllText(File_Path)
        End If
        Dim Record = Read_Json(Body)
        Record("IFSC") = Code.ToUpper()
        File.WriteAllText(File_Path, Record.ToString(Newtonsoft.Json.Formatting.None))
        Return Record.ToString(Newtonsoft.Json.Formatting.None)
    End Function

End Module
