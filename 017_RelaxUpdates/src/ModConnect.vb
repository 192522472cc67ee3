' Shared application state plus small helpers: a DataSet, a SQL text field and a DataView held as
' module fields, the program folder path, and two message box wrappers that title each box "form -
' routine".
Imports ZendeNo.GlobalModule
Imports Bp_Panel.App_Interface
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports Relax_DataSetTableAdapters 

Module ModConnect

    Public Con_DataSet As New System.Data.DataSet
    Public Sql As String
    Public Con_DataView As System.Data.DataView
    Public Sync_Process As Boolean = False
    Public MyAppPath As String

    ''' <summary>
    ''' MyAppPath stays Nothing until this runs; it takes the folder of the executing assembly, not
    ''' the current working directory.
    ''' </summary>
    Public Sub Get_Application_Path()

        Dim assemblyPath As String
        assemblyPath = Reflection.Assembly.GetExecutingAssembly.Location
        MyAppPath = Path.GetDirectoryName(assemblyPath)

    End Sub


    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, _
                            ByVal Ex_err As Exception, _
                            Optional ByVal Error_Description As String = "", _
                            Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)

        MsgBox(Ex_err.Message, MYButtons, Form_Name & " - " & Sub_Name)

    End Sub

    Public Sub ShowMsg(ByVal Form_Name As String, ByVal Sub_Name As String, _
                            ByVal Msg As String, _
                            Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)

        MsgBox(Msg, MYButtons, Form_Name & " - " & Sub_Name)

    End Sub

End Module
