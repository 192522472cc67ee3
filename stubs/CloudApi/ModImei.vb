' Stand-in for the vendor's version check, IMEI log and update server (not the real ones): releases are
' the packages PUT to /updates/<name>?version=<version> (kept in <Data_Folder>/updates); getversion.php
' answers the newest of them; logimei.php keeps each post in <Data_Folder>/logimei.log.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Module ModImei

    Private ReadOnly Log_Lock As New Object

    Private Function Updates_Folder() As String
        Return Directory.CreateDirectory(Path.Combine(Data_Folder, "updates")).FullName
    End Function

    Public Function Serve(ByVal Page As String, ByVal Body() As Byte, ByVal Base_Url As String) As String
        Select Case Page
            Case "getversion.php"
                ' [{new, updatespath, relnotespath}] of the highest version kept; [] when none is.
                Dim Newest As String = ""
                Dim Newest_Version As Version = Nothing
                For Each F In Directory.GetFiles(Updates_Folder(), "*.version")
                    Dim V As Version = Nothing
                    If Version.TryParse(File.ReadAllText(F).Trim(), V) AndAlso (Newest_Version Is Nothing OrElse V > Newest_Version) Then
                        Newest_Version = V
                        Newest = Path.GetFileNameWithoutExtension(F)
                    End If
                Next
                If Newest = "" Then Return "[]"
                Dim Notes As String = If(File.Exists(Path.Combine(Updates_Folder(), Newest & ".txt")), Base_Url & "updates/" & Newest & ".txt", "")
                Return New JArray(New JObject From {{"new", Newest_Version.ToString()}, {"updatespath", Base_Url & "updates/" & Newest}, {"relnotespath", Notes}}).ToString(Formatting.None)
            Case "logimei.php"
                Dim Req As JObject = Read_Json(Body)
                SyncLock Log_Lock
                    File.AppendAllText(Path.Combine(Data_Folder, "logimei.log"), Req.ToString(Formatting.None) & vbLf)
                End SyncLock
                Return New JObject From {{"status", 1}, {"shopid", Req("shopid")}, {"ipaddress", Req("ipaddress")}}.ToString(Formatting.None)
            Case Else
                Throw New ClsHttp_Error(404, "Not Found")
        End Select
    End Function

    ''' <summary>
    ''' /updates/&lt;name&gt;: PUT (or POST) keeps the body as that package, with ?version= making it a
    ''' release that getversion.php offers; GET downloads it.
    ''' </summary>
    Public Function Serve_Update(ByVal Request As HttpListenerRequest, ByVal Name As String, ByVal Body() As Byte) As Object
        Name = Path.GetFileName(Name)
        If Name = "" Then Throw New ClsHttp_Error(404, "Not Found")
        Dim File_Path As String = Path.Combine(Updates_Folder(), Name)
        If Request.HttpMethod = "GET" Then
            If Not File.Exists(File_Path) Then Throw New ClsHttp_Error(404, "Not Found")
            Return File.ReadAllBytes(File_Path)
        End If
        File.WriteAllBytes(File_Path, Body)
        If Request.QueryString("version") & "" <> "" Then File.WriteAllText(File_Path & ".version", Request.QueryString("version"))
        Return New JObject From {{"status", 1}, {"bytes", Body.Length}}.ToString(Formatting.None)
    End Function

End Module
