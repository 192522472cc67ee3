' Stand-in for the messaging and payment providers (not the real services, which can't be had here): one
' HTTP server on 127.0.0.1 that keeps what it is sent and answers from it. Pages (Sms_Config and
' Api_Config_Head rows point at them):
'   /sms/send?...     the SMS gateway (Sms_Url, Sms_Url_Promo): any query; the number is to= or mobile=,
'                     the text msg= or text=, the user uid= or user=; /sms/balance?uid= the credits left
'   /whatsapp         the WhatsApp provider: {shopid, data:[{refno, ...}]}, each message answered by refno
'   /partner/<name>   the partner API of 008's bill and loyalty posts (key=value&...): answers the
'                     customer's custcode, one per mobile= (or custmobile=) number
'   /razorpay/...     /pinelabs/...  the card terminals (ModTerminals)
'   /<service>/messages  what the service was sent, as JSON (for a test to read back)
' Settings (App.config appSettings, each overridable by an environment variable): Port (SMSGATEWAY_PORT),
' Sms_Credits (SMSGATEWAY_CREDITS), Data_Folder (SMSGATEWAY_DATA).
Imports System.Collections.Specialized
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Web
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Module ModMain

#Region "Settings"
    Public Port As Integer
    Public Sms_Credits As Integer
    Public Data_Folder As String = ""

    Private Function Setting(ByVal Key As String, ByVal Env As String, ByVal Def As String) As String
        Dim V As String = Environment.GetEnvironmentVariable(Env)
        If String.IsNullOrEmpty(V) Then V = ConfigurationManager.AppSettings(Key)
        If String.IsNullOrEmpty(V) Then V = Def
        Return V
    End Function
