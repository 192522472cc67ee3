' Stand-in for SQL Server (not the real product): reads the typed parameter values of an RPC request.
Imports System.Numerics
Imports System.Text

''' <summary>A TDS type as the client describes it.</summary>
Public Class ClsTds_Type
    Public Ty As Integer
    Public Max_Len As Integer
    Public Scale As Integer
    Public Type_Name As String = ""
End Class

Public Module ModTds_Values
    Private Ansi As Encoding = Nothing

    Private Function Ansi_Encoding() As Encoding
        If Ansi Is Nothing Then
            Try
                Ansi = Encoding.GetEncoding(1252)
            Catch ex As Exception
                Ansi = Encoding.GetEncoding("iso-8859-1")
            End Try
        End If
        Return Ansi
    End Function

    Private Function Read_Plp(ByVal P As Byte(), ByRef At As Integer) As Byte()
        Dim Total As ULong = BitConverter.ToUInt64(P, At) : At += 8
        If Total = ULong.MaxValue Then Return Nothing
        Dim Ms As New IO.MemoryStream
        Do
            Dim Chunk As Integer = BitConverter.ToInt32(P, At) : At += 4
            If Chunk = 0 Then Exit Do
            Ms.Write(P, At, Chunk) : At += Chunk
        Loop
        Return Ms.ToArray()
    End Function

    ''' <summary>
    ''' Reads TYPE_INFO and the value at At; gives the value (DBNull for NULL) and the T-SQL type name.
    ''' </summary>
    Public Function Read_Param_Value(ByVal P As Byte(), ByRef At As Integer, ByRef Type_Name As String) As Object
        Dim Info As ClsTds_Type = Read_Type_Info(P, At)
        Type_Name = Info.Type_Name
        Return Read_Value(P, At, Info)
    End Function

    ''' <summary>TYPE_INFO: the TDS type of a parameter or of a column the client sends (bulk load).</summary>
    Public Function Read_Type_Info(ByVal P As Byte(), ByRef At As Integer) As ClsTds_Type
        Dim Info As New ClsTds_Type With {.Ty = P(At)}
        At += 1
        Select Case Info.Ty
            Case &H26 : Info.Max_Len = P(At) : At += 1 : Info.Type_Name = If(Info.Max_Len = 8, "bigint", If(Info.Max_Len = 2, "smallint", If(Info.Max_Len = 1, "tinyint", "int")))
            Case &H68 : At += 1 : Info.Type_Name = "bit"
            Case &H6D : At += 1 : Info.Type_Name = "float"
            ' The length byte is skipped, so 4-byte money and datetime values are still named
            ' money and datetime here, where SQL Server treats them as smallmoney and
            ' smalldatetime.
            Case &H6E : At += 1 : Info.Type_Name = "money"
            Case &H6F : At += 1 : Info.Type_Name = "datetime"
            Case &H24 : At += 1 : Info.Type_Name = "uniqueidentifier"
            Case &H6A, &H6C : Info.Scale = P(At + 2) : At += 3 : Info.Type_Name = "decimal"
            Case &H28 : Info.Type_Name = "date"
            ' Types 0x2A and 0x2B are both named datetime here, while SQL Server takes them as
            ' datetime2 and datetimeoffset; Read_Value also skips the offset of a datetimeoffset
            ' and returns only its date and time.
            Case &H29, &H2A, &H2B : Info.Scale = P(At) : At += 1 : Info.Type_Name = If(Info.Ty = &H29, "time", "datetime")
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD
                Info.Max_Len = BitConverter.ToUInt16(P, At) : At += 2
                ' The five collation bytes are skipped, so varchar text is later decoded with code
                ' page 1252 (or Latin-1) whatever the collation, unlike SQL Server, which decodes
                ' by the collation's code page.
                If Info.Ty <> &HA5 AndAlso Info.Ty <> &HAD Then At += 5
                Info.Type_Name = If(Info.Ty = &HE7 OrElse Info.Ty = &HEF, "nvarchar", If(Info.Ty = &HA5 OrElse Info.Ty = &HAD, "varbinary", "varchar"))
            Case &H63, &H23, &H22
                At += 4
                If Info.Ty <> &H22 Then At += 5
                Info.Type_Name = If(Info.Ty = &H22, "varbinary", If(Info.Ty = &H63, "nvarchar", "varchar"))
            Case &H30 : Info.Type_Name = "tinyint"
            Case &H32 : Info.Type_Name = "bit"
            Case &H34 : Info.Type_Name = "smallint"
            Case &H38 : Info.Type_Name = "int"
            Case &H7F : Info.Type_Name = "bigint"
            Case &H3B, &H3E : Info.Type_Name = "float"
            Case &H3C, &H7A : Info.Type_Name = "money"
            Case &H3D, &H3A : Info.Type_Name = "datetime"
            Case Else
                ' Types with no case here, such as xml or sql_variant, are refused with error
                ' 8009, while SQL Server accepts them as parameters.
                Throw New ClsTsql_Error(8009, 16, "The stand-in does not read TDS type 0x" & Hex(Info.Ty) & ".")
        End Select
        Return Info
    End Function

    ''' <summary>One value of type Info at At (DBNull for NULL).</summary>
    Public Function Read_Value(ByVal P As Byte(), ByRef At As Integer, ByVal Info As ClsTds_Type) As Object
        Dim Ty As Integer = Info.Ty
        Dim Len As Integer
        Select Case Ty
            Case &H30 : Len = 1 : Ty = &H26
            Case &H32 : Len = 1 : Ty = &H68
            Case &H34 : Len = 2 : Ty = &H26
            Case &H38 : Len = 4 : Ty = &H26
            Case &H7F : Len = 8 : Ty = &H26
            Case &H3B : Len = 4 : Ty = &H6D
            Case &H3E : Len = 8 : Ty = &H6D
            Case &H3C : Len = 8 : Ty = &H6E
            Case &H7A : Len = 4 : Ty = &H6E
            Case &H3D : Len = 8 : Ty = &H6F
            Case &H3A : Len = 4 : Ty = &H6F
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24, &H6A, &H6C, &H28, &H29, &H2A, &H2B
                Len = P(At) : At += 1
                If Len = 0 Then Return DBNull.Value
        End Select
        Select Case Ty
            Case &H26
                Dim V As Object
                Select Case Len
                    Case 1 : V = CInt(P(At))
                    Case 2 : V = CInt(BitConverter.ToInt16(P, At))
                    Case 4 : V = BitConverter.ToInt32(P, At)
                    Case Else : V = BitConverter.ToInt64(P, At)
                End Select
                At += Len
                Return V
            Case &H68
                At += 1
                Return If(P(At - 1) <> 0, 1, 0)
            Case &H6D
                At += Len
                Return If(Len = 4, CDbl(BitConverter.ToSingle(P, At - 4)), BitConverter.ToDouble(P, At - 8))
            Case &H6E
                At += Len
                If Len = 4 Then Return CDec(BitConverter.ToInt32(P, At - 4)) / 10000D
                Dim Hi As Long = BitConverter.ToInt32(P, At - 8)
                Dim Lo As Long = BitConverter.ToUInt32(P, At - 4)
                Return CDec((Hi << 32) Or Lo) / 10000D
            Case &H6F
                At += Len
                If Len = 4 Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(P, At - 4)).AddMinutes(BitConverter.ToUInt16(P, At - 2))
                Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(P, At - 8)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(P, At - 4) / 0.3))
            Case &H24
                Dim G(15) As Byte
                Array.Copy(P, At, G, 0, 16)
                At += Len
                Return New Guid(G)
            Case &H6A, &H6C
                Dim Sign As Integer = P(At)
                Dim Mag(Len - 2) As Byte
                Array.Copy(P, At + 1, Mag, 0, Len - 1)
                At += Len
                Dim Mag_Ext(Mag.Length) As Byte
                Array.Copy(Mag, Mag_Ext, Mag.Length)
                Dim D As Decimal = Decimal.Parse(New BigInteger(Mag_Ext).ToString()) / CDec(Math.Pow(10, Info.Scale))
                Return If(Sign = 0, -D, D)
            Case &H28
                Dim Days As Integer = P(At) Or (CInt(P(At + 1)) << 8) Or (CInt(P(At + 2)) << 16)
                At += Len
                Return Date.MinValue.AddDays(Days)
            Case &H29, &H2A, &H2B
                Dim Time_Len As Integer = If(Info.Scale <= 2, 3, If(Info.Scale <= 4, 4, 5))
                Dim Units As Long = 0
                For K As Integer = Time_Len - 1 To 0 Step -1 : Units = (Units << 8) Or P(At + K) : Next
                Dim Tm As TimeSpan = TimeSpan.FromTicks(CLng(Units * Math.Pow(10, 7 - Info.Scale)))
                Dim V As Object = Tm
                If Ty <> &H29 Then
                    Dim Dp As Integer = At + Time_Len
                    Dim Days As Integer = P(Dp) Or (CInt(P(Dp + 1)) << 8) Or (CInt(P(Dp + 2)) << 16)
                    V = Date.MinValue.AddDays(Days).Add(Tm)
                End If
                At += Len
                Return V
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD
                Dim Is_Text As Boolean = (Ty <> &HA5 AndAlso Ty <> &HAD)
                Dim Data As Byte()
                If Info.Max_Len = &HFFFF Then
                    Data = Read_Plp(P, At)
                Else
                    Dim N As Integer = BitConverter.ToUInt16(P, At) : At += 2
                    If N = &HFFFF Then
                        Data = Nothing
                    Else
                        ReDim Data(N - 1)
                        Array.Copy(P, At, Data, 0, N) : At += N
                    End If
                End If
                If Data Is Nothing Then Return DBNull.Value
                If Not Is_Text Then Return Data
                If Ty = &HE7 OrElse Ty = &HEF Then Return Encoding.Unicode.GetString(Data)
                Return Ansi_Encoding().GetString(Data)
            Case &H63, &H23, &H22
                Dim Ptr_Len As Integer = P(At) : At += 1
                If Ptr_Len = 0 Then Return DBNull.Value
                At += Ptr_Len + 8
                Dim N As Integer = BitConverter.ToInt32(P, At) : At += 4
                Dim Data(N - 1) As Byte
                Array.Copy(P, At, Data, 0, N) : At += N
                If Ty = &H22 Then Return Data
                Return If(Ty = &H63, Encoding.Unicode.GetString(Data), Ansi_Encoding().GetString(Data))
        End Select
        Return DBNull.Value
    End Function
End Module
