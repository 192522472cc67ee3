''' <summary>
''' Message-box helpers for errors and plain messages, titled "Form - Sub". Both conditional
''' branches are the same, and if Developmet matches neither mode the body compiles empty.
''' </summary>
Module ModConnect
    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "")
#If Developmet = ENG_MODE Then
        MsgBox(Ex_err.Message, vbOKOnly, Form_Name & " - " & Sub_Name)
#ElseIf Developmet = ARB_MODE Then
        MsgBox(Ex_err.Message, vbOKOnly, Form_Name & " - " & Sub_Name)
#End If
    End Sub
    Public Sub ShowMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String)
#If Developmet = ENG_MODE Then
        MsgBox(Msg, vbOKOnly, Form_Name & " - " & Sub_Name)
#ElseIf Developmet = ARB_MODE Then
        MsgBox(Msg, vbOKOnly, Form_Name & " - " & Sub_Name)
#End If
    End Sub

End Module
