' Holds process-wide state shared across the forms: the application folder, the current SQL text,
' the database name and the separator constants. It also provides message-box helpers that caption
' each message as "form - routine".
Imports System.IO
Imports System.Reflection

Module ModConnect
    Public Sql As String
    Public MyAppPath As String
    Public Sync_Process As Boolean = False
    Public SMS_Database As String = "BPartner"

    Public Const SeperatorColumn As String = "!#%&"
    Public Const SeperatorRow As String = "@$^*"

    ''' <summary>
    ''' Sets MyAppPath to the folder of the running assembly, which Check_RegisterIni reads.
    ''' </summary>
    Public Sub Get_Application_Path()
        Dim File_Name As String
        File_Name = Assembly.GetExecutingAssembly().Location
        MyAppPath = Path.GetDirectoryName(File_Name)
    End Sub

    ''' <summary>
    ''' Shows only the exception message, in a plain OK box.
    ''' </summary>
    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "")
        MsgBox(Ex_err.Message, 0 + 0, Form_Name & " - " & Sub_Name)
    End Sub

    Public Sub ShowMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String)
        MsgBox(Msg, 0 + 0, Form_Name & " - " & Sub_Name)
    End Sub
End Module
