Imports Xunit
Imports ZendeNo

''' <summary>Cls_WebService, the poll of WebService_Notify, on the SQL Server stand-in.</summary>
Public Class Cls_WebService_Tests

    ''' <summary>
    ''' A notification 002 leaves pending (a KOT to print) is raised by the poll of the server and database
    ''' Start_Notify is given.
    ''' </summary>
    <Fact>
    Public Sub Pending_Notification_Of_The_Given_Server_Is_Raised()
        Dim Tran_No As Long = 9000000000L + CLng(Format(Now, "MMddHHmmss"))
        Run_Sql("Insert into WebService_Notify (Notify_Tran_No, Notify_Tran_Type, Notify_Status, TS) values (@p0, 'KOTPRINT', '0', getdate())", Tran_No)
        Dim No As Long = CLng(Run_Sql("Select max(Notify_No) from WebService_Notify where Notify_Tran_No = @p0", Tran_No))
        Try
            Dim Raised As New Concurrent.ConcurrentQueue(Of Long)
            Dim Service As New Cls_WebService
            AddHandler Service.Notify, Sub(Notify_No, Notify_Tran_No, Bill_No, Tran_Type) Raised.Enqueue(Notify_No)
            Service.Start_Notify(Data_Source, "Bpartner", Sa_Password)
            For I As Integer = 1 To 100
                If Raised.Contains(No) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Contains(No, Raised)
            GC.KeepAlive(Service)
        Finally
            Run_Sql("Delete from WebService_Notify where Notify_No = @p0", No)
        End Try
    End Sub

    ''' <summary>
    ''' A poll that fails (a database without WebService_Notify) waits the poll's second before the next one,
    ''' as a poll that succeeds does: a few failures in three seconds, not a stream of them at the database.
    ''' </summary>
    <Fact>
    Public Sub Failing_Poll_Waits_Its_Second_Before_The_Next()
        Dim Failures As Integer = 0
        Dim Service As New Cls_WebService
        AddHandler Service.ErrorMsg, Sub(Msg) Threading.Interlocked.Increment(Failures)
        Service.Start_Notify(Data_Source, "Bpartner_Audit", Sa_Password)
        Threading.Thread.Sleep(3500)
        Assert.InRange(Threading.Volatile.Read(Failures), 1, 5)
        GC.KeepAlive(Service)
    End Sub
End Class
