Imports Xunit
Imports Newtonsoft.Json.Linq
Imports JalnoBex

''' <summary>
''' The mobile service through Service1 as its host calls it, against the SQL Server stand-in
''' (database Bpartner with its seed): the installation its constructor finds (the uninstall entry
''' naming the folder of Register.ini), the rows a shop has (a table, a steward, an item, an open
''' session, the grid layouts), then one call per group of operations.
''' </summary>
Public Class Service_Tests

    ''' <summary>
    ''' A Shared ReadOnly initializer runs before the class's shared members are first used, so
    ''' Start_Service runs once and every test shares this one service instance and its seeded rows.
    ''' </summary>
    Private Shared ReadOnly Service As Service1 = Start_Service()

    ''' <summary>A stand-in setting: its environment variable, else the stand-in's App.config.</summary>
    Private Shared Function Setting(ByVal Key As String, ByVal Env As String) As String
        ' A set, non-empty environment variable always wins, and the config file is not read in
        ' that case.
        Dim V As String = Environment.GetEnvironmentVariable(Env)
        If Not String.IsNullOrEmpty(V) Then Return V
        ' The config file is found one folder above the test output directory; XDocument.Load
        ' throws if it is not there, which fails every test at once.
        Dim Config As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "SqlServerStandIn", "SqlServerStandIn.exe.config")
        ' First throws when no add element has this key. The value attribute is returned as
        ' written, and a missing attribute gives Nothing.
        Return XDocument.Load(Config).Descendants("add").First(Function(E) E.@key = Key).@value
    End Function

    Private Shared Function Run_Sql(ByVal Sql As String, ByVal ParamArray Values() As Object) As Object
        ' Each call opens its own connection as sa, so consecutive statements never share a
        ' transaction.
        Using Con As New SqlClient.SqlConnection("Data Source=127.0.0.1," & Setting("Port", "SQLSERVER_PORT") & ";Initial Catalog=Bpartner;User ID=sa;Password=" & Setting("Sa_Password", "SQLSERVER_SA_PASSWORD")),
              Cmd As New SqlClient.SqlCommand(Sql, Con)
            ' Parameters are named by position: the first extra argument binds as @p0.
            ' AddWithValue takes the SQL type from the .NET value, so Date.Today goes as a date
            ' and time, not as text.
            For i As Integer = 0 To Values.Length - 1
                Cmd.Parameters.AddWithValue("@p" & i, Values(i))
            Next
            Con.Open()
            ' This is the first column of the first row. It is Nothing when no row comes back (as
            ' for Delete and Insert) and DBNull for a NULL value, so callers that apply CInt or
            ' CDec rely on a row existing.
            Return Cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>What an installation and a shop leave, then the service.</summary>
    Private Shared Function Start_Service() As Service1
        ' The same folder becomes the registry InstallLocation and the folder Register.ini is
        ' written to, which is how the service finds the ini through the uninstall entry.
        Dim Folder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        ' CreateSubKey opens the key if it exists, so reruns overwrite the same two values.
        ' Writing under LocalMachine needs write access to that hive.
        Using Key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Mibevan")
            Key.SetValue("DisplayName", "Mibevan") : Key.SetValue("InstallLocation", Folder)
        End Using
        ' The ini points at the same server, port and password that Run_Sql uses, so the service
        ' and the tests see one database.
        Dim Register As New ZendeNo.Cls_RegisterIni With {.Registry_File_Path = Folder, .Get_Installation_Type = "Server", .Get_Till_Name = "Serve",
            .Get_Server_DataSource = "127.0.0.1," & Setting("Port", "SQLSERVER_PORT"), .Get_Server_Password = Setting("Sa_Password", "SQLSERVER_SA_PASSWORD")}
        ' This has to come before the service is constructed at the end of this method.
        Register.Write()
        ' Fixture rows are removed by their test codes before the inserts, so rows left by an
        ' earlier run cannot collide with them. The session row goes too, because the KOT test
        ' inserts its own session with code 91.
        For Each Table As String In {"Mast_Table where Table_No = 91", "Mast_Steward where Stew_Code = 91", "Mast_Category_Major where Maj_Code = 91",
                                     "Mast_Item where Item_Code = 9191", "Mast_Item_Batch where Batch_Item_Code = 9191", "Mast_Item_Eancode where Item_Code = 9191",
                                     "Tran_Session_Head where Sess_Code = 91"}
            ' Each entry carries its own where clause, so the concatenation forms a full Delete
            ' statement.
            Run_Sql("Delete from " & Table)
        Next
        ' The seeded rows are linked by code: item 9191 sits in category 91, its batch 9191 sells
        ' at 12.5 with stock 10, and the barcode maps to batch '9191'. Later asserts rest on these
        ' values: a scan gives 12.5, two on a ticket give 25, and the stock job's current stock is
        ' 10.
        Run_Sql("Insert into Mast_Table (Table_OrderBy, Table_No, Table_Id, Table_Status, Table_ServiceTax) values (91, 91, 'T91', 1, 0)")
        Run_Sql("Insert into Mast_Steward (Stew_Status, Stew_Code, Stew_Id, Stew_Name, Stew_Order) values (1, 91, 'S91', 'Steward', 1)")
        Run_Sql("Insert into Mast_Category_Major (Maj_Code, Maj_Name, Maj_Order, Maj_Status, Maj_Id) values (91, 'Beverages', 1, 1, 'BEV')")
        Run_Sql("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Cat_Major, Item_Selling, Item_Mrp, Item_Status, Item_Serial_Type, Item_Type, Item_Tax_IE) values (9191, 'T9191', 'Test Tea', 91, 12.5, 15, 1, 0, 1, 0)")
        Run_Sql("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp, Batch_Cur_Stock, Batch_Comp, Batch_Loca, Batch_Status) values (9191, 9191, 12.5, 15, 10, 1, 1, 1)")
        ' The batch code is stored here as text, unlike the numeric batch code in Mast_Item_Batch.
        Run_Sql("Insert into Mast_Item_Eancode (Item_Code, Item_Eancode, Item_BatchCode) values (9191, '8901234567891', '9191')")
        ' Split with no delimiter splits on spaces, giving 26 column names at positions 0 to 25.
        Dim Columns() As String = Split("Sno Code UD_Id Name BatchNo BatchSumId BatchDtlId RefNo Qty FreeQty Return_Qty Rate Selling Mrp Amount Item_Discount_Perc_1 Item_Discount_Amt_1 Tax_Perc Tax_Amt Cash_Discount_Amt_1 Net_Amt Formula_Id Cust_Offer_Name Pkd_Date Old_Details Stock")
        ' The grids of the ticket, the sales order and the stock job, where the database has none.
        For Each Screen As Integer In {15, 130, 19}
            ' A screen that already has any layout row is skipped entirely, so seeded columns are
            ' never mixed into an existing layout.
            If CInt(Run_Sql("Select count(*) from Mast_Transaction_Layout where Layout_Screen_Code = @p0", Screen)) > 0 Then Continue For
            For i As Integer = 0 To Columns.Length - 1
                ' Each column gets its array index as its position, a width of 0.05, and its own
                ' name again (@p2) as its display caption.
                Run_Sql("Insert into Mast_Transaction_Layout (Layout_Screen_Code, Layout_Column_Position, Layout_Column_Name, Layout_Column_Width, Layout_Column_Display) values (@p0, @p1, @p2, 0.05, @p2)", Screen, i, Columns(i))
            Next
        Next
        ' The service is constructed last, once the registry entry, the ini and the rows exist.
        Return New Service1
    End Function

    Private Shared Function Body(ByVal Json As String) As IO.Stream
        ' A fresh MemoryStream starts at position 0, so the operation reads the whole body.
        Return New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(Json))
    End Function

    ''' <summary>The envelope of a reply, its errno checked.</summary>
    Private Shared Function Reply(ByVal Answer As IO.Stream, Optional ByVal Errno As Integer = 0) As JObject
        ' Parse throws when the reply is not a JSON object, which fails the test there.
        Dim Envelope As JObject = JObject.Parse(New IO.StreamReader(Answer).ReadToEnd)
        ' The whole envelope is the failure message, so a wrong errno shows status_errmsg.
        ' Successful calls keep the default 0, and rejected calls pass -1.
        Assert.True(Errno = CInt(Envelope("status_errno")), Envelope.ToString)
        Return Envelope
    End Function

    <Fact>
    Public Sub UserLogin_Checks_The_Password_And_MenuList_Gives_The_Menus()
        ' status_result is an array whose first element holds a user array and the device number.
        Dim Login As JObject = Reply(Service.UserLogin(Body("{""userid"":""admin"",""password"":""admin"",""imeino"":""T-IMEI-91""}")))
        Assert.Equal("admin", Login("status_result")(0)("user")(0)("User_Id").ToString)
        Assert.StartsWith("M", Login("status_result")(0)("deviceno").ToString)
        ' An unknown user gives -1 like a wrong password, but only the wrong password's message is
        ' checked.
        Reply(Service.UserLogin(Body("{""userid"":""nobody"",""password"":""admin"",""imeino"":""T-IMEI-91""}")), -1)
        Assert.Contains("Incorrect password", Reply(Service.UserLogin(Body("{""userid"":""admin"",""password"":""wrong"",""imeino"":""T-IMEI-91""}")), -1)("status_errmsg").ToString)
        ' Only a non-empty result is checked for MenuList(0), not which menus it holds.
        Assert.NotEmpty(Reply(Service.MenuList(0))("status_result"))
    End Sub

    ''' <summary>A device registered under a name with a double quote logs in, its reply JSON carrying the name.</summary>
    <Fact>
    Public Sub UserLogin_Of_A_Device_Named_With_A_Double_Quote_Gives_Its_Name()
        ' The device row is removed first so that registration starts from no row. The Finally
        ' block removes it again even when an assertion fails.
        Run_Sql("Delete from Mast_Mobile where Mobile_Imei = 'T-IMEI-94'")
        Try
            ' The escaped \" in the body makes the machine name contain two double quotes. The
            ' later login reply must still parse as JSON and give the name back unchanged.
            Reply(Service.Mobile_Register(Body("{""machine"":""Tab \""94\"""",""imeino"":""T-IMEI-94""}")))
            Dim Login As JObject = Reply(Service.UserLogin(Body("{""userid"":""admin"",""password"":""admin"",""imeino"":""T-IMEI-94""}")))
            Assert.Equal("Tab ""94""", Login("status_result")(0)("devicename").ToString)
        Finally
            Run_Sql("Delete from Mast_Mobile where Mobile_Imei = 'T-IMEI-94'")
        End Try
    End Sub

    <Fact>
    Public Sub Host_Hands_A_Typed_Body_And_A_Raw_Body_To_Their_Operations()
        ' Binding to port 0 makes the OS pick a free port, which is read from LocalEndpoint and
        ' then released for the host to use.
        Dim Free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Free.Start() : Dim Port As Integer = CType(Free.LocalEndpoint, Net.IPEndPoint).Port : Free.Stop()
        Dim Address As String = "http://127.0.0.1:" & Port & "/JalnoBex/"
        ' The host keeps the port bound until it is closed in the Finally block.
        Dim Host = JalnoBexHost.Mod_Host.Open_Host(New Uri(Address))
        Try
            Using Web As New Net.WebClient
                Web.Headers(Net.HttpRequestHeader.ContentType) = "application/json"
                ' GetDataUsingDataContract takes a typed body: "abcSuffix" in the reply shows that
                ' StringValue was bound from the JSON.
                Assert.Contains("abcSuffix", Web.UploadString(Address & "GetDataUsingDataContract", "{""BoolValue"":true,""StringValue"":""abc""}"))
                Web.Headers(Net.HttpRequestHeader.ContentType) = "application/json"
                ' Mobile_Register takes a raw stream body; its reply text is searched directly,
                ' without parsing the envelope.
                Assert.Contains("Device is registered", Web.UploadString(Address & "Mobile_Register", "{""machine"":""Tab-T93"",""imeino"":""T-IMEI-93""}"))
            End Using
        Finally
            ' The host is closed before the cleanup, so the port is freed even when the cleanup
            ' throws.
            Host.Close()
            Run_Sql("Delete from Mast_Mobile where Mobile_Imei = 'T-IMEI-93'")
        End Try
    End Sub

    <Fact>
    Public Sub Mobile_Registernew_Registers_The_Device_Of_Its_Typed_Body()
        Run_Sql("Delete from Mast_Mobile where Mobile_Imei = 'T-IMEI-92'")
        ' In the typed body, Status_ErrMsg carries the machine name and Status_Result the IMEI;
        ' the stored Mobile_Name shows which one became the name.
        Reply(Service.Mobile_Registernew(New Cls_JsonRegister With {.Status_ErrMsg = "Tab-T92", .Status_Result = "T-IMEI-92"}))
        Assert.Equal("Tab-T92", Run_Sql("Select Mobile_Name from Mast_Mobile where Mobile_Imei = 'T-IMEI-92'").ToString)
        Run_Sql("Delete from Mast_Mobile where Mobile_Imei = 'T-IMEI-92'")
    End Sub

    <Fact>
    Public Sub Masters_And_Scan_Give_The_Item_And_Its_Batch()
        ' The seeded item must be among the active items the list returns.
        Assert.Contains(Reply(Service.ItemList())("status_result"), Function(I) CInt(I("Item_Code")) = 9191)
        ' Scanning the seeded barcode resolves to batch 9191 and its selling price of 12.5.
        Dim Scan As JObject = Reply(Service.SydaRel_ScanBarcode(Body("{""barcode"":""8901234567891""}")))
        Assert.Equal(12.5, CDbl(Scan("status_result")(0)("selling")))
        ' The item id text also resolves, this time to the item code.
        Assert.Equal(9191, CInt(Reply(Service.SydaRel_ScanBarcode(Body("{""barcode"":""T9191""}")))("status_result")(0)("item_code")))
    End Sub

    ''' <summary>
    ''' An item named 5" PIPE: the item list and the stock job scan's message (the item not active)
    ''' come back as JSON that carries the name as it is.
    ''' </summary>
    <Fact>
    Public Sub An_Item_Name_With_A_Double_Quote_Comes_Back_As_Json_Carrying_The_Name()
        ' A separate item 9192 is used, so deactivating it cannot disturb the shared item 9191.
        ' The doubled quote in the VB literal puts a single double quote into the SQL string.
        Run_Sql("Delete from Mast_Item where Item_Code = 9192")
        Run_Sql("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Cat_Major, Item_Selling, Item_Mrp, Item_Status, Item_Serial_Type, Item_Type, Item_Tax_IE) values (9192, 'T9192', '5"" PIPE', 91, 40, 45, 1, 0, 1, 0)")
        Try
            Assert.Contains(Reply(Service.ItemList())("status_result"), Function(I) I("Item_Name").ToString = "5"" PIPE")
            ' Deactivating the item makes the stock job scan refuse it with -1, and its message
            ' embeds the item name.
            Run_Sql("Update Mast_Item set Item_Status = 0 where Item_Code = 9192")
            Assert.Equal("Item (5"" PIPE) is not ACTIVE ...", Reply(Service.StkUpdtJobScanBarcode(Body("{""jobid"":0,""comp"":1,""barcode"":""9192""}")), -1)("status_errmsg").ToString)
        Finally
            Run_Sql("Delete from Mast_Item where Item_Code = 9192")
        End Try
    End Sub

    <Fact>
    Public Sub KotUpdate_Writes_The_Ticket_Once_And_KotBillPrint_Locks_It()
        ' A new Guid as jobid keeps reruns from colliding. The data field is a JSON array encoded
        ' as a string inside the body: one line of 2 at 12.5, expected to net 2 × 12.5 = 25.
        Dim Kot As String = "{""imei"":""T-IMEI-91"",""jobid"":""" & Guid.NewGuid.ToString & """,""billno"":0,""table"":91,""stewcode"":91,""tillname"":""Serve"",""billnote"":"""",""data"":""[{\""billsno\"":1,\""itemcode\"":9191,\""qty\"":2,\""retqty\"":0,\""retqtystatus\"":0,\""selling\"":12.5,\""ordertime\"":\""2026-01-01 10:00:00\"",\""isvoid\"":0,\""itemnote\"":\""hot\""}]""}"
        ' An open session (status 0) dated today is inserted for counter 1; the Finally block
        ' removes it whether the asserts pass or not.
        Run_Sql("Insert into Tran_Session_Head (Sess_Status, Sess_Date, Sess_Ctr_Code, Sess_User_Id, Sess_Code, Sess_Closing_Time, Sess_Start_Time) values (0, @p0, 1, 'admin', 91, '1900-01-01', getdate())", Date.Today)
        Dim Bill_No As Long
        Try
            Reply(Service.Mobile_KotUpdate(Body(Kot)))
            ' max picks the newest ticket for table 91, since earlier runs may have left tickets
            ' on the same table.
            Bill_No = CLng(Run_Sql("Select max(Bill_No) from Tran_Ticket_Head where Bill_Table_No = 91"))
            Assert.Equal(25D, CDec(Run_Sql("Select Bill_Net_Amt from Tran_Ticket_Dtl where Bill_No = @p0 and Bill_Item_Code = 9191", Bill_No)))
            ' Writing the ticket also queues a KOTPRINT notification under the same bill number.
            Assert.Equal("KOTPRINT", Run_Sql("Select Notify_Tran_Type from WebService_Notify where Notify_Tran_No = @p0", Bill_No).ToString)
            ' Sending the identical body again, with the same jobid, is refused with -1, so the
            ' ticket is written only once.
            Assert.Contains("already updated", Reply(Service.Mobile_KotUpdate(Body(Kot)), -1)("status_errmsg").ToString)
        Finally
            Run_Sql("Delete from Tran_Session_Head where Sess_Code = 91")
        End Try
        ' Printing runs after the session row is gone. Bill_No is still 0 if the first update
        ' threw before it was assigned.
        Reply(Service.Mobile_KotBillPrint(Body("{""billno"":" & Bill_No & "}")))
        Assert.Equal(1, CInt(Run_Sql("Select Bill_is_Printed from Tran_Ticket_Head where Bill_No = @p0", Bill_No)))
    End Sub

    <Fact>
    Public Sub SalOrdUpdateData_Writes_The_Order_Of_A_Customer()
        ' Only a head row left over under ref no 5091 is removed before the run.
        Run_Sql("Delete from Tran_SalesOrd_Head where SalOrd_Ref_No = 5091")
        ' The lambda builds the same order each time with only the item name varying. The head
        ' totals match the line: 2 × 12.5 = 25, for the existing customer code 9191.
        Dim Order = Function(Item_Name As String) Body("{""head"":{""orderno"":5091,""orderdate"":""2026-01-01"",""custcode"":9191,""custid"":""C91"",""custname"":""Ravi"",""custmobile"":""9000000091"",""custaddr1"":""Main Road"",""custaddr2"":"""",""custaddr3"":"""",""custplace"":""Chennai"",""custcity"":"""",""custpin"":"""",""custgst"":"""",""addrid"":91,""remark"":""by 6"",""basicamt"":25,""discountamt"":0,""taxamt"":0,""totqty"":2,""netamt"":25,""advanceamt"":0}," &
                                                       """detail"":[{""itemcode"":9191,""itemid"":""T9191"",""itemname"":""" & Item_Name & """,""qty"":2,""selling"":12.5,""mrp"":15,""amount"":25,""discperc"":0,""discamt"":0,""gstperc"":0,""gstamt"":0,""netamt"":25}]}")
        ' A line with no item name is the mistake the save checks: nothing is written.
        Assert.Contains("Empty data cannot be saved", Reply(Service.WebSo_SalOrdUpdateData(Order(" ")), -1)("status_errmsg").ToString)
        ' After the refusal, no head row exists for the ref no.
        Assert.Equal(0, CInt(Run_Sql("Select count(*) from Tran_SalesOrd_Head where SalOrd_Ref_No = 5091")))
        Reply(Service.WebSo_SalOrdUpdateData(Order("Test Tea")))
        ' The order number is assigned by the service, so it is looked up through the app's ref
        ' no.
        Dim SalOrd_No As Object = Run_Sql("Select SalOrd_No from Tran_SalesOrd_Head where SalOrd_Ref_No = 5091")
        Assert.Equal(25D, CDec(Run_Sql("Select SalOrd_Net_Amt from Tran_SalesOrd_Dtl where SalOrd_No = @p0", SalOrd_No)))
        ' Child tables are deleted before the head: ship address, note, detail, then head.
        For Each Table As String In {"Tran_SalesOrd_Head_ShipAdr", "Tran_SalesOrd_Head_Note", "Tran_SalesOrd_Dtl", "Tran_SalesOrd_Head"}
            Run_Sql("Delete from " & Table & " where SalOrd_No = @p0", SalOrd_No)
        Next
    End Sub

    ''' <summary>A new shipping address keeps the order's city and pin code and the app's address id it is found by.</summary>
    <Fact>
    Public Sub SalOrdUpdateData_Keeps_The_City_And_Pin_Of_A_New_Shipping_Address()
        Run_Sql("Delete from Mast_Cust_ShipAdr where CustShip_App_Code = 93")
        Run_Sql("Delete from Tran_SalesOrd_Head where SalOrd_Ref_No = 5093")
        ' Place and city differ in this body, and addrid 93 is the app's address id that lands in
        ' CustShip_App_Code.
        Reply(Service.WebSo_SalOrdUpdateData(Body("{""head"":{""orderno"":5093,""orderdate"":""2026-01-01"",""custcode"":9191,""custid"":""C91"",""custname"":""Ravi"",""custmobile"":""9000000091"",""custaddr1"":""Main Road"",""custaddr2"":"""",""custaddr3"":"""",""custplace"":""Adyar"",""custcity"":""Chennai"",""custpin"":""600020"",""custgst"":"""",""addrid"":93,""remark"":"""",""basicamt"":25,""discountamt"":0,""taxamt"":0,""totqty"":2,""netamt"":25,""advanceamt"":0}," &
                                                          """detail"":[{""itemcode"":9191,""itemid"":""T9191"",""itemname"":""Test Tea"",""qty"":2,""selling"":12.5,""mrp"":15,""amount"":25,""discperc"":0,""discamt"":0,""gstperc"":0,""gstamt"":0,""netamt"":25}]}")))
        ' In SQL, + with a NULL gives NULL. Appending "" turns a Nothing (no row) into an empty
        ' string, so a missing row fails as a text mismatch rather than an exception.
        Assert.Equal("Chennai 600020", Run_Sql("Select CustShip_City + ' ' + CustShip_PinCode from Mast_Cust_ShipAdr where CustShip_App_Code = 93") & "")
        Dim SalOrd_No As Object = Run_Sql("Select SalOrd_No from Tran_SalesOrd_Head where SalOrd_Ref_No = 5093")
        For Each Table As String In {"Tran_SalesOrd_Head_ShipAdr", "Tran_SalesOrd_Head_Note", "Tran_SalesOrd_Dtl", "Tran_SalesOrd_Head"}
            Run_Sql("Delete from " & Table & " where SalOrd_No = @p0", SalOrd_No)
        Next
        Run_Sql("Delete from Mast_Cust_ShipAdr where CustShip_App_Code = 93")
    End Sub

    <Fact>
    Public Sub SalOrdUpdateData_Adds_A_New_Customer_And_Records_The_Advance()
        Run_Sql("Delete from Mast_Customer where Cust_Mobile = '9000000092'")
        Run_Sql("Delete from Tran_SalesOrd_Head where SalOrd_Ref_No = 5092")
        ' custcode 0 with an empty custid makes the service add a customer, found afterwards by
        ' its mobile number. The advance is 10 of the net 25.
        Reply(Service.WebSo_SalOrdUpdateData(Body("{""head"":{""orderno"":5092,""orderdate"":""2026-01-01"",""custcode"":0,""custid"":"""",""custname"":""Meera"",""custmobile"":""9000000092"",""custaddr1"":""MG Road"",""custaddr2"":"""",""custaddr3"":"""",""custplace"":""Kochi"",""custcity"":"""",""custpin"":"""",""custgst"":"""",""addrid"":92,""remark"":"""",""basicamt"":25,""discountamt"":0,""taxamt"":0,""totqty"":2,""netamt"":25,""advanceamt"":10}," &
                                                          """detail"":[{""itemcode"":9191,""itemid"":""T9191"",""itemname"":""Test Tea"",""qty"":2,""selling"":12.5,""mrp"":15,""amount"":25,""discperc"":0,""discamt"":0,""gstperc"":0,""gstamt"":0,""netamt"":25}]}")))
        Dim Cust_Code As Object = Run_Sql("Select Cust_Code from Mast_Customer where Cust_Mobile = '9000000092'")
        ' Matching on the new customer code proves the order was tied to the added customer.
        Dim SalOrd_No As Object = Run_Sql("Select SalOrd_No from Tran_SalesOrd_Head where SalOrd_Ref_No = 5092 and SalOrd_Cust_Code = @p0", Cust_Code)
        ' The advance is recorded as payment rows of transaction type 130 against the order
        ' number; sum covers the case of more than one row.
        Assert.Equal(10D, CDec(Run_Sql("Select sum(Bill_Paym_Amount) from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 130 and Bill_Paym_Tran_No = @p0", SalOrd_No)))
        Run_Sql("Delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 130 and Bill_Paym_Tran_No = @p0", SalOrd_No)
        For Each Table As String In {"Tran_SalesOrd_Head_ShipAdr", "Tran_SalesOrd_Head_Note", "Tran_SalesOrd_Dtl", "Tran_SalesOrd_Head"}
            Run_Sql("Delete from " & Table & " where SalOrd_No = @p0", SalOrd_No)
        Next
        ' The customer is deleted last, after its order and payments.
        Run_Sql("Delete from Mast_Customer where Cust_Code = @p0", Cust_Code)
    End Sub

    <Fact>
    Public Sub Stock_Job_Counts_Are_Posted_And_The_Job_Closed()
        Run_Sql("Delete from Tran_Stkjob_Dtl where StkJob_Device_Code = 91")
        ' stkjobid 0 posts the counts before any job exists: a physical stock of 8 against a
        ' current stock of 10 for the seeded batch.
        Reply(Service.StkJob_StkUpdateData(Body("{""imei"":""T-IMEI-91"",""jobid"":""" & Guid.NewGuid.ToString & """,""stkjobid"":0,""devicecode"":91,""usercode"":1,""data"":""[{\""itemcode\"":9191,\""itemid\"":\""T9191\"",\""itemname\"":\""Test Tea\"",\""batchcode\"":9191,\""phystock\"":8,\""curstock\"":10}]""}")))
        Assert.Equal(8D, CDec(Run_Sql("Select StkJob_Phy_Stock from Tran_Stkjob_Dtl where StkJob_Device_Code = 91 and StkJob_No = 0")))
        ' Closing job 0 gives the device's detail rows a real job number and creates a stock
        ' update head that refers to it.
        Reply(Service.StkJob_StkJobClose(Body("{""imei"":""T-IMEI-91"",""jobid"":""" & Guid.NewGuid.ToString & """,""stkjobid"":0,""compcode"":1,""locacode"":1,""devicename"":""M91"",""userid"":""admin""}")))
        ' The closed rows are found by device code, since their job number is no longer 0.
        Dim Job_No As Object = Run_Sql("Select StkJob_No from Tran_Stkjob_Dtl where StkJob_Device_Code = 91")
        Assert.NotEqual(0L, CLng(Job_No))
        Assert.NotNull(Run_Sql("Select StkUpdt_No from Tran_StkUpdt_Head where StkUpdt_JobId = @p0", Job_No))
    End Sub

    <Fact>
    Public Sub WebRep_Report_Logs_In_And_Sums_The_Sales_By_Day()
        ' Login and report share one operation, selected by the method field; a wrong password
        ' gives -1.
        Reply(Service.WebRep_Report(Body("{""method"":""login"",""data"":{""userid"":""admin"",""password"":""admin""}}")))
        Reply(Service.WebRep_Report(Body("{""method"":""login"",""data"":{""userid"":""admin"",""password"":""x""}}")), -1)
        Run_Sql("Delete from Tran_Sales_Head where Bill_No = 9191")
        Run_Sql("Insert into Tran_Sales_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Book_Type, Bill_Order_Type, Bill_Net_Amt, Bill_Total_Qty, Ctr_Code, User_Id) values (9191, 1, '2001-02-03', 1, 1, 100, 2, 'Serve', 'admin')")
        ' menuid and menuname choose the report, repname names its work table, and refresh
        ' rebuilds it for the period.
        Dim Report As JObject = Reply(Service.WebRep_Report(Body("{""method"":""report"",""data"":{""menuid"":3002,""menuname"":""DailySum"",""fromdate"":""2001-02-03"",""todate"":""2001-02-03"",""repname"":""TmpRep_Service_Tests"",""repstatus"":""refresh""}}")))
        ' The first row is expected to be the day of bill 9191 with net 100, so no other sales row
        ' may fall on that day.
        Assert.Equal(100D, CDec(Report("status_result")("data")(0)("Bill_Net_Amt")))
        ' Header entries describe the data columns by name.
        Assert.Contains(Report("status_result")("header"), Function(H) H("name").ToString = "Bill_Net_Amt")
    End Sub

    ''' <summary>Where dates are written day first (en-GB), the customer sales summary of February still finds a bill of 13 February.</summary>
    <Fact>
    Public Sub WebRep_Customer_Sales_Summary_Finds_The_Bills_Of_The_Period_Where_Dates_Are_Written_Day_First()
        ' The thread's culture is saved and restored in the Finally block, because it stays on the
        ' thread for whatever runs on it next.
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Run_Sql("Delete from Tran_Sales_Head where Bill_No = 9191")
        ' The bill's day is past 12, so its day and month cannot be swapped into another valid
        ' date; the bill only matches when the period is read in the right order.
        Run_Sql("Insert into Tran_Sales_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Book_Type, Bill_Order_Type, Bill_Net_Amt, Bill_Total_Qty, Ctr_Code, User_Id, Bill_Cust_Code) values (9191, 1, '2001-02-13', 1, 1, 100, 2, 'Serve', 'admin', 9191)")
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
            Dim Report As JObject = Reply(Service.WebRep_Report(Body("{""method"":""report"",""data"":{""menuid"":3002,""menuname"":""CustSum"",""fromdate"":""2001-02-01"",""todate"":""2001-02-28"",""repname"":""TmpRep_Service_Tests"",""repstatus"":""refresh""}}")))
            ' Single requires exactly one row for customer 9191, carrying the full 100.
            Assert.Equal(100D, CDec(Report("status_result")("data").Single(Function(R) CInt(R("Bill_Cust_code")) = 9191)("Total_Amount")))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            Run_Sql("Delete from Tran_Sales_Head where Bill_No = 9191")
        End Try
    End Sub

    <Fact>
    Public Sub WebRep_Report_Gives_The_Amount_Of_An_Estimate_Line()
        ' Detail rows are deleted before the head, here and in the later purchase, distributor and
        ' LR tests.
        Run_Sql("Delete from Tran_SalesEst_Dtl where SalEst_No = 9191")
        Run_Sql("Delete from Tran_SalesEst_Head where SalEst_No = 9191")
        Run_Sql("Insert into Tran_SalesEst_Head (SalEst_No, SalEst_Ref_No, SalEst_Date, SalEst_Comp, User_Id, Ctr_Code) values (9191, 1, '2001-02-05', 1, 'admin', 'Serve')")
        Run_Sql("Insert into Tran_SalesEst_Dtl (SalEst_No, SalEst_Sno, SalEst_Item_Code, SalEst_Qty, SalEst_Vat_Amt, SalEst_Net_Amt, SalEst_Comp) values (9191, 1, 9191, 2, 0, 25, 1)")
        Dim Report As JObject = Reply(Service.WebRep_Report(Body("{""method"":""report"",""data"":{""menuid"":3014,""menuname"":""EstProdDetail"",""fromdate"":""2001-02-05"",""todate"":""2001-02-05"",""repname"":""TmpRep_Service_Tests"",""repstatus"":""refresh""}}")))
        ' The line's net amount of 25 comes back unchanged in the first row.
        Assert.Equal(25D, CDec(Report("status_result")("data")(0)("SalEst_Net_Amt")))
    End Sub

    ''' <summary>
    ''' A purchase line with no purchase formula (no Mast_Calc_Config row, as a distributor without a formula gives):
    ''' its discount still shows in the purchase HSN summary.
    ''' </summary>
    <Fact>
    Public Sub WebRep_Purchase_Hsn_Summary_Shows_The_Discount_Of_A_Line_Without_Formula()
        Run_Sql("Delete from Tran_Purc_Dtl where Purc_No = 9191") : Run_Sql("Delete from Tran_Purc_Head where Purc_No = 9191")
        Run_Sql("Insert into Tran_Purc_Head (Purc_No, Purc_Ref_No, Purc_Date, Purc_Book_Type, Purc_Status, Purc_Type, Purc_Net_Amt, Purc_Comp) values (9191, 1, '2001-02-03', 1, 1, 1, 95, 1)")
        ' The line has a basic amount of 100, an item discount of 5 and a net of 95, with formula
        ' id 0 and no matching Mast_Calc_Config row.
        Run_Sql("Insert into Tran_Purc_Dtl (Purc_No, Purc_Sno, Purc_Item_Code, Purc_Recd_Qty, Purc_Free_Qty, Purc_Basic_Amt, Purc_Item_Disc_Amt, Purc_Item_Disc2_Amt, Purc_Cash_Disc1_Amt," &
                " Purc_Freight_Amt, Purc_Packing_Amt, Purc_Vat_Amt, Purc_Net_Amt, Purc_Formula_Id) values (9191, 1, 9191, 10, 0, 100, 5, 0, 0, 0, 0, 0, 95, 0)")
        Try
            Dim Report As JObject = Reply(Service.WebRep_Report(Body("{""method"":""report"",""data"":{""menuid"":2014,""menuname"":""Annexure_Purchase_Hsn_Summary"",""fromdate"":""2001-02-01"",""todate"":""2001-02-28"",""repname"":""TmpRep_Service_Tests"",""repstatus"":""refresh""}}")))
            ' The discount of 5 must appear even though no formula row exists.
            Assert.Equal(5D, CDec(Report("status_result")("data")(0)("Disc_Amt")))
        Finally
            Run_Sql("Delete from Tran_Purc_Dtl where Purc_No = 9191") : Run_Sql("Delete from Tran_Purc_Head where Purc_No = 9191")
        End Try
    End Sub

    ''' <summary>The distributor-versus-item list (a distributor with one item) lays out only the columns its rows have.</summary>
    <Fact>
    Public Sub WebRep_Distributor_Item_List_Lays_Out_The_Columns_Of_Its_Rows()
        Run_Sql("Delete from Mast_Dist_Item_Dtl where DistItem_Dist_Code = 9191") : Run_Sql("Delete from Mast_Distributor where Dist_Code = 9191")
        Run_Sql("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status, Dist_Gst_Number) values (9191, 'D9191', 'Test dist', 1, '32ABCDE9191F1Z1')")
        Run_Sql("Insert into Mast_Dist_Item_Dtl (DistItem_Dist_Code, DistItem_Item_Code, DistItem_Vat_Perc, DistItem_Cost, DistItem_Selling, DistItem_Mrp) values (9191, 9191, 5, 10, 12.5, 15)")
        Try
            Dim Report As JObject = Reply(Service.WebRep_Report(Body("{""method"":""report"",""data"":{""menuid"":1037,""menuname"":""DistMastItem"",""fromdate"":""2001-02-01"",""todate"":""2001-02-28"",""repname"":""TmpRep_Service_Tests"",""repstatus"":""refresh""}}")))
            ' Single picks the test distributor's row, and the JObject lookup is case-sensitive,
            ' so the key must be spelled Distitem_Dist_Code as the report returns it.
            Dim Row As JObject = CType(Report("status_result")("data").Single(Function(R) CInt(R("Distitem_Dist_Code")) = 9191), JObject)
            Assert.Equal("32ABCDE9191F1Z1", Row("Dist_Gst_Number").ToString)
            ' Each header name must be a property of that row, so a header for a column the rows
            ' lack fails with that name as the message.
            Assert.All(Report("status_result")("header"), Sub(H) Assert.True(Row.Property(H("name").ToString) IsNot Nothing, H("name").ToString))
        Finally
            Run_Sql("Delete from Mast_Dist_Item_Dtl where DistItem_Dist_Code = 9191") : Run_Sql("Delete from Mast_Distributor where Dist_Code = 9191")
        End Try
    End Sub

    ''' <summary>The purchase bill report's pending LR detail lists the invoices of a pending LR entry.</summary>
    <Fact>
    Public Sub WebRep_Purchase_Lr_Pending_Detail_Lists_The_Invoices_Of_The_Lr()
        Run_Sql("Delete from Tran_Lr_Dtl where Lr_Seq_No = 9191") : Run_Sql("Delete from Tran_Lr_Head where Lr_Seq_No = 9191")
        Run_Sql("Insert into Tran_Lr_Head (Lr_Seq_No, Lr_Seq_Ref_No, Lr_Date, Lr_Status, Lr_No_Of_Packages, Lr_Dist_Code, Lr_Lr_No, Lr_Comp) values (9191, 1, '2001-02-06', 0, 2, 9191, 55, 1)")
        Run_Sql("Insert into Tran_Lr_Dtl (Lr_Seq_No, LR_Sno, LR_Inv_No, LR_Inv_Amt, Lr_Comp, Lr_Loca, Lr_Status) values (9191, 1, 'INV9191', 250, 1, 1, 0)")
        ' The distributor row uses code 9191, the same as the LR head's Lr_Dist_Code.
        Run_Sql("Delete from Mast_Distributor where Dist_Code = 9191") : Run_Sql("Insert into Mast_Distributor (Dist_Code, Dist_Name, Dist_Status) values (9191, 'Test dist 9191', 1)")
        Try
            Dim Report As JObject = Reply(Service.WebRep_Report(Body("{""method"":""report"",""data"":{""menuid"":2008,""menuname"":""LrPend"",""fromdate"":""2001-02-06"",""todate"":""2001-02-06"",""repname"":""TmpRep_Service_Tests"",""repstatus"":""refresh""}}")))
            ' The pending LR's invoice must appear in the first row of the detail.
            Assert.Equal("INV9191", CStr(Report("status_result")("data")(0)("LR_Inv_No")))
        Finally
            Run_Sql("Delete from Tran_Lr_Dtl where Lr_Seq_No = 9191") : Run_Sql("Delete from Tran_Lr_Head where Lr_Seq_No = 9191")
            Run_Sql("Delete from Mast_Distributor where Dist_Code = 9191")
        End Try
    End Sub

    ''' <summary>The scrap-return daily summary heads its rows by their day (as the other daily summaries), not by a month.</summary>
    <Fact>
    Public Sub WebRep_Scrap_Return_Daily_Summary_Heads_Its_Rows_By_Day()
        ' No rows are seeded; only the header is checked, so the report needs to run over an empty
        ' period.
        Dim Report As JObject = Reply(Service.WebRep_Report(Body("{""method"":""report"",""data"":{""menuid"":3025,""menuname"":""ScrapretDailySum"",""fromdate"":""2001-02-01"",""todate"":""2001-02-28"",""repname"":""TmpRep_Service_Tests"",""repstatus"":""refresh""}}")))
        Dim Day_Column As JToken = Report("status_result")("header").Single(Function(H) H("name").ToString = "ScrRet_Date")
        ' The date column must be captioned Date and formatted day first.
        Assert.Equal({"Date", "dd/MM/yyyy"}, {Day_Column("caption").ToString, Day_Column("displayformat").ToString})
    End Sub

    ''' <summary>
    ''' Reports whose work tables, columns or empty-string comparisons failed, each refreshed twice: transfers in and out, LR pending, status and closed,
    ''' receipts and due receipts, offers, payments (uncleared, cheques, approvals), purchase statistics and reorder, GST annexures
    ''' and e-invoices, sales frequency.
    ''' </summary>
    <Theory>
    <InlineData(8009, "StiDailySum")>
    <InlineData(8012, "StoMonSum")>
    <InlineData(6007, "RecptDailySum")>
    <InlineData(6008, "DueRecptCustSum")>
    <InlineData(1037, "offerstatus")>
    <InlineData(5005, "PaymOutUncleared")>
    <InlineData(5005, "PaymChqPending")>
    <InlineData(5005, "PaymApprovDtl")>
    <InlineData(2008, "LRPendSum")>
    <InlineData(2008, "LrClosed")>
    <InlineData(2008, "LrStatus")>
    <InlineData(2024, "PurcStatDistSoldSum")>
    <InlineData(2014, "Annexure15")>
    <InlineData(3019, "SellingOvwrDtl")>
    <InlineData(3010, "SalFreProdSum")>
    <InlineData(2009, "ReorderDist")>
    <InlineData(2014, "Einvoice")>
    <InlineData(2014, "Annexure_Sales")>
    <InlineData(2014, "Annexure3")>
    Public Sub WebRep_Report_Refreshes_The_Report(ByVal Menu_Id As Integer, ByVal Name As String)
        ' The second pass refreshes over the work table that the first pass left under the same
        ' repname, so a report that cannot rebuild it fails on the second call.
        For Each Pass As Integer In {1, 2}
            Reply(Service.WebRep_Report(Body("{""method"":""report"",""data"":{""menuid"":" & Menu_Id & ",""menuname"":""" & Name & """,""fromdate"":""2001-02-01"",""todate"":""2001-02-28"",""repname"":""TmpRep_Service_Tests"",""repstatus"":""refresh""}}")))
        Next
    End Sub
End Class
