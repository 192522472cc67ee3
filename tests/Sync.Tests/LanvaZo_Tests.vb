Imports System.IO
Imports LanvaZo
Imports Xunit

''' <summary>
''' 015 at a DC outlet: workers made as its form's Fill_Branch_List makes them, one per branch row, on
''' the local connection of Register.ini. HQ and the branch are the test's own SQL Server stand-in, reached as the
''' database rows name them (Info_Outlet.Outlet_Hq_Sql_IP, Mast_Branch.Branch_Ip): by its port, as a named
''' instance (127.0.0.1\BRANCH) is looked up on UDP 1434, which every stand-in on the machine answers.
''' </summary>
Public Class LanvaZo_Tests
    Implements IDisposable

    Private ReadOnly Started As New List(Of Cls_OutletManagementService)
    Private ReadOnly Hq_Ip As Object = Run_Sql("Select Outlet_Hq_Sql_IP from Info_Outlet where Outlet_Status = 1")


    Private Shared ReadOnly Local As String = "Data Source=" & Data_Source & ";Initial Catalog=BPartner;User ID=sa;Password=" & Sa_Password

    ''' <summary>A started worker of the DC outlet 1 (Info_Outlet's) for one branch, with its status messages.</summary>
    Private Function Worker(ByVal Branch_Code As Long, ByVal Folder As String, ByVal Messages As List(Of String), Optional ByVal Outlet_Type As String = "DC") As Cls_OutletManagementService
        Dim Branches As New DataTable
        Branches.Columns.Add("Branch_Code", GetType(Long))
        Branches.Rows.Add(9701)
        Branches.Rows.Add(9702)
        Dim W As New Cls_OutletManagementService With {.Index_Id = 0, .Local_ServerConnection = Local, .Remote_ServerConnection = Local, .Remote_Branch_Code = Branch_Code,
            .RemoteData_XMLDir = Folder, .RemoteData_Outlet_XMLDir = Folder & "/Out_" & Branch_Code, .Local_Outlet_Code = 1, .Local_Outlet_Type = Outlet_Type, .Branch_List = Branches.DefaultView}
        AddHandler W.Status_Hq, Sub(I, Ip, M)
                                    SyncLock Messages
                                        Messages.Add(Ip & " " & M)
                                    End SyncLock
                                End Sub
        W.Start()
        Started.Add(W)
        Return W
    End Function

    Private Shared Function Wait_For(ByVal Sql As String, ByVal Seconds As Integer) As Object
        Dim Value As Object = Nothing
        For I As Integer = 1 To Seconds * 2
            Value = Run_Sql(Sql)
            If Value IsNot Nothing AndAlso Not IsDBNull(Value) Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Return Value
    End Function

    ''' <summary>
    ''' The workers stop with the test: each timer is stopped and put in place of one that runs nothing, which
    ''' a run still going re-arms (a disposed one would throw there).
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each W In Started
            For Each F In GetType(Cls_OutletManagementService).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(X) X.FieldType Is GetType(Threading.Timer))
                CType(F.GetValue(W), Threading.Timer).Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
                F.SetValue(W, New Threading.Timer(Sub(State) Return, Nothing, Threading.Timeout.Infinite, Threading.Timeout.Infinite))
            Next
        Next
        WindowsFormsSynchronizationContext.AutoInstall = True
        Run_Sql("Delete from Mast_Branch where Branch_Code in (9701, 9702)")
        Run_Sql("Update Info_Outlet set Outlet_Hq_Sql_IP = @p0 where Outlet_Status = 1", Hq_Ip)
    End Sub

    Public Sub New()
        ' As in 008's tests: no WinForms context on the timer threads, on which Mono's blocking web request would wait.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Run_Sql("Update Info_Outlet set Outlet_Hq_Sql_IP = @p0 where Outlet_Status = 1", Data_Source)
        Run_Sql("Delete from Mast_Branch where Branch_Code = 9701; Insert into Mast_Branch (Branch_Code, Branch_Name, Branch_Ip, Branch_Status, Branch_Type) values (9701, 'Branch 9701', @p0, 1, 'O')", Data_Source)
        Run_Sql("Delete from Mast_Branch where Branch_Code = 9702; Insert into Mast_Branch (Branch_Code, Branch_Name, Branch_Ip, Branch_Status, Branch_Type) values (9702, 'Branch 9702', '127.0.0.1,1', 1, 'O')")
    End Sub

    <Fact>
    Public Sub Pulls_A_Stock_Transfer_Request_Of_The_Branch_Into_The_Outlet_Tables()
        Run_Sql("Delete from Tran_STO_Head where Sto_No = 97011; Delete from Tran_Sto_Dtl where Sto_No = 97011; Delete from Oms_Tran_STO_Head where Sto_No = 97011; Delete from Oms_Tran_STO_Dtl where Sto_No = 97011; Delete from Oms_Notify_Transaction where Notify_Tran_No = 97011; Delete from Notify_Transaction where Notify_Tran_No = 97011")
        Run_Sql("Insert into Tran_STO_Head (Sto_No, Sto_Branch_Code, Sto_Ref_No, Sto_Date, Sto_Net_Amt) values (97011, 2, 11, getdate(), 250); Insert into Tran_Sto_Dtl (Sto_No, Sto_Sno, Sto_Item_Code, Sto_Qty) values (97011, 1, 5, 10), (97011, 2, 6, 4)")
        Run_Sql("Insert into Notify_Transaction (Notify_Outlet_Code, Notify_Tran_No, Notify_Tran_Type, Notify_Status, Notify_Action_Taken) values (9701, 97011, 'STO', 'Open', 0)")
        Dim Messages As New List(Of String)
        Dim W = Worker(9701, Path.Combine(Path.GetTempPath(), "oms_" & Guid.NewGuid.ToString("N")), Messages)
        Dim Closed = Wait_For("Select Notify_Status from Notify_Transaction where Notify_Tran_No = 97011 and Notify_Action_Taken = 1", 30)
        Assert.Equal("Closed", Closed)
        Assert.Equal(2, CInt(Run_Sql("Select count(*) from Oms_Tran_STO_Dtl where Sto_No = 97011")))
        Assert.Equal("1 2 STI Open 0", Run_Sql("Select cast(Notify_Source_Outlet_Code as varchar(10)) + ' ' + cast(Notify_To_Outlet_Code as varchar(10)) + ' ' + Notify_Tran_Type + ' ' + Notify_Status + ' ' + cast(Notify_Action_Taken as varchar(10)) from Oms_Notify_Transaction where Notify_Tran_No = 97011"))
    End Sub

    <Fact>
    Public Sub Collects_The_Branchs_Stock_And_Merges_It_Into_Hq()
        Run_Sql("Delete from Mast_Item_Batch where Batch_Code = 97021; Delete from Bpartner_Hq..Mast_Item_Batch where Batch_Code = 97021")
        Run_Sql("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Outlet_Code, Batch_Selling, Batch_Mrp, TS) values (97021, 5, 9701, 40, 45, getdate())")
        Dim Messages As New List(Of String), Folder As String = Path.Combine(Path.GetTempPath(), "oms_" & Guid.NewGuid.ToString("N"))
        ' The branch's worker collects its data; the DC's own worker (branch code = outlet code) merges every branch's.
        Worker(9701, Folder, Messages)
        Worker(1, Folder, Messages)
        Dim Merged = Wait_For("Select Batch_Selling from Bpartner_Hq..Mast_Item_Batch where Batch_Code = 97021 and Batch_Outlet_Code = 9701", 40)
        Assert.Equal(40D, CDec(Merged))
        Assert.True(File.Exists(Folder & "/Out_9701/Archive/Mast_Item_Batch.xml"))
    End Sub

    <Fact>
    Public Sub A_Branch_Whose_Address_Is_Given_After_The_Start_Is_Still_Collected()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "oms_" & Guid.NewGuid.ToString("N"))
        Run_Sql("Update Mast_Branch set Branch_Ip = '' where Branch_Code = 9701")
        Worker(9701, Folder, New List(Of String))
        ' The worker's first look finds no address for the branch; the address is entered after it.
        Threading.Thread.Sleep(4000)
        Run_Sql("Update Mast_Branch set Branch_Ip = @p0 where Branch_Code = 9701", Data_Source)
        For I As Integer = 1 To 40
            If File.Exists(Folder & "/Out_9701/Mast_Item_Batch.xml") Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.True(File.Exists(Folder & "/Out_9701/Mast_Item_Batch.xml"))
    End Sub

    <Fact>
    Public Sub An_Outlet_Tells_Hq_Its_Address()
        Run_Sql("Delete from Mast_Branch where Branch_Code = 1; Insert into Mast_Branch (Branch_Code, Branch_Name, Branch_Ip, Branch_Status, Branch_Type) values (1, 'Main Outlet', '', 0, 'O')")
        Try
            Worker(9701, Path.Combine(Path.GetTempPath(), "oms_" & Guid.NewGuid.ToString("N")), New List(Of String), "O")
            ' The outlet's public address (the stand-in's lookup) and its server's SQL port, in HQ's branch row of the outlet.
            Assert.Equal("127.0.0.1," & Run_Sql("select local_tcp_port from sys.dm_exec_connections where local_tcp_port is not null"), Wait_For("Select Branch_Ip from Mast_Branch where Branch_Code = 1 and Branch_Ip <> ''", 20))
        Finally
            Run_Sql("Delete from Mast_Branch where Branch_Code = 1")
        End Try
    End Sub

    <Fact>
    Public Sub A_Branch_Whose_Server_Does_Not_Answer_Shows_Offline()
        Dim Messages As New List(Of String)
        Worker(9702, Path.Combine(Path.GetTempPath(), "oms_" & Guid.NewGuid.ToString("N")), Messages)
        For I As Integer = 1 To 60
            If Messages.Contains("127.0.0.1,1 Offline") Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.Contains("127.0.0.1,1 Offline", Messages)
        Assert.DoesNotContain("127.0.0.1,1 Online", Messages)
    End Sub

End Class
