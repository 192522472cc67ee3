' Polls the WebService_Notify table for rows with Notify_Status 0 and raises Notify for each one,
' passing the matching ticket bill number, or 0 when there is none. Start_Notify opens the
' connection and starts a one-shot thread-pool timer, and each poll then re-arms it for one second
' later. Errors are reported through ErrorMsg.
Imports System.Data.SqlClient
Imports System.Threading

Public Class Cls_WebService
    ''' <summary>
    ''' Processing stops a poll from running while another is still under way, and a skipped call
    ''' returns without re-arming the timer.
    ''' </summary>
    Private Processing As Boolean = False
    Private ThreadTimerRead As TimerCallback
    Private ThreadTimer As System.Threading.Timer
    Private MyCon As New ClsConnection

    Public Event ErrorMsg(ByVal ErrMsg As String)
    Public Event Notify(ByVal No As Long, ByVal TranNo As Long, ByVal BillNo As Long, ByVal TranType As String)

    Private Delegate Sub MyDelegate()

    Public Sub Start_Notify(ByVal DataSource As String, ByVal DataBase As String, ByVal Password As String)
        Try
            MyCon.Build_Connection_Server_DataSource(DataSource)
            MyCon.Build_Connection_String(DataSource, DataBase, Password, "")
            MyCon.Open()

            ThreadTimerRead = New TimerCallback(AddressOf Notify_WebService)
            ' Created stopped and started only once the field holds it: each run reschedules itself
            ' through ThreadTimer, so polls follow one another instead of repeating on a fixed interval.
            ThreadTimer = New System.Threading.Timer(ThreadTimerRead, Nothing, Timeout.Infinite, Timeout.Infinite)
            ThreadTimer.Change(0, Timeout.Infinite)
        Catch ex As Exception
            RaiseEvent ErrorMsg(ex.Message)
        End Try
    End Sub

    Private Sub Notify_WebService()
        Dim Sql As String = ""
        Dim Dv_Pending As New DataView

        Try
            If Processing = True Then Exit Sub

            Processing = True

            Sql = "Select w.*, isnull(bill_no, 0) as bill_no from WebService_Notify w with (nolock)"
            Sql = Sql + " left outer join Tran_Ticket_Head with (nolock) on Bill_No = Notify_Tran_No"
            Sql = Sql + " where Notify_Status = 0"

            ' The previous poll's table is removed first so Fill_DataSet loads only the current
            ' pending rows.
            MyCon.Remove_DataTable("Pending_Notify", False)
            MyCon.Fill_DataSet(Sql, "Pending_Notify", False)
            Dv_Pending = New DataView(MyCon.Con_DataSet.Tables("Pending_Notify"), "", "", DataViewRowState.CurrentRows)

            ' Rows are not marked here, so a row is raised again on every poll until its
            ' Notify_Status is changed elsewhere. Handlers run on the timer's thread-pool thread.
            For i As Integer = 0 To Dv_Pending.Count - 1
                RaiseEvent Notify(Val(Dv_Pending(i)("Notify_No")), Val(Dv_Pending(i)("Notify_Tran_No")), Val(Dv_Pending(i)("bill_no")), Dv_Pending(i)("Notify_Tran_Type") & "")
            Next

            Processing = False
            ThreadTimer.Change(1000, Timeout.Infinite)
        Catch ex As Exception
            Processing = False
            ' A failed poll waits the same second before the next one.
            ThreadTimer.Change(1000, Timeout.Infinite)
            RaiseEvent ErrorMsg(ex.Message)
        Finally
            MyCon.Close()
        End Try
    End Sub

End Class
