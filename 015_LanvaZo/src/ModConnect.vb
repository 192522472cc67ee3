' Holds shared data state (a DataSet, a DataView and a SQL string) and gives logging helpers.
' Get_Application_Path stores the running assembly's folder in MyAppPath and sets the private log
' object's file name. ShowErrorMsg and ShowMsg both write a banner-framed, timestamped entry
' through that same log object and then show the text in a message box captioned "form - routine".
Imports ZendeNo.SQLDatabase
Imports ZendeNo.MsgAndErrorLog

Module ModConnect
    Private ClsLog As New Cls_Log
    Public Con_DataSet As New DataSet
    Public Sql As String
    Public Con_DataView As DataView
    Public MyAppPath As String
    Public Sync_Process As Boolean = False

    Public Sub Get_Application_Path()
        Dim MyAssemblyPath As String
        ' Location is the full path of the assembly file, so GetDirectoryName strips the file
        ' name, e.g. a path ending in \bin\App.exe gives its \bin folder.
        MyAssemblyPath = System.Reflection.Assembly.GetExecutingAssembly().Location
        MyAppPath = System.IO.Path.GetDirectoryName(MyAssemblyPath)
        ClsLog.Log_File = "Oms_errorlog.txt"
    End Sub

    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "")
        ClsLog.SW_Write("======================================================================")
        ' Day-first date with a 24-hour clock.
        ClsLog.SW_Write(Format(Now, "dd/MM/yyyy HH:mm:ss"))
        ClsLog.SW_Write(Form_Name & " - " & Sub_Name & " - " & Ex_err.Message)
        ClsLog.SW_Write("======================================================================")
        MsgBox(Ex_err.Message, , Form_Name & " - " & Sub_Name)
    End Sub

    Public Sub ShowMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String)
        ClsLog.SW_Write("======================================================================")
        ClsLog.SW_Write(Format(Now, "dd/MM/yyyy HH:mm:ss"))
        ClsLog.SW_Write(Form_Name & " - " & Sub_Name & " - " & Msg)
        ClsLog.SW_Write("======================================================================")
        MsgBox(Msg, , Form_Name & " - " & Sub_Name)
    End Sub
End Module
