' Holds state shared across the program: a connection instance, a sync flag, SQL text, the
' database name and the application folder, plus message-box helpers and separator strings.
Imports ZendeNo
Imports System.IO
Imports System.Reflection

Module ModConnect
    Public Con As New ClsConnection
    Public Sync_Process As Boolean = False
    Public Sql, MyAppPath As String

    Public SydaRel_Database As String = "BPartner"

    ''' <summary>
    ''' Sets MyAppPath to the running assembly's folder; until this is called, MyAppPath is Nothing.
    ''' </summary>
    Public Sub Get_Application_Path()
        Dim CodeBase As String = Assembly.GetExecutingAssembly().Location
        MyAppPath = Path.GetDirectoryName(CodeBase)
    End Sub

#Region "Error Handling"

    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "")
        ' Titles the box with the form and routine names, e.g. "Main - Load".
        MsgBox(Ex_err.Message, , Form_Name + " - " + Sub_Name)
    End Sub
    Public Sub ShowMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String)
        MsgBox(Msg, , Form_Name + " - " + Sub_Name)
    End Sub
#End Region

#Region "ConditionSql"

    Public Const SeperatorColumn = "!#%&"
    Public Const SeperatorRow = "@$^*"

#End Region

End Module
