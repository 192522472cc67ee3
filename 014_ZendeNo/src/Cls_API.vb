Imports System.Configuration
Imports Newtonsoft.Json

''' <summary>
''' Addresses of the vendor's cloud APIs. They come from the program's settings (appSettings of
''' its .config): API_Crm_URL, API_Imei_URL, API_WhatsApp_Image_URL (each ending in "/"), and
''' for Get_BaseURL &lt;Code&gt;_Base_URL, &lt;Code&gt;_FTP_Host, &lt;Code&gt;_API_URL,
''' &lt;Code&gt;_Images_Path. A missing setting gives "".
''' </summary>
Public Class Cls_API

    Public Property API_Crm_URL As String = ""
    Public Property API_Imei_URL As String = ""
    Public Property API_WhatsApp_Image_URL As String = ""

    Public Sub New()
        Initialize()
    End Sub

    ''' <summary>
    ''' Reads the addresses again from the settings.
    ''' </summary>
    Public Sub Initialize()
        API_Crm_URL = Get_Setting("API_Crm_URL")
        API_Imei_URL = Get_Setting("API_Imei_URL")
        API_WhatsApp_Image_URL = Get_Setting("API_WhatsApp_Image_URL")
    End Sub

    Private Function Get_Setting(ByVal Key As String) As String
        Return ConfigurationManager.AppSettings(Key) & ""
    End Function

    ''' <summary>
    ''' Version of the shop's cloud database, "" when the network or the API is not there.
    ''' </summary>
    Public Function Cloud_Db_Version(ByVal ShopId As String) As String
        Return New Cls_VersionUpdate().Get_Cloud_DB_Version(ShopId)
    End Function

    Public Function get_Cloud_Db_Version(ByVal ShopId As String) As String
        Return Cloud_Db_Version(ShopId)
    End Function

    ''' <summary>
    ''' Asks the CRM API for the current "address,port" of the customer's server (for a server
    ''' reached over a changing public address); returns "" when it has none.
    ''' </summary>
    Public Function Get_Current_IP(ByVal Customer_Id As String) As String
        Try
            Dim Data() As Byte = System.Text.Encoding.UTF8.GetBytes("{""customerid"":" & JsonConvert.ToString(Customer_Id & "") & "}")
            Dim Reply As String = SendRequest(API_Crm_URL & "get_current_ip.php", Data, "application/json", "POST", New Label, "")
            If InStr(Reply, "{") = 0 Then Return ""
            Dim MyData = JsonConvert.DeserializeObject(Reply)
            If Val(MyData("status") & "") <> 1 Then Return ""
            Return Trim(MyData("value") & "")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The web addresses of a product code (e.g. "BPAL"): base URL, FTP host, API URL and the
    ''' images folder.
    ''' </summary>
    Public Sub Get_BaseURL(ByRef BaseURL As String, ByRef Host As String, ByRef ApiURL As String, ByRef Host_Images As String, ByVal Code As String)
        BaseURL = Get_Setting(Code & "_Base_URL")
        Host = Get_Setting(Code & "_FTP_Host")
        ApiURL = Get_Setting(Code & "_API_URL")
        Host_Images = Get_Setting(Code & "_Images_Path")
    End Sub

End Class
