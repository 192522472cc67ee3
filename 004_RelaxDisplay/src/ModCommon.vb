' Returns True only when Isit_Pos is set and Con is not online; otherwise False.
Imports System.Reflection
Module ModCommon
    Public Function ChkOffline() As Boolean
        If Isit_Pos And Not Con.Online_Status Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub MonitorLog_Write(ByVal data As String)
    End Sub
End Module
