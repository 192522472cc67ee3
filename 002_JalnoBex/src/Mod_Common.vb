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
        ' When Data starts with [{ or {, the status_result string is replaced by Data itself, so it is
        ' emitted as nested JSON rather than a string; every other text keeps its JSON escapes.
        If Data.StartsWith("[{") OrElse Data.StartsWith("{") Then
            Dim tmp_Result As String = JsonConvert.SerializeObject(Data)
            Formjson = Replace(Formjson, """status_result"":" & tmp_Result, """status_result"":" & Data)
        End If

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
