' Stand-in for the vendor's FTP host of the web catalogue (not the real one): a small FTP server on
' 127.0.0.1 (passive mode, any login) that keeps each file stored (STOR) under its root folder; its
' public_html folder is the web root, so /images/... of the HTTP server reads public_html/images/...
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class ClsFtp_Server

    Private ReadOnly Prop_Port As Integer
    Private ReadOnly Prop_Root As String

    Public Sub New(ByVal Port As Integer, ByVal Root As String)
        Prop_Port = Port
        Prop_Root = Directory.CreateDirectory(Root).FullName
    End Sub

    Public Sub Start()
        Dim Listener As New TcpListener(IPAddress.Loopback, Prop_Port)
        Listener.Start()
        Dim Worker As New Thread(Sub()
                                     Do
                                         Dim Client As TcpClient = Listener.AcceptTcpClient()
                                         ThreadPool.QueueUserWorkItem(AddressOf Serve, Client)
                                     Loop
                                 End Sub) With {.IsBackground = True}
        Worker.Start()
    End Sub

    ''' <summary>The bytes of a file under the web root's images folder (HTTP /images/...).</summary>
    Public Shared Function Read_Image(ByVal Root As String, ByVal Name As String) As Byte()
        Dim File_Path As String = Path.GetFullPath(Path.Combine(Root, "public_html", "images", Name))
        If Not File_Path.StartsWith(Path.GetFullPath(Root)) OrElse Not File.Exists(File_Path) Then Throw New ModMain.ClsHttp_Error(404, "Not Found")
        Return File.ReadAllBytes(File_Path)
    End Function

    ''' <summary>A path of the session as a file under the root.</summary>
    Private Function Local_Path(ByVal Cwd As String, ByVal Name As String) As String
        Dim Full As String = If(Name.StartsWith("/"), Name, Cwd.TrimEnd("/"c) & "/" & Name)
        Dim Result As String = Path.GetFullPath(Path.Combine(Prop_Root, Full.TrimStart("/"c)))
        If Not Result.StartsWith(Prop_Root) Then Throw New IOException("Outside the root")
        Return Result
    End Function

    Private Sub Serve(ByVal State As Object)
        Dim Client As TcpClient = CType(State, TcpClient)
        Dim Cwd As String = "/"
        Dim Data_Listener As TcpListener = Nothing
        Try
            Using Stream As NetworkStream = Client.GetStream()
                Dim Reader As New StreamReader(Stream, Encoding.UTF8)
                Dim Writer As New StreamWriter(Stream, New UTF8Encoding(False)) With {.AutoFlush = True, .NewLine = vbCrLf}
                Writer.WriteLine("220 Cloud FTP stand-in ready")
                Do
                    Dim Line As String = Reader.ReadLine()
                    If Line Is Nothing Then Exit Do
                    Dim Cmd As String = Line.Split(" "c)(0).ToUpper
                    Dim Arg As String = If(Line.Contains(" "), Line.Substring(Line.IndexOf(" ") + 1), "")
                    Try
                        Select Case Cmd
                            Case "USER" : Writer.WriteLine("331 Password please")
                            ' Any password is accepted with 230 here, whereas a real FTP host
                            ' checks the login and answers 530 when it fails.
                            Case "PASS" : Writer.WriteLine("230 Logged in")
                            Case "SYST" : Writer.WriteLine("215 UNIX Type: L8")
                            Case "FEAT" : Writer.WriteLine("211 No features")
                            Case "OPTS", "TYPE", "MODE", "STRU", "NOOP" : Writer.WriteLine("200 OK")
                            Case "PWD", "XPWD" : Writer.WriteLine("257 """ & Cwd & """ is the current directory")
                            Case "CWD"
                                ' A missing folder is created and CWD succeeds here, whereas a
                                ' standard FTP server answers 550 for a folder that does not
                                ' exist.
                                Cwd = If(Arg.StartsWith("/"), Arg, Cwd.TrimEnd("/"c) & "/" & Arg)
                                Directory.CreateDirectory(Local_Path("/", Cwd))
                                Writer.WriteLine("250 OK")
                            Case "MKD"
                                Directory.CreateDirectory(Local_Path(Cwd, Arg))
                                Writer.WriteLine("257 """ & Arg & """ created")
                            Case "PASV", "EPSV"
                                If Data_Listener IsNot Nothing Then Data_Listener.Stop()
                                Data_Listener = New TcpListener(IPAddress.Loopback, 0)
                                Data_Listener.Start()
                                Dim P As Integer = CType(Data_Listener.LocalEndpoint, IPEndPoint).Port
                                If Cmd = "PASV" Then Writer.WriteLine("227 Entering Passive Mode (127,0,0,1," & (P \ 256) & "," & (P Mod 256) & ")") Else Writer.WriteLine("229 Entering Extended Passive Mode (|||" & P & "|)")
                            Case "STOR", "RETR"
                                If Data_Listener Is Nothing Then
                                    Writer.WriteLine("425 Use PASV first")
                                    Continue Do
                                End If
                                Dim File_Path As String = Local_Path(Cwd, Arg)
                                If Cmd = "RETR" AndAlso Not File.Exists(File_Path) Then
                                    Writer.WriteLine("550 No such file")
                                    Continue Do
                                End If
                                Writer.WriteLine("150 Opening data connection")
                                Using Data_Client As TcpClient = Data_Listener.AcceptTcpClient(), Data_Stream As NetworkStream = Data_Client.GetStream()
                                    If Cmd = "STOR" Then
                                        Directory.CreateDirectory(Path.GetDirectoryName(File_Path))
                                        Using F As FileStream = File.Create(File_Path)
                                            Data_Stream.CopyTo(F)
                                        End Using
                                    Else
                                        Using F As FileStream = File.OpenRead(File_Path)
                                            F.CopyTo(Data_Stream)
                                        End Using
                                    End If
                                End Using
                                Data_Listener.Stop()
                                Data_Listener = Nothing
                                Writer.WriteLine("226 Transfer complete")
                            Case "SIZE"
                                Dim File_Path As String = Local_Path(Cwd, Arg)
                                If File.Exists(File_Path) Then Writer.WriteLine("213 " & New FileInfo(File_Path).Length) Else Writer.WriteLine("550 No such file")
                            Case "QUIT"
                                Writer.WriteLine("221 Bye")
                                Exit Do
                            ' Commands such as LIST, DELE or RNFR get 502 here, whereas a full FTP
                            ' server carries them out.
                            Case Else : Writer.WriteLine("502 Not implemented")
                        End Select
                    Catch ex As IOException
                        Writer.WriteLine("550 " & ex.Message)
                    End Try
                Loop
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("FTP: " & ex.Message)
        Finally
            If Data_Listener IsNot Nothing Then Data_Listener.Stop()
        End Try
    End Sub

End Class
