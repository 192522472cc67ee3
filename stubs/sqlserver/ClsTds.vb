' Stand-in for SQL Server (not the real product): the TDS side of the SQL Server stand-in.
' Reads the client's TDS packets and writes the server's token stream (TDS 7.4, no encryption).
Imports System.IO
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text

''' <summary>
''' The kinds of column the stand-in sends, each with its TDS type.
''' </summary>
Public Enum Tds_Kind
    Int
    BigInt
    SmallInt
    TinyInt
    Bit
    [Decimal]
    Float
    Real
    DateTime
    [Date]
    NVarChar
    VarBinary
    Guid
End Enum

''' <summary>
''' One column of a result set: its name, kind and, for decimals, precision and scale.
''' </summary>
Public Class ClsTds_Column
    Public Name As String
    Public Kind As Tds_Kind
    Public Scale As Integer
    Public Is_Max As Boolean
    Public Base_Table As String = ""
    Public Base_Column As String = ""
    Public Is_Key As Boolean
End Class

''' <summary>
''' Reads TDS messages (packets joined up to the end-of-message bit) from the client's stream.
''' </summary>
Public Class ClsTds_Reader
    Private Prop_Stream As Stream
    Public Last_Status As Integer

    Public Sub New(ByVal Tds_Stream As Stream)
        Prop_Stream = Tds_Stream
    End Sub

    Private Function Read_Exact(ByVal Count As Integer) As Byte()
        Dim Buf(Count - 1) As Byte
        Dim Done_Bytes As Integer = 0
        While Done_Bytes < Count
            Dim N As Integer = Prop_Stream.Read(Buf, Done_Bytes, Count - Done_Bytes)
            If N <= 0 Then Return Nothing
            Done_Bytes += N
        End While
        Return Buf
    End Function

    ''' <summary>
    ''' Returns the message type and its payload, or Nothing when the client has gone.
    ''' </summary>
    Public Function Read_Message(ByRef Msg_Type As Integer) As Byte()
        Dim Payload As New MemoryStream
        Last_Status = 0
        Do
            Dim Head As Byte() = Read_Exact(8)
            If Head Is Nothing Then Return Nothing
            Msg_Type = Head(0)
            Last_Status = Last_Status Or Head(1)
            Dim Len As Integer = Head(2) * 256 + Head(3)
            If Len > 8 Then
                Dim Body As Byte() = Read_Exact(Len - 8)
                If Body Is Nothing Then Return Nothing
                Payload.Write(Body, 0, Body.Length)
            End If
            If (Head(1) And 1) = 1 Then Exit Do
        Loop
        Return Payload.ToArray()
    End Function
End Class

