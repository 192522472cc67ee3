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
End Class
