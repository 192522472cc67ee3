' Stand-in for the vendor's cloud services (not the real ones, which can't be had here): one HTTP server on
' 127.0.0.1 that keeps what it is sent and answers from it. Pages (the programs' settings point at them):
'   /crm/...     the CRM API (API_Crm_URL): get_value, sync_master and uploads, loyalty, get_current_ip (ModCrm)
'   /imei/...    the version check and IMEI log (API_Imei_URL): getversion, logimei (ModImei)
'   /updates/... the update packages: PUT keeps one (with ?version=), GET downloads it (ModImei)
'   /sydarel/... the web catalogue of 016 (BPAL_Base_URL + BPAL_API_URL) (ModCatalogue)
'   /images/...  the images put on its FTP server (BPAL_Images_Path, API_WhatsApp_Image_URL) (ClsFtp_Server)
'   /checkip     the public-IP lookup (Public_IP_URL); /ifsc/<code> the IFSC lookup (ModLookups)
' Settings (App.config appSettings, each overridable by an environment variable): Port (CLOUDAPI_PORT),
' Ftp_Port (CLOUDAPI_FTP_PORT), Sql_Connection (CLOUDAPI_SQL), Cloud_Template (CLOUDAPI_TEMPLATE),
' Data_Folder (CLOUDAPI_DATA).
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Module ModMain

#Region "Settings"
    Public Port As Integer
    Public Ftp_Port As Integer
    Public Sql_Connection As String = ""
    Public Cloud_Template As String = ""
    Public Data_Folder As String = ""

    Private Function Setting(ByVal Key As String, ByVal Env As String, ByVal Def As String) As String
        Dim V As String = Environment.GetEnvironmentVariable(Env)
        If String.IsNullOrEmpty(V) Then V = ConfigurationManager.AppSettings(Key)
        If String.IsNullOrEmpty(V) Then V = Def
        Return V
    End Function