''' <summary>
''' Builds the server's token stream in memory and sends it as packets of type 4 (tabular result).
''' </summary>
Public Class ClsTds_Writer
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Prop_Stream As Stream
    Private Buf As New MemoryStream
    Public Packet_Size As Integer = 4096

    Public Sub New(ByVal Tds_Stream As Stream)
        Prop_Stream = Tds_Stream
    End Sub

#Region "Primitives"
    Public Sub W_Byte(ByVal B As Integer)
        Buf.WriteByte(CByte(B And &HFF))
    End Sub
    Public Sub W_Bytes(ByVal B As Byte())
        Buf.Write(B, 0, B.Length)
    End Sub
    Public Sub W_UShort(ByVal V As Integer)
        W_Byte(V And &HFF) : W_Byte((V >> 8) And &HFF)
    End Sub
    Public Sub W_Int(ByVal V As Integer)
        W_Bytes(BitConverter.GetBytes(V))
    End Sub
    Public Sub W_Long(ByVal V As Long)
        W_Bytes(BitConverter.GetBytes(V))
    End Sub
    ''' <summary>B_VARCHAR: a length byte then UCS-2.</summary>
    Public Sub W_BVarChar(ByVal S As String)
        If S Is Nothing Then S = ""
        If S.Length > 255 Then S = S.Substring(0, 255)
        W_Byte(S.Length) : W_Bytes(Encoding.Unicode.GetBytes(S))
    End Sub
    ''' <summary>US_VARCHAR: a two-byte length then UCS-2.</summary>
    Public Sub W_USVarChar(ByVal S As String)
        If S Is Nothing Then S = ""
        W_UShort(S.Length) : W_Bytes(Encoding.Unicode.GetBytes(S))
    End Sub
#End Region

#Region "Sending"
    ''' <summary>
    ''' Sends what is buffered as one message of the given packet type.
    ''' </summary>
    Public Sub Flush(Optional ByVal Packet_Type As Integer = 4)
        Dim Data As Byte() = Buf.ToArray()
        Buf = New MemoryStream
        Dim Body_Size As Integer = Math.Max(512, Packet_Size) - 8
        Dim Pos As Integer = 0
        Dim Packet_No As Integer = 1
        Do
            Dim N As Integer = Math.Min(Body_Size, Data.Length - Pos)
            Dim Last As Boolean = (Pos + N >= Data.Length)
            ' Header bytes 4 and 5 carry the SPID. They are always zero here, whereas SQL Server
            ' puts the session's SPID there.
            Dim Head As Byte() = {CByte(Packet_Type), CByte(If(Last, 1, 0)), CByte(((N + 8) >> 8) And &HFF), CByte((N + 8) And &HFF), 0, 0, CByte(Packet_No And &HFF), 0}
            Prop_Stream.Write(Head, 0, 8)
            Prop_Stream.Write(Data, Pos, N)
            Pos += N
            Packet_No += 1
            If Last Then Exit Do
        Loop
        Prop_Stream.Flush()
    End Sub
#End Region

