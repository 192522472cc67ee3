''' <summary>
''' Error message of the text box library, as the other projects' ModConnect copies show it.
''' </summary>
Module ModConnect
    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "")
        MsgBox(Ex_err.Message, MsgBoxStyle.OkOnly, Form_Name & " - " & Sub_Name)
    End Sub
End Module