#End Region

    ''' <summary>What each service was sent, in order: sms, whatsapp, partner, razorpay, pinelabs.</summary>
    Public ReadOnly Kept As New Dictionary(Of String, JArray)
    Private ReadOnly Keep_Lock As New Object

    Sub Main()
        Port = CInt(Setting("Port", "SMSGATEWAY_PORT", "18081"))
        Sms_Credits = CInt(Setting("Sms_Credits", "SMSGATEWAY_CREDITS", "1000"))
        Data_Folder = Setting("Data_Folder", "SMSGATEWAY_DATA", Path.Combine(Path.GetTempPath(), "smsgateway"))
        Directory.CreateDirectory(Data_Folder)
        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Listener.Start()
        Console.WriteLine("SMS gateway stand-in on http://127.0.0.1:" & Port & "/ (logs in " & Data_Folder & ")")
        Do
            Dim Ctx As HttpListenerContext = Listener.GetContext()
            ThreadPool.QueueUserWorkItem(AddressOf Serve, Ctx)
        Loop
    End Sub

#Region "Requests"
    Private Sub Serve(ByVal State As Object)
        Dim Ctx As HttpListenerContext = CType(State, HttpListenerContext)
        Dim Status As Integer = 200
        Dim Answer As String
        Dim Parts() As String = Ctx.Request.Url.AbsolutePath.Trim("/"c).ToLower.Split("/"c)
        Try
            Dim Body As String
            Using Rd As New StreamReader(Ctx.Request.InputStream, Encoding.UTF8)
                Body = Rd.ReadToEnd()
            End Using
            Dim Page As String = If(Parts.Length > 1, Parts(1), "")
            If Page = "messages" Then
                SyncLock Keep_Lock
                    Answer = If(Kept.ContainsKey(Parts(0)), Kept(Parts(0)).ToString(Formatting.None), "[]")
                End SyncLock
            Else
                Select Case Parts(0)
                    Case "sms" : Answer = Sms(Page, Ctx.Request.QueryString)
                    Case "whatsapp" : Answer = WhatsApp(Body)
                    Case "partner" : Answer = Partner(Page, Body)
                    Case "razorpay", "pinelabs" : Answer = ModTerminals.Serve(Parts(0), String.Join("/", Parts, 1, Parts.Length - 1), Body, Ctx.Request.QueryString)
                    Case Else : Throw New KeyNotFoundException("Not Found")
                End Select
            End If
        Catch ex As KeyNotFoundException
            Status = 404
            Answer = ex.Message
        Catch ex As Exception
            Status = 500
            Answer = "Error : " & ex.Message
            Console.Error.WriteLine(Ctx.Request.Url.AbsolutePath & ": " & ex.ToString())
        End Try
        Try
            Dim Data() As Byte = Encoding.UTF8.GetBytes(Answer)
            Ctx.Response.StatusCode = Status
            Ctx.Response.ContentType = If(Answer.StartsWith("{") OrElse Answer.StartsWith("["), "application/json", "text/plain") & "; charset=utf-8"
            Ctx.Response.ContentLength64 = Data.Length
            Ctx.Response.OutputStream.Write(Data, 0, Data.Length)
            Ctx.Response.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Keeps one record of a service (in memory and a line of &lt;service&gt;.log); gives its number from 1.</summary>
    Public Function Keep(ByVal Service As String, ByVal Record As JObject) As Integer
        SyncLock Keep_Lock
            If Not Kept.ContainsKey(Service) Then Kept(Service) = New JArray()
            Kept(Service).Add(Record)
            File.AppendAllText(Path.Combine(Data_Folder, Service & ".log"), Record.ToString(Formatting.None) & vbLf)
            Return Kept(Service).Count
        End SyncLock
    End Function

    Public Function Kept_Of(ByVal Service As String) As List(Of JObject)
        SyncLock Keep_Lock
            Return If(Kept.ContainsKey(Service), Kept(Service).OfType(Of JObject)().ToList(), New List(Of JObject))
        End SyncLock
    End Function

    ''' <summary>A JSON value as text; a missing or null one gives "".</summary>
    Public Function Str(ByVal Token As JToken) As String
        If Token Is Nothing OrElse Token.Type = JTokenType.Null Then Return ""
        Return Token.ToString()
    End Function

    ''' <summary>The first of the named query or form values that is there.</summary>
    Private Function First_Of(ByVal Values As NameValueCollection, ByVal ParamArray Names() As String) As String
        For Each N In Names
            If Values(N) IsNot Nothing Then Return Values(N)
        Next
        Return ""
    End Function
#End Region

#Region "Services"
    ''' <summary>send: keeps the message and answers its id; balance: the user's credits less the messages sent.</summary>
    Private Function Sms(ByVal Page As String, ByVal Query As NameValueCollection) As String
        Dim User As String = First_Of(Query, "uid", "user", "username")
        Select Case Page
            Case "send"
                Dim Mobile As String = First_Of(Query, "to", "mobile", "mobileno")
                If Mobile = "" Then Return "Error : no mobile number"
                Dim Record As New JObject From {{"user", User}, {"mobile", Mobile}, {"message", First_Of(Query, "msg", "text", "message")}}
                For Each Key As String In Query.Keys
                    If Key IsNot Nothing AndAlso Record(Key) Is Nothing Then Record(Key) = Query(Key)
                Next
                Return "Sent to " & Mobile & ", message id " & Keep("sms", Record)
            Case "balance"
                Return "Balance : " & (Sms_Credits - Kept_Of("sms").Where(Function(R) Str(R("user")) = User).Count())
            Case Else
                Throw New KeyNotFoundException("Not Found")
        End Select
    End Function

    ''' <summary>Keeps each message of the batch and answers {data:[{refno, result:{status, data}}]}.</summary>
    Private Function WhatsApp(ByVal Body As String) As String
        Dim Batch As JObject = JObject.Parse(Body)
        Dim Results As New JArray
        For Each Message As JObject In If(TryCast(Batch("data"), JArray), New JArray())
            Dim Record As JObject = CType(Message.DeepClone(), JObject)
            Record("shopid") = Batch("shopid")
            Dim Id As Integer = Keep("whatsapp", Record)
            Results.Add(New JObject From {{"refno", Message("refno")}, {"result", New JObject From {{"status", 1}, {"data", "Queued as message " & Id}}}})
        Next
        Return New JObject From {{"data", Results}}.ToString(Formatting.None)
    End Function

    ''' <summary>
    ''' Keeps the post (key=value&amp;... or JSON) and answers the customer's custcode: the one given
    ''' before to the same mobile number, else a new one.
    ''' </summary>
    Private Function Partner(ByVal Page As String, ByVal Body As String) As String
        Dim Record As JObject
        If Body.TrimStart().StartsWith("{") Then
            Record = JObject.Parse(Body)
        Else
            Record = New JObject
            Dim Form As NameValueCollection = HttpUtility.ParseQueryString(Body)
            For Each Key As String In Form.Keys
                If Key IsNot Nothing Then Record(Key) = Form(Key)
            Next
        End If
        Dim Mobile As String = Str(If(Record("mobile"), Record("custmobile")))
        Dim Same = Kept_Of("partner").FirstOrDefault(Function(R) Mobile <> "" AndAlso Str(If(R("mobile"), R("custmobile"))) = Mobile)
        Dim Cust_Code As String = If(Same Is Nothing, CStr(Kept_Of("partner").Select(Function(R) Str(R("custcode"))).Distinct().Count() + 1000), Str(Same("custcode")))
        Record("page") = Page
        Record("custcode") = Cust_Code
        Keep("partner", Record)
        Return New JObject From {{"status", 1}, {"custcode", Cust_Code}}.ToString(Formatting.None)
    End Function
#End Region

End Module
