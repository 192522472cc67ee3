Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.IO
Imports System.Security.Cryptography
Imports Newtonsoft.Json

''' <summary>
''' ZendeNo's own globals, as the programs that use this library keep theirs: the application
''' path, the connection handed in by the program (ClsConnection.Initiate_Dll_Connetion), the
''' colour theme, the message box and the key of the encrypted ini files.
''' </summary>
Friend Module ModConnect
    Public InstComp_Name As String = "DEMO"
    Public MyappPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)

    ''' <summary>
    ''' The key of the first line of Register.ini and License.ini; every other line is encrypted
    ''' with the key that line holds.
    ''' </summary>
    Public Const MyEncryption_Key As String = "ZendeNo.MyEncryption_Key"

    ''' <summary>
    ''' ZendeNo reads Register.ini and License.ini from the folder of the running program, which
    ''' is the folder this library is loaded from.
    ''' </summary>
    Public Sub Get_App_Details()
        MyappPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Sub

#Region "Encryption"
    ''' <summary>
    ''' Encrypts with AES, its key and IV derived from Key_String, and returns Base64 text, so the
    ''' result fits on one ini line and in a quoted SQL literal.
    ''' </summary>
    Public Function Encrypt(ByVal Plain_Text As String, ByVal Key_String As String) As String
        Dim Data() As Byte = System.Text.Encoding.UTF8.GetBytes(Plain_Text & "")
        Using MyAes As Aes = Get_Aes(Key_String)
            Return Convert.ToBase64String(MyAes.CreateEncryptor().TransformFinalBlock(Data, 0, Data.Length))
        End Using
    End Function

    ''' <summary>
    ''' The reverse of Encrypt ("" stays ""); a wrong key or altered text throws.
    ''' </summary>
    Public Function Decrypt(ByVal Cipher_Text As String, ByVal Key_String As String) As String
        If Cipher_Text & "" = "" Then Return ""
        Dim Data() As Byte = Convert.FromBase64String(Cipher_Text & "")
        Using MyAes As Aes = Get_Aes(Key_String)
            Return System.Text.Encoding.UTF8.GetString(MyAes.CreateDecryptor().TransformFinalBlock(Data, 0, Data.Length))
        End Using
    End Function

    Private Function Get_Aes(ByVal Key_String As String) As Aes
        Dim MyAes As Aes = Aes.Create()
        Dim Hash() As Byte
        Using Sha As SHA256 = SHA256.Create()
            Hash = Sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Key_String & ""))
        End Using
        MyAes.Key = Hash
        MyAes.IV = Hash.Take(16).ToArray()
        Return MyAes
    End Function
#End Region

#Region "Activation"
    ''' <summary>
    ''' The activation-key algorithm is not part of this library: no key word, no key string and
    ''' no key is accepted, so an installation stays in its demo state.
    ''' </summary>
    Public Const Lic_KeyWord As String = ""

    Public Function GenKeyString(ByVal ProdQty As String, ByVal ProdName As String, ByVal FreeDays As Long) As String
        Return ""
    End Function

    Public Function FormatKeyCode(ByVal KeyCode As String, ByVal Group_Length As Integer) As String
        Return KeyCode
    End Function

    ''' <summary>
    ''' Returns "" only when no order number, activation number or key is given (the demo state);
    ''' any given activation is refused.
    ''' </summary>
    Public Function Chk_OrderNo_vs_ActivationNo(ByVal OrderNo As String, ByVal Activation_Number As String, ByVal Activation_Key As String) As String
        If OrderNo & Activation_Number & Activation_Key = "" Then Return ""
        Return "Activation key is not valid for this installation"
    End Function

    Public Function Check_HardDisk_Id(ByVal Lic_Con As ClsConnection, ByVal Lic As Cls_License, ByVal Activation_Number As String, ByVal Show_Msg As Boolean) As String
        If Activation_Number & "" = "" Then Return ""
        Return "Activation number does not match this system"
    End Function
#End Region
End Module

Friend Module ModCommon
    Public Con As ClsConnection
    Public MyMsg As New Bp_Message_Box

    Public Function ChkOffline() As Boolean
        If Con Is Nothing Then Return False
        Return Con.Isit_POS And Not Con.Online_Status
    End Function

    ''' <summary>
    ''' Gives the library a connection object when the program has not handed one in yet.
    ''' </summary>
    Public Sub ChkConnection()
        If Con Is Nothing Then Con = New ClsConnection
    End Sub

    ''' <summary>
    ''' The VB6 key codes the key-press checks compare with.
    ''' </summary>
    Public Const vbKeyBack As Integer = 8, vbKeyPageDown As Integer = 34, vbKeyRight As Integer = 39
    Public Const vbKeyInsert As Integer = 45, vbKeyDelete As Integer = 46
    Public Const vbKey0 As Integer = 48, vbKey9 As Integer = 57, vbKeyA As Integer = 65, vbKeyZ As Integer = 90

    Public Sub Show_Msg(ByVal Message As String, ByVal Title As String)
        MyMsg.Show_Msg(Message, Title)
    End Sub
End Module