#End Region

    ''' <summary>An HTTP error status with its text, thrown by a page.</summary>
    Public Class ClsHttp_Error
        Inherits Exception
        Public ReadOnly Status_Code As Integer
        Public Sub New(ByVal Code As Integer, ByVal Message As String)
            MyBase.New(Message)
            Status_Code = Code
        End Sub
    End Class

    Sub Main()
        Port = CInt(Setting("Port", "CLOUDAPI_PORT", "18080"))
        Ftp_Port = CInt(Setting("Ftp_Port", "CLOUDAPI_FTP_PORT", "18021"))
        Sql_Connection = Setting("Sql_Connection", "CLOUDAPI_SQL", "Data Source=127.0.0.1,14330;Initial Catalog=master;User ID=sa;Password=StandIn_sa1")
        Cloud_Template = Setting("Cloud_Template", "CLOUDAPI_TEMPLATE", "Bpartner")
        Data_Folder = Setting("Data_Folder", "CLOUDAPI_DATA", Path.Combine(Path.GetTempPath(), "cloudapi"))
        Directory.CreateDirectory(Data_Folder)
        Dim Ftp As New ClsFtp_Server(Ftp_Port, Path.Combine(Data_Folder, "ftp"))
        Ftp.Start()
        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Listener.Start()
        Console.WriteLine("Cloud API stand-in on http://127.0.0.1:" & Port & "/ (FTP on " & Ftp_Port & ", data in " & Data_Folder & ")")
        Do
            Dim Ctx As HttpListenerContext = Listener.GetContext()
            ThreadPool.QueueUserWorkItem(AddressOf Serve, Ctx)
        Loop
    End Sub

#Region "Requests"
    ''' <summary>
    ''' Answers one request: the first part of the path picks the service, the last names the page.
    ''' A page gives a String (sent as UTF-8) or the bytes of a file.
    ''' </summary>
    Private Sub Serve(ByVal State As Object)
        Dim Ctx As HttpListenerContext = CType(State, HttpListenerContext)
        Dim Status As Integer = 200
        Dim Answer As Object
        Dim Parts() As String = Ctx.Request.Url.AbsolutePath.Trim("/"c).Split("/"c)
        Dim Page As String = Parts(Parts.Length - 1).ToLower
        Try
            Dim Body() As Byte
            Using Ms As New MemoryStream
                Ctx.Request.InputStream.CopyTo(Ms)
                Body = Ms.ToArray()
            End Using
            Select Case Parts(0).ToLower
                Case "crm" : Answer = ModCrm.Serve(Page, Read_Json(Body))
                Case "imei" : Answer = ModImei.Serve(Page, Body, "http://" & Ctx.Request.Url.Authority & "/")
                Case "updates" : Answer = ModImei.Serve_Update(Ctx.Request, String.Join("/", Parts, 1, Parts.Length - 1), Body)
                Case "sydarel" : Answer = ModCatalogue.Serve(Page, Read_Json(Body))
                Case "images" : Answer = ClsFtp_Server.Read_Image(Path.Combine(Data_Folder, "ftp"), String.Join("/", Parts, 1, Parts.Length - 1))
                Case "checkip" : Answer = ModLookups.Check_Ip(Ctx.Request)
                Case "ifsc" : Answer = ModLookups.Ifsc(Ctx.Request.HttpMethod, Page, Body)
                Case Else : Throw New ClsHttp_Error(404, "Not Found")
            End Select
        Catch ex As ClsHttp_Error
            Status = ex.Status_Code
            Answer = ex.Message
        Catch ex As Exception
            Status = 500
            Answer = ex.Message
            Console.Error.WriteLine(Ctx.Request.Url.AbsolutePath & ": " & ex.ToString())
        End Try
        Try
            Dim Data() As Byte = If(TypeOf Answer Is Byte(), CType(Answer, Byte()), Encoding.UTF8.GetBytes(CStr(Answer)))
            Ctx.Response.StatusCode = Status
            If TypeOf Answer Is String Then Ctx.Response.ContentType = If(CStr(Answer).StartsWith("{") OrElse CStr(Answer).StartsWith("["), "application/json", "text/html") & "; charset=utf-8"
            Ctx.Response.ContentLength64 = Data.Length
            Ctx.Response.OutputStream.Write(Data, 0, Data.Length)
            Ctx.Response.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>The JSON object of a request body; an empty body gives an empty object.</summary>
    Public Function Read_Json(ByVal Body() As Byte) As JObject
        Dim Text As String = Encoding.UTF8.GetString(Body).Trim()
        If Text = "" Then Return New JObject
        Try
            Return JObject.Parse(Text)
        Catch ex As JsonException
            Throw New ClsHttp_Error(400, "Body is not a JSON object: " & ex.Message)
        End Try
    End Function

    ''' <summary>The answer the programs read as a failure: status 0 with runtime_errmsg, error[] and sql[].</summary>
    Public Function Api_Error(ByVal Message As String, Optional ByVal Sql As String = "") As String
        Dim Reply As New JObject From {{"status", 0}, {"runtime_errmsg", Message}, {"error", New JArray(Message)}, {"sql", New JArray()}}
        If Sql <> "" Then CType(Reply("sql"), JArray).Add(Sql)
        Return Reply.ToString(Formatting.None)
    End Function

    ''' <summary>A JSON value as text; a missing or null one gives "".</summary>
    Public Function Str(ByVal Token As JToken) As String
        If Token Is Nothing OrElse Token.Type = JTokenType.Null Then Return ""
        Return Token.ToString()
    End Function

    ''' <summary>A name safe in a database or file name: letters, digits and "_".</summary>
    Public Function Safe_Name(ByVal Name As String) As String
        Return Text.RegularExpressions.Regex.Replace(Name & "", "[^A-Za-z0-9_]", "_")
    End Function
#End Region

End Module
