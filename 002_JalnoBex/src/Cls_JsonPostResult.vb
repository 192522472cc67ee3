''' <summary>
''' Two plain holders of string values for JSON. Cls_JsonRegister carries a machine value and an
''' IMEI number. Its properties are named Status_ErrMsg and Status_Result, but Newtonsoft.Json
''' writes and reads them as "machine" and "imeino". Cls_JsonPostResult is a four-part status
''' envelope: number, message, result and raw data. Its lower-case property names serve directly as
''' its JSON names.
''' </summary>
Public Class Cls_JsonRegister
    Private Machine As String = ""
    Private imeino As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal _Machine As String, ByVal _imeino As String, ByVal Result As String)
        Me.Machine = _Machine
        Me.imeino = _imeino
    End Sub

    ''' <summary>
    ''' The attribute sets the JSON name, so a client must send "machine", not "Status_ErrMsg".
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("machine")>
    Public Property Status_ErrMsg() As String
        Set(ByVal value As String)
            Machine = value
        End Set
        Get
            Return Machine
        End Get
    End Property

    <Newtonsoft.Json.JsonProperty("imeino")>
    Public Property Status_Result() As String
        Set(ByVal value As String)
            imeino = value
        End Set
        Get
            Return imeino
        End Get
    End Property
End Class


Public Class Cls_JsonPostResult

    ''' <summary>
    ''' This has no initialiser, unlike the three fields below. It gets its value only from a
    ''' constructor.
    ''' </summary>
    Private StatusNo As String
    Private StatusMsg As String = ""
    Private StatusResult As String = ""
    Private StatusRawData As String = ""

    Public Sub New()
        ' The Integer 0 converts to the string "0", so a default envelope reports number "0" and
        ' empty text.
        StatusNo = 0
    End Sub


    Public Sub New(ByVal No As String, ByVal Msg As String, ByVal Result As String)
        StatusNo = No
        StatusMsg = Msg
        StatusResult = Result
        ' The three-argument form resets raw data to "". The envelope then has no raw data, just
        ' as with the parameterless constructor.
        StatusRawData = ""
    End Sub

    Public Sub New(ByVal No As String, ByVal Msg As String, ByVal Result As String, ByVal RawData As String)
        StatusNo = No
        StatusMsg = Msg
        StatusResult = Result
        StatusRawData = RawData
    End Sub

    Public Property status_errno() As String
        Set(ByVal value As String)
            StatusNo = value
        End Set
        Get
            Return StatusNo
        End Get
    End Property

    Public Property status_errmsg() As String
        Set(ByVal value As String)
            StatusMsg = value
        End Set
        Get
            Return StatusMsg
        End Get
    End Property

    Public Property status_result() As String
        Set(ByVal value As String)
            StatusResult = value
        End Set
        Get
            Return StatusResult
        End Get
    End Property

    Public Property status_rawdata() As String
        Set(ByVal value As String)
            StatusRawData = value
        End Set
        Get
            Return StatusRawData
        End Get
    End Property


End Class