''' <summary>
''' The colour theme the library's controls take; the program sets it through
''' DllVar_Set_Def_MyColour.
''' </summary>
Public Module Mod_Variables
    Friend Def_MyColour As Cls_ColorTheme.Color_Theme = Cls_ColorTheme.Color_Theme.Normal
    Friend MyColor As New Cls_ColorTheme

    Public Sub DllVar_Set_Def_MyColour(ByVal Colour_Theme As Cls_ColorTheme.Color_Theme)
        Def_MyColour = Colour_Theme
        MyColor.UserColourTheme = Colour_Theme
    End Sub
End Module

Friend Module Mod_Message
    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "", Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)
        Dim ErrTitle As String = Form_Name
        If Sub_Name <> String.Empty Then
            If Not ErrTitle = String.Empty Then ErrTitle = ErrTitle + " - "
            ErrTitle = ErrTitle + Sub_Name
        End If
        If ErrTitle = String.Empty Then ErrTitle = Application.ProductName
        MsgBox(Ex_err.Message, MYButtons, ErrTitle)
    End Sub

    ''' <summary>
    ''' The message and title form, shown in the message box.
    ''' </summary>
    Public Sub ShowErrorMsg(ByVal Message As String, ByVal Title As String)
        Bp_Confirm(Message, Title, MessageBoxIcon.Error)
    End Sub

    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon) As MsgBoxResult
        Dim BpMsg As New Bp_Message_Box
        Return BpMsg.Show_Msg(Message, Title, Icon)
    End Function

    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String) As MsgBoxResult
        Dim BpMsg As New Bp_Message_Box
        Return BpMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text)
    End Function

    Public Function Bp_Confirm_Dialogue(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon) As MsgBoxResult
        Return Bp_Confirm(Message, Title, Icon)
    End Function
End Module

Friend Module Mod_WebConnect
    Public MyApi As New Cls_API

    ''' <summary>
    ''' Sends jsonDataBytes to uri and returns the reply body, or "Error : " plus the message.
    ''' headers is a comma-separated list of name=value pairs.
    ''' </summary>
    Function SendRequest(uri As String, jsonDataBytes As Byte(), contentType As String, method As String, ByVal Lbl_Status As Label, Optional headers As String = "") As String
        Try
            If InStr(uri.ToLower, "https:") > 0 Then System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            Lbl_Status.Text = "Connection API ..."
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(uri)
            request.Method = method
            If headers <> "" Then
                For Each header As String In Split(headers, ",")
                    Dim keyval = Split(header, "=")
                    request.Headers(keyval(0)) = keyval(1)
                Next
            End If
            request.ContentType = contentType
            request.ContentLength = jsonDataBytes.Length
            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(jsonDataBytes, 0, jsonDataBytes.Length)
            End Using
            Lbl_Status.Text = "getting response from API ..."
            Using sr As New StreamReader(request.GetResponse().GetResponseStream())
                Return Replace(sr.ReadToEnd(), "\/", "/")
            End Using
        Catch ex As Exception
            Lbl_Status.Text = ex.Message
            Return "Error : " + ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Joins "runtime_errmsg", "error" and "sql" of an API reply under bold headings.
    ''' </summary>
    Function Parse_API_Error(JsonObj As Object) As String
        Dim Err_Msg As String = "", err As String = "", qry As String = ""
        Dim Run_Time_Err_Msg As String = JsonObj("runtime_errmsg") & ""
        Dim errors As Object = JsonObj("error")
        For i = 0 To errors.count - 1
            If err <> "" Then err = err & vbLf & vbLf
            err = err & errors(i).value
        Next
        errors = JsonObj("sql")
        For i = 0 To errors.count - 1
            If qry <> "" Then qry = qry & vbLf & vbLf
            qry = qry & errors(i).value
        Next
        If Run_Time_Err_Msg <> "" Then Err_Msg = "<B><U>RunTime Error :</U></B>" & vbLf & Run_Time_Err_Msg
        If err <> "" Then
            If Err_Msg <> "" Then Err_Msg = Err_Msg & vbLf & vbLf
            Err_Msg = Err_Msg & "<B><U>Error Message :</U></B>" & vbLf & err
        End If
        If qry <> "" Then
            If Err_Msg <> "" Then Err_Msg = Err_Msg & vbLf & vbLf
            Err_Msg = Err_Msg & "<B><U>Sql Query :</U></B>" & vbLf & qry
        End If
        Return Err_Msg
    End Function

    Function Parse_API_Data_2_Table(JsonObj As Object, Table_Name As String) As DataTable
        Dim Dt As New DataTable
        If JsonObj("data").ToString() <> "" And JsonObj("data").ToString() <> "[]" Then
            Dt = JsonConvert.DeserializeObject(Of DataTable)(JsonObj("data").ToString())
            Dt.TableName = "Sync_" & Table_Name
        End If
        Return Dt
    End Function

    ''' <summary>
    ''' Runs Sql_Qry into table TblName of Con's data set and returns "Json_Title":[rows].
    ''' </summary>
    Function Sql_2_Json(Con As ClsConnection, Sql_Qry As String, TblName As String, Json_Title As String) As String
        Con.Remove_DataTable(TblName, False)
        Con.Fill_DataSet(Sql_Qry, TblName, False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables(TblName), "", "", DataViewRowState.CurrentRows)
        Return """" & Json_Title & """" & ":" & JsonConvert.SerializeObject(Dv.ToTable(), Formatting.Indented)
    End Function
End Module
