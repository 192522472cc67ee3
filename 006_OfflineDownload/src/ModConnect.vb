' Keeps module-wide state (SQL text, a DataView, a DataSet created at load and a Sync_Process flag
' starting False) plus two message-box helpers captioned by the calling form and procedure.
Imports System.Data.SqlClient

Module ModConnect
    Public Sql As String
    Public Con_DataView As DataView
    Public Con_DataSet As New DataSet
    Public Sync_Process As Boolean = False



    Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "")
        ' The caption joins Form_Name and Sub_Name with " - ", so ("Main", "Load") gives "Main -
        ' Load".
        MsgBox(Ex_err.Message, , Form_Name & " - " & Sub_Name)
    End Sub

    '// Show Msg Box

    Sub ShowMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String)
        MsgBox(Msg, , Form_Name & " - " & Sub_Name)
    End Sub

End Module
