' Shows the current sync step's status text in the status grid and defines the numbered actions an
' outlet sync can run.
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports ZendeNo.Relax_DataGrid
Imports RelaxSqlDll
Imports ZendeNo.Relax_Support
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class FrmOutletSync
    Inherits System.Windows.Forms.Form

    Dim FlexSync_Status As Object

    Public Sub Sync_Status(ByVal Status As String)
        ' Only the text after the first " - " is shown, so "Master - Downloading" gives
        ' "Downloading"; text without the separator is shown whole.
        Dim arr As String() = Split(Status, " - ")
        Dim ShortDescription As String = ""
        If arr.Count > 1 Then
            ShortDescription = arr(1)
        Else
            ShortDescription = arr(0)
        End If

        With Dgv_Status
            .Item(FlexSync_Status, Dgv_Satus_RowNo).Value = ShortDescription
        End With
        ' Handles pending window messages so the grid repaints the new status while the sync keeps
        ' running.
        Call Application.DoEvents()
    End Sub

    Public Enum OutletSync_Action
        OutletSync_Action_Donwload_Master = 0
        OutletSync_Action_Notify_Transaction = 1
        OutletSync_Action_SinglePrice_Update = 2
        OutletSync_Action_Donwload_CRM = 3
        OutletSync_Action_Upload_CRM = 4
    End Enum
End Class
