Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Runtime.Serialization.Json
Module Mod_Common

    Public is_WebReport_Dll As Boolean = False

    Public Function formJson(ByVal ErrStatus As Cls_JsonPostResult, ByVal Data As String) As String

        Formjson = ""

        ' The & "" turns a Nothing result from Replace into an empty string.
        Data = Replace(Data, RunTimeErrorMsg, "") & ""
        ErrStatus.status_errmsg = Replace(ErrStatus.status_errmsg, RunTimeErrorMsg, "") & ""
        ErrStatus.status_result = Data
        Formjson = JsonConvert.SerializeObject(ErrStatus)
        ' Removes the quotes around values starting with [{ or {, so status_result is emitted as
        ' nested JSON rather than a string.
        Formjson = Replace(Replace(Formjson, """[{", "[{"), "}]""", "}]")
        Formjson = Replace(Replace(Formjson, """{", "{"), "}""", "}")

    End Function

    ''' <summary>
    ''' Sets the three transaction fields on Notify_Tran, then returns what Insert_Notification
    ''' returns.
    ''' </summary>
    Public Function Insert_WebServ_Notification(ByVal Notify_Tran As Cls_WebService_Notification, ByVal Tran_No As Long, ByVal Tran_Type As String, ByVal Tran_Status As String) As String

        Dim tmp_Notify_Tran = Notify_Tran
        With tmp_Notify_Tran

            .Notify_Tran_No = Tran_No
            .Notify_Status = Tran_Status
            .Notify_Tran_Type = Tran_Type
            Insert_WebServ_Notification = .Insert_Notification(Con)

        End With

    End Function

End Module
