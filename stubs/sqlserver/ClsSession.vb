' Stand-in for SQL Server (not the real product): one client connection of the SQL Server stand-in.
' It logs the client in, reads its requests (SQL batch, RPC, transaction manager, attention) and
' runs the T-SQL through ClsExecutor on PostgreSQL.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Class ClsSession
    Private Client As TcpClient
    Private Net As NetworkStream
    Private Rd As ClsTds_Reader
    Private Wr As ClsTds_Writer
    Private Exe As ClsExecutor
    Private Login_Db As String = "master"

    Public Sub New(ByVal Tcp As TcpClient)
        Client = Tcp
    End Sub

    ''' <summary>Serves the client until it disconnects.</summary>
    Public Sub Run()
        Try
            Client.NoDelay = True
            Net = Client.GetStream()
            Rd = New ClsTds_Reader(Net)
            Wr = New ClsTds_Writer(Net)
            Dim Msg_Type As Integer
            Dim Payload As Byte() = Rd.Read_Message(Msg_Type)
            If Payload Is Nothing Then Return
            If Msg_Type = &H12 Then
                Send_Prelogin()
                Payload = Rd.Read_Message(Msg_Type)
                If Payload Is Nothing Then Return
            End If
            If Msg_Type <> &H10 OrElse Not Login(Payload) Then Return
            Do
                Payload = Rd.Read_Message(Msg_Type)
                If Payload Is Nothing Then Exit Do
                ' Either reset bit (0x08 reset connection, 0x10 reset but keep the transaction)
                ' leads to the same Exe.Reset call here. SQL Server keeps the open transaction
                ' when only 0x10 is set.
                If (Rd.Last_Status And &H18) <> 0 Then Exe.Reset(Login_Db)
                Select Case Msg_Type
                    Case &H1 : Handle_Batch(Payload)
                    Case &H3 : Handle_Rpc(Payload)
                    Case &HE : Handle_Tm(Payload)
                    Case &H7 : Handle_Bulk(Payload)
                    Case &H6
                        ' The attention is acknowledged at once with a DONE that carries the
                        ' attention bit 0x20. Each request here runs to completion before the next
                        ' message is read, so nothing is cancelled. SQL Server, by contrast, stops
                        ' the request that is running.
                        Wr.Done(&HFD, &H20, 0, 0) : Wr.Flush()
                    Case Else
                        Exit Do
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine("session: " & ex.ToString())
        Finally
            If Exe IsNot Nothing Then Exe.Dispose()
            Client.Close()
        End Try
    End Sub

#Region "Login"
    Private Sub Send_Prelogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, terminator.
        Dim Opts As Byte()() = {New Byte() {12, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim Head As New MemoryStream
        Dim Body As New MemoryStream
        Dim Offset As Integer = Opts.Length * 5 + 1
        For i As Integer = 0 To Opts.Length - 1
            Head.WriteByte(CByte(i))
            Head.WriteByte(CByte((Offset >> 8) And &HFF)) : Head.WriteByte(CByte(Offset And &HFF))
            Head.WriteByte(0) : Head.WriteByte(CByte(Opts(i).Length))
            Body.Write(Opts(i), 0, Opts(i).Length)
            Offset += Opts(i).Length
        Next
        Head.WriteByte(&HFF)
        Wr.W_Bytes(Head.ToArray()) : Wr.W_Bytes(Body.ToArray())
        Wr.Flush(4)
    End Sub

    Private Shared Function Login_Field(ByVal P As Byte(), ByVal At As Integer, Optional ByVal Is_Password As Boolean = False) As String
        Dim Off As Integer = BitConverter.ToUInt16(P, At)
        Dim Len As Integer = BitConverter.ToUInt16(P, At + 2)
        If Len = 0 Then Return ""
        Dim B(Len * 2 - 1) As Byte
        Array.Copy(P, Off, B, 0, Len * 2)
        If Is_Password Then
            For i As Integer = 0 To B.Length - 1
                Dim X As Integer = B(i) Xor &HA5
                B(i) = CByte(((X << 4) And &HF0) Or ((X >> 4) And &HF))
            Next
        End If
        Return Encoding.Unicode.GetString(B)
    End Function

    Private Function Login(ByVal P As Byte()) As Boolean
        Dim Packet_Size As Integer = BitConverter.ToInt32(P, 8)
        Dim User As String = Login_Field(P, 40)
        Dim Password As String = Login_Field(P, 44, True)
        Dim Database As String = Login_Field(P, 68)
        If Database = "" Then Database = "master"
        If Not User.Equals(ModMain.Sa_User, StringComparison.OrdinalIgnoreCase) OrElse Password <> ModMain.Sa_Password Then
            Wr.Message(&HAA, 18456, 14, "Login failed for user '" & User & "'.")
            Wr.Done(&HFD, 2, 0, 0) : Wr.Flush()
            Return False
        End If
        Exe = New ClsExecutor(Wr)
        Exe.Client_Host = Login_Field(P, 36)
        Exe.Client_App = Login_Field(P, 48)
        Dim Db_Name As String = Exe.Database_Spelling(Database)
        If Db_Name Is Nothing Then
            Wr.Message(&HAA, 4060, 11, "Cannot open database """ & Database & """ requested by the login. The login failed.")
            Wr.Message(&HAA, 18456, 14, "Login failed for user '" & User & "'.")
            Wr.Done(&HFD, 2, 0, 0) : Wr.Flush()
            Return False
        End If
        Login_Db = Db_Name
        Exe.Use_Database(Db_Name)
        If Packet_Size >= 512 AndAlso Packet_Size <= 32767 Then Wr.Packet_Size = Packet_Size
        Wr.Login_Ack()
        Wr.Env_Change(1, Db_Name, "master")
        Wr.Env_Collation()
        Wr.Env_Change(2, "us_english", "")
        Wr.Env_Change(4, Wr.Packet_Size.ToString(), Wr.Packet_Size.ToString())
        Wr.Done(&HFD, 0, 0, 0)
        Wr.Flush()
        Return True
    End Function
#End Region

#Region "Requests"
    ''' <summary>Skips ALL_HEADERS at the start of a request.</summary>
    Private Shared Function Skip_Headers(ByVal P As Byte()) As Integer
        If P.Length < 4 Then Return 0
        Dim Total As Integer = BitConverter.ToInt32(P, 0)
        If Total >= 4 AndAlso Total <= P.Length AndAlso Total < 1024 Then Return Total
        Return 0
    End Function

    Private Sub Handle_Batch(ByVal P As Byte())
        Dim Start As Integer = Skip_Headers(P)
        Dim Sql As String = Encoding.Unicode.GetString(P, Start, P.Length - Start)
        Exe.Run_Request(Sub() Exe.Run_Batch(Sql, New ClsScope()), False)
        Wr.Flush()
    End Sub

    Private Sub Handle_Tm(ByVal P As Byte())
        Dim At As Integer = Skip_Headers(P)
        Dim Req As Integer = BitConverter.ToUInt16(P, At)
        ' Only begin (5), commit (7) and rollback (8) are acted on. Other transaction manager
        ' requests, such as save transaction, get an empty reply with no error. The isolation
        ' level and name sent with a begin are ignored, unlike SQL Server, which applies them.
        Exe.Run_Request(Sub()
                            Select Case Req
                                Case 5 : Exe.Begin_Tran()
                                Case 7 : Exe.Commit_Tran(True)
                                Case 8 : Exe.Rollback_Tran()
                                Case Else
                            End Select
                        End Sub, False)
        Wr.Flush()
    End Sub

    ''' <summary>
    ''' BULK LOAD (SqlBulkCopy): COLMETADATA then ROW tokens, for the table named by the "insert bulk" before it.
    ''' </summary>
    Private Sub Handle_Bulk(ByVal P As Byte())
        Exe.Run_Request(Sub()
                            Dim At As Integer = 0
                            Dim Types As New List(Of ClsTds_Type)
                            Dim Names As New List(Of String)
                            Dim Rows As New List(Of Object())
                            While At < P.Length
                                Dim Token As Integer = P(At) : At += 1
                                If Token = &H81 Then
                                    Dim N As Integer = BitConverter.ToUInt16(P, At) : At += 2
                                    If N = &HFFFF Then Continue While
                                    For K As Integer = 1 To N
                                        At += 6
                                        Dim Info = ModTds_Values.Read_Type_Info(P, At)
                                        If Info.Ty = &H63 OrElse Info.Ty = &H23 OrElse Info.Ty = &H22 Then
                                            Dim Parts As Integer = P(At) : At += 1
                                            For J As Integer = 1 To Parts
                                                At += 2 + 2 * BitConverter.ToUInt16(P, At)
                                            Next
                                        End If
                                        Types.Add(Info)
                                        Dim L As Integer = P(At) : At += 1
                                        Names.Add(Encoding.Unicode.GetString(P, At, L * 2)) : At += L * 2
                                    Next
                                ElseIf Token = &HD1 Then
                                    Dim Vals(Types.Count - 1) As Object
                                    For K As Integer = 0 To Types.Count - 1
                                        Vals(K) = ModTds_Values.Read_Value(P, At, Types(K))
                                    Next
                                    Rows.Add(Vals)
                                Else
                                    Exit While
                                End If
                            End While
                            Exe.Bulk_Insert(Names, Types, Rows)
                        End Sub, False)
        Wr.Flush()
    End Sub

    ''' <summary>
    ''' RPC: sp_executesql (by id 10 or name) or a procedure called by name, with its parameters.
    ''' </summary>
    Private Sub Handle_Rpc(ByVal P As Byte())
        Dim At As Integer = Skip_Headers(P)
        Dim Name_Len As Integer = BitConverter.ToUInt16(P, At) : At += 2
        Dim Proc_Name As String
        If Name_Len = &HFFFF Then
            Dim Id As Integer = BitConverter.ToUInt16(P, At) : At += 2
            Proc_Name = If(Id = 10, "sp_executesql", If(Id = 13, "sp_prepexec", If(Id = 12, "sp_execute", If(Id = 11, "sp_prepare", "sp_" & Id))))
        Else
            Proc_Name = Encoding.Unicode.GetString(P, At, Name_Len * 2) : At += Name_Len * 2
        End If
        ' The RPC option flags, such as recompile or no-metadata, are skipped and have no effect
        ' here.
        At += 2 ' option flags
        Dim Args As New List(Of ClsArg)
        While At < P.Length
            ' Parsing stops at the first batch separator, so only the first of several RPCs packed
            ' into one message is run. SQL Server runs each of them in turn.
            If P(At) = &HFF OrElse P(At) = &H80 Then Exit While
            Dim A As New ClsArg
            Dim N As Integer = P(At) : At += 1
            A.Name = Encoding.Unicode.GetString(P, At, N * 2) : At += N * 2
            ' Only the by-reference bit of the status byte is read. The default-value bit is
            ' ignored here.
            A.Is_Output = (P(At) And 1) = 1 : At += 1
            A.Value = ModTds_Values.Read_Param_Value(P, At, A.Type_Name)
            Args.Add(A)
        End While
        Exe.Run_Request(Sub() Exe.Run_Rpc(Proc_Name, Args), True)
        Wr.Flush()
    End Sub
#End Region
End Class

''' <summary>An argument of a procedure call: name (or ""), value, type and OUTPUT flag.</summary>
Public Class ClsArg
    Public Name As String = ""
    Public Value As Object
    Public Type_Name As String = ""
    Public Is_Output As Boolean
    Public Out_Var As String = ""
End Class
