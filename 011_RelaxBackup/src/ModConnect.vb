' Holds state shared across the program and small helpers around it. Get_App_Details stores the
' running assembly's folder in MyAppPath, and the two message helpers show an OK-only box titled
' "Form_Name - Sub_Name".
Imports Relax_Backup.My
Imports System.IO
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Data.OleDb

Module ModConnect

    Public Con_DataSet As New DataSet

    Public Con_DataView As DataView

    Public Sync_Process As Boolean = False
    Public MyAppPath As String
    Public Sql As String
    Public Sub Get_App_Details()
        Dim prog_assembly As Assembly = Assembly.GetExecutingAssembly()
        Dim assem_Loc As String = prog_assembly.Location
        ' MyAppPath stays Nothing until Get_App_Details runs, and it holds the folder path with no
        ' file name.
        MyAppPath = Path.GetDirectoryName(assem_Loc)
    End Sub

    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "")
        ' Ex_err must not be Nothing, because its Message is read to build the box text.
        MsgBox(Ex_err.Message, MsgBoxStyle.OkOnly, Form_Name & " - " & Sub_Name)
    End Sub

    Public Sub ShowMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String)
        MsgBox(Msg, MsgBoxStyle.OkOnly, Form_Name & " - " & Sub_Name)
    End Sub

End Module
