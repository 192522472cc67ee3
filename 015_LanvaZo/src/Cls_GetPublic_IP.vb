' Finds this machine's public IP by fetching the lookup page named in the Public_IP_URL app
' setting and keeping the text after the last ':' up to the next '<'. Any failure, including a
' missing setting, yields an empty string.
Imports System.IO
Imports System.Net

Public Class Cls_GetPublic_IP
    ''' <summary>
    ''' The public-IP lookup page (e.g. http://checkip.dyndns.org), from the setting Public_IP_URL.
    ''' </summary>
    Private strURL As String = System.Configuration.ConfigurationManager.AppSettings("Public_IP_URL") & ""
    Public Function Get_Public_Ip() As String
        Try
            Dim wRemote As WebRequest
            Dim sData As String
            Dim strArr As String()
            wRemote = WebRequest.Create(strURL)
            Using wResp As WebResponse = wRemote.GetResponse()
                Using sr As New StreamReader(wResp.GetResponseStream())
                    sData = sr.ReadToEnd()
                End Using
            End Using
            strArr = sData.Split(":")
            ' A body "Current IP Address: X</body>" yields "X".
            Return strArr(strArr.Count - 1).Trim.Split("<")(0).ToString
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
End Class
