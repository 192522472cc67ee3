' Keeps version information in step with remote services. Chk_NewUpdates compares the version
' stored in the local Info_Version table with the one a web endpoint reports, and when the remote
' one is newer it writes that version and its update and release-notes paths back.
' Get_Cloud_DB_Version asks a second endpoint for a shop's database version. Both skip their
' request when no network is available and swallow failures.
Imports Newtonsoft.Json

Public Class Cls_VersionUpdate
    Private _SendData As String
    Private _ReturnMessage As String
    Private data As Byte()
    Private _Dt As New DataTable
    Private _Dv As New DataView
    ''' <summary>
    ''' Version_Major through Version_Revision make up the string ZendeNo_Version returns, here
    ''' 9.0.5.6.
    ''' </summary>
    Private Version_Major As Integer = 9
    Private Version_Minor As Integer = 0
    Private Version_Build As Integer = 5
    Private Version_Revision As Integer = 6

    Public Sub Chk_NewUpdates(ByVal _Con As ClsConnection)
        Dim Connected As Boolean = False
        Try
            Connected = My.Computer.Network.IsAvailable
        Catch ex As Exception
        End Try
        If Connected = False Then Exit Sub
        Try
            Dim Update_Sql As String = ""
            Dim New_Version As String = ""
            ' Ver_New holds the newest version recorded so far, and the update below overwrites
            ' it, so each newer remote version is written once.
            Dim Cur_Version As String = _Con.GetValue("Select Ver_New from Info_Version")

            _SendData = ""
            data = System.Text.Encoding.UTF8.GetBytes(_SendData)
            _ReturnMessage = SendRequest(MyApi.API_Imei_URL + "getversion.php", data, "application/json", "POST", New System.Windows.Forms.Label(), "")
            ' The reply is parsed only when it contains a brace, and the first row of the
            ' resulting table supplies new, updatespath and relnotespath.
            If InStr(_ReturnMessage, "{") Then
                _Dt = JsonConvert.DeserializeObject(Of DataTable)(_ReturnMessage)
                _Dt.TableName = "NewVersion"
                _Dv = New DataView(_Dt, "", "", DataViewRowState.CurrentRows)
                New_Version = _Dv(0).Item("new") & ""

                If Version_Convert(Cur_Version) < Version_Convert(New_Version) Then
                    ' Single quotes are doubled so the values can sit inside the SQL string
                    ' literals.
                    Update_Sql = _
                    "Update bpartner..Info_Version" + _
                    " set Ver_New = '" + Replace(New_Version, "'", "''") + "'," + _
                    " Ver_Updates_Path = '" & Replace(_Dv(0).Item("updatespath") & "", "'", "''") & "'," & _
                    " Ver_RelNotes_Path = '" & Replace(_Dv(0).Item("relnotespath") & "", "'", "''") & "'"
                    _Con.Execute(Update_Sql)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Function Get_Cloud_DB_Version(ByVal ShopId As String) As String

        Dim DB_Version As String = String.Empty
        Dim Status As Boolean = False

        Try
            Status = My.Computer.Network.IsAvailable
        Catch ex As Exception
        End Try

        If Status = False Then
            Return "" ' Nerwork not available then pass null string
        End If

        Try

            ' JsonConvert.ToString quotes and escapes the shop id, giving for example
            ' {"shopid":"12","sql":"select ver_cur from info_version"}.
            _SendData = _
            "{""shopid"":" + JsonConvert.ToString(ShopId & "")
            _SendData += ",""sql"":""select ver_cur from info_version"""
            _SendData += "}"

            data = Text.Encoding.UTF8.GetBytes(_SendData)
            _ReturnMessage = SendRequest(MyApi.API_Crm_URL + "get_value.php", data, "application/json", "POST", New System.Windows.Forms.Label(), "")

            If InStr(_ReturnMessage, "{") Then
                ' myData is late-bound, so status and value are read by key, and any status other
                ' than 1 leaves the result empty.
                Dim myData = JsonConvert.DeserializeObject(_ReturnMessage)
                If Val(myData("status") & "") = 1 Then
                    DB_Version = Trim(myData("value") & "")
                End If
            End If
            Return DB_Version
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Private Function Version_Convert(ByVal Version_No As String) As Long
        Dim a_Veriosn_Split_No As String = ""

        Dim Main_Version = Version_No.Split(".")
        For i As Integer = 0 To Main_Version.ToArray.Count - 1

            a_Veriosn_Split_No += Microsoft.VisualBasic.Right(New String("0", 4) + Main_Version.ToArray(i), 4)
        Next
        Return CLng(a_Veriosn_Split_No)
    End Function

    Public Function ZendeNo_Version() As String
        Return Version_Major & "." & Version_Minor & "." & Version_Build & "." & Version_Revision
    End Function


End Class