#Region "Tokens"
    Public Sub Done(ByVal Token As Integer, ByVal Status As Integer, ByVal Cur_Cmd As Integer, ByVal Row_Count As Long)
        W_Byte(Token) : W_UShort(Status) : W_UShort(Cur_Cmd) : W_Long(Row_Count)
    End Sub

    Public Sub Env_Change(ByVal Env_Type As Integer, ByVal New_Value As String, ByVal Old_Value As String)
        Dim Len As Integer = 1 + 1 + 2 * New_Value.Length + 1 + 2 * Old_Value.Length
        W_Byte(&HE3) : W_UShort(Len) : W_Byte(Env_Type) : W_BVarChar(New_Value) : W_BVarChar(Old_Value)
    End Sub

    ''' <summary>Begin (8), commit (9) or rollback (10) of a transaction, with its 8-byte descriptor.</summary>
    Public Sub Env_Transaction(ByVal Env_Type As Integer, ByVal Descriptor As Long)
        W_Byte(&HE3) : W_UShort(1 + 1 + 8 + 1) : W_Byte(Env_Type)
        If Env_Type = 8 Then
            W_Byte(8) : W_Long(Descriptor) : W_Byte(0)
        Else
            W_Byte(0) : W_Byte(8) : W_Long(Descriptor)
        End If
    End Sub

    Public Sub Env_Collation()
        W_Byte(&HE3) : W_UShort(1 + 1 + 5 + 1) : W_Byte(7) : W_Byte(5) : W_Bytes(Collation) : W_Byte(0)
    End Sub

    ''' <summary>An ERROR (&HAA) or INFO (&HAB) token.</summary>
    Public Sub Message(ByVal Token As Integer, ByVal Number As Integer, ByVal Severity As Integer, ByVal Text As String, Optional ByVal Proc_Name As String = "", Optional ByVal Line_No As Integer = 1)
        If Text.Length > 4000 Then Text = Text.Substring(0, 4000)
        ' The server name is fixed. The state byte written below is always 1, and the line number
        ' defaults to 1, whatever statement raised the message.
        Dim Server As String = "StandIn"
        Dim Len As Integer = 4 + 1 + 1 + 2 + 2 * Text.Length + 1 + 2 * Server.Length + 1 + 2 * Proc_Name.Length + 4
        W_Byte(Token) : W_UShort(Len) : W_Int(Number) : W_Byte(1) : W_Byte(Severity)
        W_USVarChar(Text) : W_BVarChar(Server) : W_BVarChar(Proc_Name) : W_Int(Line_No)
    End Sub

    Public Sub Login_Ack()
        Dim Prog As String = "Microsoft SQL Server"
        W_Byte(&HAD) : W_UShort(1 + 4 + 1 + 2 * Prog.Length + 4)
        W_Byte(1) : W_Bytes(New Byte() {&H74, 0, 0, 4}) : W_BVarChar(Prog) : W_Bytes(New Byte() {12, 0, 0, 0})
    End Sub

    ''' <summary>RETURNVALUE: an output parameter of an RPC.</summary>
    Public Sub Return_Value(ByVal Ordinal As Integer, ByVal Name As String, ByVal V As Object)
        ' The column type is chosen from the .NET type of the value, not from the parameter's
        ' declared type as in SQL Server. Short is sent as int, Single as float, and strings or
        ' any unmatched type as nvarchar(max).
        Dim C As New ClsTds_Column With {.Kind = Tds_Kind.NVarChar, .Is_Max = True}
        If TypeOf V Is Integer OrElse TypeOf V Is Short Then
            C.Kind = Tds_Kind.Int
        ElseIf TypeOf V Is Long Then
            C.Kind = Tds_Kind.BigInt
        ElseIf TypeOf V Is Decimal Then
            C.Kind = Tds_Kind.Decimal : C.Scale = (Decimal.GetBits(CDec(V))(3) >> 16) And &HFF
        ElseIf TypeOf V Is Double OrElse TypeOf V Is Single Then
            C.Kind = Tds_Kind.Float
        ElseIf TypeOf V Is Date Then
            C.Kind = Tds_Kind.DateTime
        ElseIf TypeOf V Is Byte() Then
            C.Kind = Tds_Kind.VarBinary
        ElseIf TypeOf V Is Boolean Then
            C.Kind = Tds_Kind.Bit
        End If
        W_Byte(&HAC) : W_UShort(Ordinal) : W_BVarChar(Name) : W_Byte(1) : W_Int(0) : W_UShort(&H9)
        Type_Info(C)
        Write_Value(C, V)
    End Sub

    Public Sub Return_Status(ByVal Value As Integer)
        W_Byte(&H79) : W_Int(Value)
    End Sub

    Private Sub Type_Info(ByVal C As ClsTds_Column)
        Select Case C.Kind
            Case Tds_Kind.Int : W_Byte(&H26) : W_Byte(4)
            Case Tds_Kind.BigInt : W_Byte(&H26) : W_Byte(8)
            Case Tds_Kind.SmallInt : W_Byte(&H26) : W_Byte(2)
            Case Tds_Kind.TinyInt : W_Byte(&H26) : W_Byte(1)
            Case Tds_Kind.Bit : W_Byte(&H68) : W_Byte(1)
            ' Precision is always sent as 38 with a 17-byte value. SQL Server sends the column's
            ' declared precision and the matching 5, 9, 13 or 17 byte length.
            Case Tds_Kind.Decimal : W_Byte(&H6A) : W_Byte(17) : W_Byte(38) : W_Byte(C.Scale)
            Case Tds_Kind.Float : W_Byte(&H6D) : W_Byte(8)
            Case Tds_Kind.Real : W_Byte(&H6D) : W_Byte(4)
            Case Tds_Kind.DateTime : W_Byte(&H6F) : W_Byte(8)
            Case Tds_Kind.Date : W_Byte(&H28)
            Case Tds_Kind.NVarChar : W_Byte(&HE7) : W_UShort(If(C.Is_Max, &HFFFF, 8000)) : W_Bytes(Collation)
            Case Tds_Kind.VarBinary : W_Byte(&HA5) : W_UShort(If(C.Is_Max, &HFFFF, 8000))
            Case Tds_Kind.Guid : W_Byte(&H24) : W_Byte(16)
        End Select
    End Sub

    Public Sub Col_Metadata(ByVal Cols As List(Of ClsTds_Column))
        W_Byte(&H81) : W_UShort(Cols.Count)
        For Each C In Cols
            ' Every column is reported nullable with the same flags, whatever the nullability of
            ' the source column. SQL Server reports each column's real nullability.
            W_Int(0) : W_UShort(&H9) ' nullable, updatable
            Type_Info(C)
            W_BVarChar(C.Name)
        Next
    End Sub

    ''' <summary>
    ''' TABNAME and COLINFO, which a client asking for key information (browse mode) reads.
    ''' </summary>
    Public Sub Browse_Info(ByVal Cols As List(Of ClsTds_Column))
        Dim Tables As New List(Of String)
        For Each C In Cols
            If C.Base_Table <> "" AndAlso Not Tables.Contains(C.Base_Table) Then Tables.Add(C.Base_Table)
        Next
        Dim Tab_Buf As New MemoryStream
        For Each T In Tables
            Dim B = Encoding.Unicode.GetBytes(T)
            Tab_Buf.WriteByte(1) : Tab_Buf.WriteByte(CByte(T.Length And &HFF)) : Tab_Buf.WriteByte(CByte(T.Length >> 8)) : Tab_Buf.Write(B, 0, B.Length)
        Next
        W_Byte(&HA4) : W_UShort(CInt(Tab_Buf.Length)) : W_Bytes(Tab_Buf.ToArray())
        Dim Col_Buf As New MemoryStream
        For i As Integer = 0 To Cols.Count - 1
            Dim C = Cols(i)
            Col_Buf.WriteByte(CByte(i + 1))
            If C.Base_Table = "" Then
                Col_Buf.WriteByte(0) : Col_Buf.WriteByte(&H4) ' expression
            Else
                Col_Buf.WriteByte(CByte(Tables.IndexOf(C.Base_Table) + 1))
                Dim Status As Integer = If(C.Is_Key, &H8, 0)
                Dim Differs As Boolean = Not String.Equals(C.Base_Column, C.Name, StringComparison.Ordinal)
                If Differs Then Status = Status Or &H20
                Col_Buf.WriteByte(CByte(Status))
                If Differs Then
                    Dim B = Encoding.Unicode.GetBytes(C.Base_Column)
                    Col_Buf.WriteByte(CByte(C.Base_Column.Length)) : Col_Buf.Write(B, 0, B.Length)
                End If
            End If
        Next
        W_Byte(&HA5) : W_UShort(CInt(Col_Buf.Length)) : W_Bytes(Col_Buf.ToArray())
    End Sub

    Private Shared ReadOnly Base_1900 As New Date(1900, 1, 1)

    Public Sub Row(ByVal Cols As List(Of ClsTds_Column), ByVal Values As Object())
        W_Byte(&HD1)
        For i As Integer = 0 To Cols.Count - 1
            Write_Value(Cols(i), Values(i))
        Next
    End Sub

    Private Sub Write_Value(ByVal C As ClsTds_Column, ByVal V As Object)
        Dim Is_Null As Boolean = (V Is Nothing OrElse TypeOf V Is DBNull)
        Select Case C.Kind
            Case Tds_Kind.Int, Tds_Kind.BigInt, Tds_Kind.SmallInt, Tds_Kind.TinyInt, Tds_Kind.Bit
                Dim Size As Integer = Select_Size(C.Kind)
                If Is_Null Then W_Byte(0) : Return
                W_Byte(Size)
                Dim L As Long
                If TypeOf V Is Boolean Then L = If(CBool(V), 1, 0) Else L = Convert.ToInt64(V)
                Dim B = BitConverter.GetBytes(L)
                Buf.Write(B, 0, Size)
            Case Tds_Kind.Decimal
                If Is_Null Then W_Byte(0) : Return
                W_Byte(17)
                Dim Big As BigInteger
                If TypeOf V Is Decimal Then
                    Dim D As Decimal = CDec(V)
                    Dim Bits = Decimal.GetBits(D)
                    Dim Own_Scale As Integer = (Bits(3) >> 16) And &HFF
                    Dim Mag_Bytes(12) As Byte
                    Buffer.BlockCopy(Bits, 0, Mag_Bytes, 0, 12)
                    Big = New BigInteger(Mag_Bytes)
                    If Own_Scale < C.Scale Then
                        Big *= BigInteger.Pow(10, C.Scale - Own_Scale)
                    ElseIf Own_Scale > C.Scale Then
                        Dim Div = BigInteger.Pow(10, Own_Scale - C.Scale)
                        Big = BigInteger.Divide(Big + Div / 2, Div)
                    End If
                    W_Byte(If(D < 0, 0, 1))
                Else
                    Dim Dbl As Double = Convert.ToDouble(V)
                    Big = New BigInteger(Math.Round(Math.Abs(Dbl) * Math.Pow(10, C.Scale)))
                    W_Byte(If(Dbl < 0, 0, 1))
                End If
                Dim Mag = Big.ToByteArray()
                Dim Out16(15) As Byte
                Array.Copy(Mag, Out16, Math.Min(16, Mag.Length))
                W_Bytes(Out16)
            Case Tds_Kind.Float
                If Is_Null Then W_Byte(0) : Return
                W_Byte(8) : W_Bytes(BitConverter.GetBytes(Convert.ToDouble(V)))
            Case Tds_Kind.Real
                If Is_Null Then W_Byte(0) : Return
                W_Byte(4) : W_Bytes(BitConverter.GetBytes(Convert.ToSingle(V)))
            Case Tds_Kind.DateTime
                If Is_Null Then W_Byte(0) : Return
                Dim D As Date = CDate(V)
                Dim Days As Integer = CInt(Math.Floor((D.Date - Base_1900).TotalDays))
                Dim Ticks As Long = CLng(Math.Round(D.TimeOfDay.Ticks / 10000.0 * 0.3))
                If Ticks >= 25920000 Then Ticks -= 25920000 : Days += 1
                W_Byte(8) : W_Int(Days) : W_Int(CInt(Ticks))
            Case Tds_Kind.Date
                If Is_Null Then W_Byte(0) : Return
                Dim Days As Integer = CInt((CDate(V).Date - Date.MinValue).TotalDays)
                W_Byte(3) : W_Byte(Days And &HFF) : W_Byte((Days >> 8) And &HFF) : W_Byte((Days >> 16) And &HFF)
            Case Tds_Kind.Guid
                If Is_Null Then W_Byte(0) : Return
                Dim G As Guid = If(TypeOf V Is Guid, CType(V, Guid), New Guid(V.ToString()))
                W_Byte(16) : W_Bytes(G.ToByteArray())
            Case Tds_Kind.NVarChar, Tds_Kind.VarBinary
                Dim Data As Byte() = Nothing
                If Not Is_Null Then
                    If C.Kind = Tds_Kind.VarBinary Then
                        Data = CType(V, Byte())
                    Else
                        Data = Encoding.Unicode.GetBytes(Value_Text(V))
                    End If
                End If
                If C.Is_Max Then
                    If Data Is Nothing Then W_Long(-1) : Return
                    W_Long(Data.Length)
                    If Data.Length > 0 Then W_Int(Data.Length) : W_Bytes(Data)
                    W_Int(0)
                Else
                    If Data Is Nothing Then W_UShort(&HFFFF) : Return
                    W_UShort(Data.Length) : W_Bytes(Data)
                End If
        End Select
    End Sub

    Private Shared Function Select_Size(ByVal K As Tds_Kind) As Integer
        Select Case K
            Case Tds_Kind.BigInt : Return 8
            Case Tds_Kind.SmallInt : Return 2
            Case Tds_Kind.TinyInt, Tds_Kind.Bit : Return 1
            Case Else : Return 4
        End Select
    End Function

    ''' <summary>The text SQL Server would give for a value converted to nvarchar.</summary>
    Public Shared Function Value_Text(ByVal V As Object) As String
        ' Dates come out in a yyyy-MM-dd HH:mm:ss.fff form. A plain conversion of datetime to
        ' nvarchar in SQL Server (style 0) gives text such as "Jan  1 2000 12:00AM" instead.
        If TypeOf V Is Date Then Return CDate(V).ToString("yyyy-MM-dd HH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture)
        If TypeOf V Is TimeSpan Then Return CType(V, TimeSpan).ToString()
        If TypeOf V Is Boolean Then Return If(CBool(V), "1", "0")
        If TypeOf V Is IFormattable Then Return CType(V, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture)
        Return V.ToString()
    End Function
#End Region
End Class
