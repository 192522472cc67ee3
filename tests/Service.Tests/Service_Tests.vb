Imports Xunit
Imports Newtonsoft.Json.Linq
Imports JalnoBex

''' <summary>
''' The mobile service through Service1 as its host calls it, against the SQL Server stand-in
''' (stubs/sqlserver, database Bpartner with its seed): the installation its constructor finds
''' (the uninstall entry's folder with Register.ini), then one call per group of operations, each
''' answering the JSON envelope computed from the database.
''' </summary>
Public Class Service_Tests

    Private Const Data_Source As String = "127.0.0.1,14330"
    Private Const Sa_Password As String = "StandIn_sa1"
    Private Shared ReadOnly Service As Service1 = Start_Service()

    ''' <summary>What an installation leaves: its uninstall entry naming the folder of Register.ini.</summary>
    Private Shared Function Start_Service() As Service1
        Dim Folder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        Using Key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Mibevan")
            Key.SetValue("DisplayName", "Mibevan") : Key.SetValue("InstallLocation", Folder)
        End Using
        Dim Register As New ZendeNo.Cls_RegisterIni With {.Registry_File_Path = Folder, .Get_Installation_Type = "Server", .Get_Till_Name = "Serve", .Get_Server_DataSource = Data_Source, .Get_Server_Password = Sa_Password}
        Register.Write()
        Return New Service1
    End Function

    Private Shared Function Run_Sql(ByVal Sql As String, ByVal ParamArray Values() As Object) As Object
        Using Con As New SqlClient.SqlConnection("Data Source=" & Data_Source & ";Initial Catalog=Bpartner;User ID=sa;Password=" & Sa_Password), Cmd As New SqlClient.SqlCommand(Sql, Con)
            For i As Integer = 0 To Values.Length - 1
                Cmd.Parameters.AddWithValue("@p" & i, Values(i))
            Next
            Con.Open()
            Return Cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared Function Body(ByVal Json As String) As IO.Stream
        Return New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(Json))
    End Function

    ''' <summary>The envelope of a reply; errno 0 is asserted unless the call is meant to fail.</summary>
    Private Shared Function Reply(ByVal Answer As IO.Stream, Optional ByVal Errno As Integer = 0) As JObject
        Dim Envelope As JObject = JObject.Parse(New IO.StreamReader(Answer).ReadToEnd)
        Assert.True(Errno = CInt(Envelope("status_errno")), Envelope.ToString)
        Return Envelope
    End Function

    <Fact>
    Public Sub UserLogin_Checks_The_Password_And_MenuList_Gives_The_Menus()
        Dim Login As JObject = Reply(Service.UserLogin(Body("{""userid"":""admin"",""password"":""admin"",""imeino"":""T-IMEI-1""}")))
        Assert.Equal("admin", Login("status_result")(0)("user")(0)("User_Id").ToString, ignoreCase:=True)
        Assert.NotEmpty(Login("status_result")(0)("deviceno").ToString)
        Reply(Service.UserLogin(Body("{""userid"":""admin"",""password"":""wrong"",""imeino"":""T-IMEI-1""}")), -1)
        Assert.NotEmpty(Reply(Service.MenuList(0))("status_result"))
    End Sub

    <Fact>
    Public Sub Masters_And_Scan_Give_The_Item_From_Its_Barcode()
        Run_Sql("Delete from Mast_Item where Item_Code = 9101")
        Run_Sql("Delete from Mast_Item_Batch where Batch_Item_Code = 9101")
        Run_Sql("Delete from Mast_Item_Eancode where Item_Code = 9101")
        Run_Sql("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Type, Item_Status) values (9101, 'T9101', 'Test Tea', 1, 1)")
        Run_Sql("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp) values (9101, 9101, 12.5, 15)")
        Run_Sql("Insert into Mast_Item_Eancode (Item_Code, Item_Eancode, Item_BatchCode) values (9101, '8901234567890', '9101')")
        Reply(Service.ItemList())
        Dim Scan As JObject = Reply(Service.SydaRel_ScanBarcode(Body("{""barcode"":""8901234567890""}")))
        Assert.Equal(12.5, CDbl(Scan("status_result")(0)("selling")))
        Scan = Reply(Service.SydaRel_ScanBarcode(Body("{""barcode"":""T9101""}")))
        Assert.Equal(9101, CInt(Scan("status_result")(0)("item_code")))
    End Sub

    <Fact>
    Public Sub KotBillPrint_Locks_The_Ticket_And_Notifies_The_Till()
        Run_Sql("Delete from Tran_Ticket_Head where Bill_No = 9201")
        Run_Sql("Delete from WebService_Notify where Notify_Tran_No = 9201")
        Run_Sql("Insert into Tran_Ticket_Head (Bill_No, Bill_Ref_No, Bill_Table_No, Bill_is_Printed, Bill_Status, Bill_Order_Type) values (9201, 1, 1, 0, 1, 1)")
        Reply(Service.Mobile_KotBillPrint(Body("{""billno"":9201}")))
        Assert.Equal(1, CInt(Run_Sql("Select Bill_is_Printed from Tran_Ticket_Head where Bill_No = 9201")))
        Assert.Equal("BILLPRINT", Run_Sql("Select Notify_Tran_Type from WebService_Notify where Notify_Tran_No = 9201").ToString)
        Reply(Service.Mobile_KotBillPrint(Body("{""billno"":0}")), -1)
    End Sub

    <Fact>
    Public Sub WebRep_Report_Logs_In_And_Gives_A_Sales_Report()
        Reply(Service.WebRep_Report(Body("{""method"":""login"",""data"":{""userid"":""admin"",""password"":""admin""}}")))
        Reply(Service.WebRep_Report(Body("{""method"":""login"",""data"":{""userid"":""admin"",""password"":""x""}}")), -1)
        Dim Report As JObject = Reply(Service.WebRep_Report(Body("{""method"":""report"",""data"":{""menuid"":3002,""menuname"":""Sales"",""fromdate"":""2020-01-01"",""todate"":""2030-12-31"",""repname"":""DailySum"",""repstatus"":""refresh""}}")))
        Assert.NotNull(Report("status_result")("data"))
    End Sub
End Class
