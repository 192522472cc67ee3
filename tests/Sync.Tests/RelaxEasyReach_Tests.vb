' Drives a running SMS and notification service end to end through its database queue. The fixture
' clears and reseeds the SMS settings, the Mast_Config row keyed 0/97 and one encrypted IMEI row,
' then starts one service that every test in the class shares. Each test seeds templates,
' customers or API rows and queues a Tran_Status 0 row in Sms_Tran_Notify. It then polls until the
' service sets Tran_Status to 1 and reads back Tran_Response. What the local HTTP endpoints on
' port 18081 received is fetched as JSON and matched against that response.
Imports System.IO
Imports System.Net
Imports Newtonsoft.Json.Linq
Imports Relax_Easy_Reach
Imports Xunit

''' <summary>
''' 008 as its tray form runs it: one Cls_Relax_SMS_Service, started once on a configured shop (SMS
''' gateway, WhatsApp on, an IMEI to log), that polls Sms_Tran_Notify; each test puts a pending
''' notification there and reads back what the stand-ins (stubs/SmsGateway, stubs/CloudApi) were sent
''' and the response the service recorded.
''' </summary>
Public Class Easy_Reach_Running
    Implements IDisposable

    ''' <summary>An IMEI of this run, so that the log line found is this run's.</summary>
    Public Shared ReadOnly Imei As String = "35" & Format(Now, "MMddHHmmss") & "123"
    ''' <summary>
    ''' As a fixture field, this one instance serves the whole test class; it points at BPartner on
    ''' the server named by the tests' shared Data_Source and Sa_Password, and it is started in the
    ''' constructor.
    ''' </summary>
    Public ReadOnly Service As New Cls_Relax_SMS_Service With {.Database_Connection = "Data Source=" & Data_Source & ";Initial Catalog=BPartner;User ID=sa;Password=" & Sa_Password}

    ''' <summary>ZendeNo's Encrypt, with which the SMS settings and IMEI numbers are stored.</summary>
    Public Shared Function Encrypt(ByVal Text As String) As String
        ' Finds the ModConnect type by reflection in the assembly that holds ZendeNo.ClsConnection
        ' and invokes its shared Encrypt with the text and the SMS key; Nothing is the invoke
        ' target because the method is shared.
        Return GetType(ZendeNo.ClsConnection).Assembly.GetType("ZendeNo.ModConnect").GetMethod("Encrypt").Invoke(Nothing, {Text, ModEncryption_Key.SMS_Encrypt_Key})
    End Function

    Public Sub New()
        ' Deleting first leaves exactly one Sms_Config row and one IMEI row, whatever an earlier
        ' run left behind.
        Run_Sql("Delete from Sms_Config; Delete from Blive_imei_details; Delete from Mast_Config where Cfg_Screen_Code = 0 and Cfg_KeyValue = 97")
        ' The send URL carries <<uid>>, <<mobile>> and <<msg>> tokens and targets the local
        ' gateway on 18081. The promo and balance settings are empty. Country code 91 is why the
        ' tests expect a customer mobile 9876543210 to arrive as 919876543210.
        Run_Sql("Insert into Sms_Config (Sms_Status, Sms_Url, Sms_User_Id, Sms_Password, Sms_SP_ID, Sms_Url_Promo, Sms_Promo_User_Id, Sms_Promo_Password, Sms_Url_Balance, Sms_Url_Promo_Balance, Sms_Mobile_CountryCode) " &
                "values (1, 'http://127.0.0.1:18081/sms/send?uid=<<uid>>&to=<<mobile>>&msg=<<msg>>', @p0, @p1, @p2, '', '', '', '', '', '91')", Encrypt("shop1"), Encrypt("pw"), Encrypt("RELAX"))
        ' Value '1' on the 0/97 key; Dispose deletes this row again.
        Run_Sql("Insert into Mast_Config (Cfg_Screen_Code, Cfg_KeyValue, Cfg_value) values (0, 97, '1')")
        Run_Sql("Insert into Blive_imei_details (imei_imeinumber, imei_wamp_server_port, imei_webservice_port) values (@p0, '8080', '')", Encrypt(Imei))
        ' As 008's Sub Main sets it (no WinForms context on the timer threads).
        WindowsFormsSynchronizationContext.AutoInstall = False
        ' Start runs inside a Modal_Closer scope, which is disposed as soon as Start returns.
        Using Closer As New Modal_Closer
            Service.Start()
        End Using
    End Sub

    ''' <summary>
    ''' Removes the config flag, the IMEI rows, the two test bills and the 9001–9099 customer range
    ''' the tests create, and turns AutoInstall back on; Sms_Config and Sms_Tran_Notify rows are
    ''' left in place.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Run_Sql("Delete from Mast_Config where Cfg_Screen_Code = 0 and Cfg_KeyValue = 97; Delete from Blive_imei_details; Delete from Tran_Sales_Head where Bill_No in (900401, 901401); Delete from Mast_Customer where Cust_Code between 9001 and 9099")
        WindowsFormsSynchronizationContext.AutoInstall = True
    End Sub
End Class

''' <summary>
''' IClassFixture makes xUnit build one Easy_Reach_Running before the first test here and dispose it
''' after the last, so all tests talk to the same started service.
''' </summary>
Public Class RelaxEasyReach_Tests
    Implements IClassFixture(Of Easy_Reach_Running)

    ''' <summary>
    ''' Puts one pending notification as 001's Insert_SMS_Notify queues it (a new one: its earlier rows
    ''' are gone; its Tran_RefNo the table's identity) and waits until the service closes it.
    ''' </summary>
    Private Shared Function Notify(ByVal Temp_Code As Integer, ByVal Tran_No As Long, ByVal Sub_Details As String, Optional ByVal Seconds As Integer = 20) As String
        ' Without this delete, Closed could find an earlier run's row for the same code and number
        ' already at status 1 and return its old response.
        Run_Sql("Delete from Sms_Tran_Notify where Tran_Temp_Code = @p0 and Tran_No = @p1", Temp_Code, Tran_No)
        Run_Sql("Insert into Sms_Tran_Notify (Tran_Status, Tran_Temp_Code, Tran_No, Tran_Sub_Details, TS) values (0, @p0, @p1, @p2, getdate())", Temp_Code, Tran_No, Sub_Details)
        Return Closed(Temp_Code, Tran_No, Seconds)
    End Function

    ''' <summary>The response of the notification once the service has closed it ("" while it stays pending).</summary>
    Private Shared Function Closed(ByVal Temp_Code As Integer, ByVal Tran_No As Long, Optional ByVal Seconds As Integer = 20) As String
        ' Polls twice a second for Seconds seconds, so the default 20 gives 40 polls. The & ""
        ' turns a missing row into an empty string, and Val of "" is 0, so polling simply
        ' continues.
        For I As Integer = 1 To Seconds * 2
            If Val(Run_Sql("Select Tran_Status from Sms_Tran_Notify where Tran_Temp_Code = @p0 and Tran_No = @p1", Temp_Code, Tran_No) & "") = 1 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        ' The Tran_Status = 1 filter makes a row that is still pending yield "", so "" means not
        ' closed within the wait.
        Return Run_Sql("Select Tran_Response from Sms_Tran_Notify where Tran_Temp_Code = @p0 and Tran_No = @p1 and Tran_Status = 1", Temp_Code, Tran_No) & ""
    End Function

    ''' <summary>
    ''' Replaces the customer row outright; the mobile is stored without a country code, with a
    ''' fixed title and address.
    ''' </summary>
    Private Shared Sub Customer(ByVal Code As Long, ByVal Name As String, ByVal Mobile As String)
        Run_Sql("Delete from Mast_Customer where Cust_Code = @p0; Insert into Mast_Customer (Cust_Code, Cust_Title, Cust_Name, Cust_Mobile, Cust_Address_1, Cust_Address_2, Cust_Address_3) values (@p0, 'Ms', @p1, @p2, 'A', 'B', 'C')", Code, Name, Mobile)
    End Sub

    ''' <summary>An Api_Config_Head row of the template code posting to a stand-in page, with its key=value rows.</summary>
    Private Shared Sub Api(ByVal Code As Integer, ByVal Url As String, ByVal Content_Type As String, ByVal ParamArray Params() As String)
        ' Clears head, detail and template rows of the code first, so a rerun does not stack
        ' duplicate parameter rows.
        Run_Sql("Delete from Api_Config_Head where Api_Code = @p0; Delete from Api_Config_Dtl where Api_Code = @p0; Delete from Sms_Mast_Template where Temp_Code = @p0", Code)
        ' Gives the template row the same code as the API head; its message text is 'api'.
        Run_Sql("Insert into Api_Config_Head (Api_Code, Api_Url, Api_RequestType, Api_ContentType) values (@p0, @p1, 'POST', @p2); Insert into Sms_Mast_Template (Temp_Code, Temp_Message, Temp_UD_Message) values (@p0, 'api', '')", Code, Url, Content_Type)
        For I As Integer = 0 To Params.Length - 1
            ' Each "key=value" is split at its first '=': the key is the text before it and the
            ' value is everything after it, so values may hold '='. "mobile=<<custmobile>>" gives
            ' key mobile, while "={...}" gives an empty key and the whole JSON as the value.
            ' Api_Sno counts from 1.
            Run_Sql("Insert into Api_Config_Dtl (Api_Code, Api_Sno, Api_Param_Key, Api_Param_Value) values (@p0, @p1, @p2, @p3)", Code, I + 1, Params(I).Split("="c)(0), Params(I).Substring(Params(I).IndexOf("=") + 1))
        Next
    End Sub

    ''' <summary>
    ''' Returns every record the local endpoint kept for a service path (sms, whatsapp, partner), in
    ''' arrival order; the tests take a record's 1-based position as its message id.
    ''' </summary>
    Private Shared Function Kept(ByVal Service As String) As List(Of JObject)
        Return JArray.Parse(New WebClient().DownloadString("http://127.0.0.1:18081/" & Service & "/messages")).OfType(Of JObject).ToList
    End Function

    <Fact>
    Public Sub Sends_A_Pending_New_Customer_Sms_And_Records_The_Gateway_Reply()
        ' Template 2002 renders <<Cust_Name>>; Notify passes the customer code 9001 as Tran_No, so
        ' the expected text is "Welcome Asha".
        Run_Sql("Delete from Sms_Mast_Template where Temp_Code = 2002; Insert into Sms_Mast_Template (Temp_Code, Temp_Message, Temp_UD_Message) values (2002, 'Welcome <<Cust_Name>>', '')")
        Customer(9001, "Asha", "9876543210")
        Dim Response As String = Notify(2002, 9001, "")
        ' The gateway keeps what it was sent and answers with the message's number.
        Dim Sent = Kept("sms")
        ' The kept list grows across tests and runs, so Last picks this run's message for the
        ' mobile.
        Dim Message = Sent.Last(Function(M) CStr(M("mobile")) = "919876543210")
        Assert.Equal({"shop1", "Welcome Asha"}, {CStr(Message("user")), CStr(Message("message"))})
        ' The id is the record's 1-based position: if the message is the fifth one kept, IndexOf
        ' is 4 and the expected reply ends "message id 5".
        Assert.Equal("Sent to 919876543210, message id " & (Sent.IndexOf(Message) + 1), Response)
    End Sub

    <Fact>
    Public Sub Sends_The_Promotional_Sms_Easy_Reach_Queued_To_Its_Customers_And_The_Rest_Of_The_Queue()
        ' Template 999999 carries the promotional text, while 2002 is reused for the ordinary
        ' notification below.
        Run_Sql("Delete from Sms_Mast_Template where Temp_Code in (999999, 2002); Insert into Sms_Mast_Template (Temp_Code, Temp_Message, Temp_UD_Message) values (2002, 'Welcome <<Cust_Name>>', ''); Insert into Sms_Mast_Template (Temp_Code, Temp_Message) values (999999, 'Sale today')")
        Customer(9021, "Gita", "9876500021")
        Customer(9022, "Hari", "9876500022")
        ' As 001's Easy Reach (FrmEasyReach.Queue_Message) queues it: a row a customer, Tran_No its code.
        Run_Sql("Delete from Sms_Tran_Notify where Tran_Temp_Code = 999999; Insert into Sms_Tran_Notify (Tran_Status, Tran_Temp_Code, Tran_No, Tran_Ctr_Code, Tran_User_Id, TS) Select 0, 999999, Cust_Code, 'Serve', 'admin', getdate() from Mast_Customer where Cust_Code in (9021, 9022)")
        ' Only the 2002 row is awaited here; the two promotional rows are then awaited by Closed
        ' without being queued again.
        Assert.StartsWith("Sent to 919876500022", Notify(2002, 9022, ""))
        Dim Response As String = Closed(999999, 9021)
        Dim Sent = Kept("sms")
        Dim Message = Sent.Last(Function(M) CStr(M("message")) = "Sale today")
        ' Both customers arrive in one gateway message, with their 91-prefixed mobiles joined by a
        ' comma.
        Assert.Equal("919876500021,919876500022", CStr(Message("mobile")))
        ' Comparing the two arrays checks that customer 9021's row holds the expected reply and
        ' that customer 9022's row holds the very same reply.
        Assert.Equal({"Sent to 919876500021,919876500022, message id " & (Sent.IndexOf(Message) + 1), Response}, {Response, Closed(999999, 9022)})
    End Sub

    <Fact>
    Public Sub Sends_A_Promotional_Sms_Queued_To_One_Customer()
        ' Empties the 999999 queue, so this test's row is the only promotional one pending.
        Run_Sql("Delete from Sms_Mast_Template where Temp_Code = 999999; Insert into Sms_Mast_Template (Temp_Code, Temp_Message) values (999999, 'Sale for one'); Delete from Sms_Tran_Notify where Tran_Temp_Code = 999999")
        Customer(9023, "Indu", "9876500023")
        Dim Response As String = Notify(999999, 9023, "")
        Dim Sent = Kept("sms")
        ' FindLastIndex plus one gives the 1-based id of the latest "Sale for one" message.
        Assert.Equal("Sent to 919876500023, message id " & (Sent.FindLastIndex(Function(M) CStr(M("message")) = "Sale for one") + 1), Response)
    End Sub

    <Fact>
    Public Sub Sends_A_WhatsApp_Batch_And_Records_Each_Messages_Result_A_Bad_Mobile_Is_Closed_Unsent()
        ' The single parameter has an empty key, so the JSON text with its <<refno>>,
        ' <<custmobile>> and <<custname>> tokens forms the body.
        Api(4002, "http://127.0.0.1:18081/whatsapp", "application/json", "={""refno"":""<<refno>>"",""mobile"":""<<custmobile>>"",""name"":""<<custname>>""}")
        Customer(9002, "Bina", "9876500002")
        ' A five-digit mobile makes the invalid case for the second notification.
        Customer(9012, "Chitra", "12345")
        Dim Response As String = Notify(4002, 9002, "")
        Dim Sent = Kept("whatsapp")
        Dim Message = Sent.Last(Function(M) CStr(M("mobile")) = "9876500002")
        ' The refno sent must equal the Tran_RefNo of the queued row, which the table's identity
        ' assigns.
        Assert.Equal({Run_Sql("Select Tran_RefNo from Sms_Tran_Notify where Tran_Temp_Code = 4002 and Tran_No = '9002'") & "", "Bina"}, {CStr(Message("refno")), CStr(Message("name"))})
        Assert.Equal("Queued as message " & (Sent.IndexOf(Message) + 1), Response)
        ' The short mobile still gets closed, but its response is the error text, and the
        ' assertion after it checks that nothing was posted.
        Assert.Equal("Error:Invalid Mobile number 12345", Notify(4002, 9012, ""))
        Assert.DoesNotContain(Kept("whatsapp"), Function(M) CStr(M("mobile")) = "12345")
    End Sub

    <Fact>
    Public Sub Posts_A_Bill_To_The_Partner_Api_A_Bill_Without_A_Valid_Mobile_Stays_Pending()
        ' Form-encoded parameters built from bill tokens; the endpoint records them together with
        ' the page name from the URL.
        Api(3001, "http://127.0.0.1:18081/partner/billing", "application/x-www-form-urlencoded", "mobile=<<custmobile>>", "billno=<<billno>>", "amount=<<billnetamt>>", "date=<<billdate>>")
        Customer(9004, "Devi", "9876500004")
        ' An empty mobile makes the bill that should never be sent.
        Customer(9014, "Esha", "")
        ' Bill 900401 at counter C1 has ref 77 and net 118; bill 901401 belongs to the customer
        ' without a mobile.
        Run_Sql("Delete from Tran_Sales_Head where Bill_No in (900401, 901401); Insert into Tran_Sales_Head (Bill_No, Ctr_Code, Bill_Ref_No, Bill_Date, Bill_Cust_Code, Bill_Basic_Amt, Bill_Vat_Amt, Bill_Net_Amt) values (900401, 'C1', 77, '2026-12-01', 9004, 100, 18, 118), (901401, 'C1', 78, '2026-12-01', 9014, 10, 0, 10)")
        Dim Response As String = Notify(3001, 900401, "")
        Dim Post = Kept("partner").Last(Function(M) CStr(M("mobile")) = "9876500004")
        ' The bill number arrives as Ctr_Code/Bill_Ref_No ("C1/77"), the net amount 118 with two
        ' decimals ("118.00") and the date as yyyy-MM-dd.
        Assert.Equal({"billing", "C1/77", "118.00", "2026-12-01"}, {CStr(Post("page")), CStr(Post("billno")), CStr(Post("amount")), CStr(Post("date"))})
        ' The endpoint's JSON reply is stored as the response word for word, including the
        ' custcode it generated.
        Assert.Equal("{""status"":1,""custcode"":""" & CStr(Post("custcode")) & """}", Response)
        ' A 4-second wait means 8 polls; the row never reaches status 1, so Closed returns "".
        Assert.Equal("", Notify(3001, 901401, "", 4))
    End Sub

    <Fact>
    Public Sub Posts_Loyalty_Points_And_Keeps_The_Crm_Code_The_Partner_Gives_The_Customer()
        Api(3002, "http://127.0.0.1:18081/partner/loyalty", "application/x-www-form-urlencoded", "custmobile=<<custmobile>>", "points=<<loyaltypoints>>", "program=<<loyaltycode>>")
        Customer(9005, "Farah", "9876500005")
        ' Removes earlier loyalty rows for customer 9005, so the posted points come only from the
        ' rows inserted next.
        Run_Sql("Delete from Tran_LoyaltyPrg_Head where LoyPrg_Cust_Code = 9005; Delete from Tran_LoyaltyPrg_Dtl where LoyPrg_Cust_Code = 9005")
        ' Program 7 with 50 points, and a detail row for transaction 900501 of type 38.
        Run_Sql("Insert into Tran_LoyaltyPrg_Head (LoyPrg_Code, LoyPrg_Cust_Code, LoyPrg_Amount, LoyPrg_Points) values (7, 9005, 500, 50); Insert into Tran_LoyaltyPrg_Dtl (LoyPrg_Code, LoyPrg_Cust_Code, LoyPrg_Points, LoyPrg_Tran_No, LoyPrg_Tran_Type) values (7, 9005, 50, 900501, 38)")
        ' Tran_No and the sub details carry the detail row's LoyPrg_Tran_No (900501) and
        ' LoyPrg_Tran_Type (38).
        Notify(3002, 900501, "38")
        Dim Post = Kept("partner").Last(Function(M) CStr(M("custmobile")) = "9876500005")
        ' Points are posted with three decimals ("50.000").
        Assert.Equal({"loyalty", "50.000", "7"}, {CStr(Post("page")), CStr(Post("points")), CStr(Post("program"))})
        ' The custcode the endpoint returned must have been saved on the customer as
        ' Cust_CRM_Code.
        Assert.Equal(CStr(Post("custcode")), Run_Sql("Select Cust_CRM_Code from Mast_Customer where Cust_Code = 9005"))
    End Sub

    <Fact>
    Public Sub Logs_The_Shops_Imei_Numbers_With_Its_Public_Ip()
        ' The service under test writes this log file; the test only reads it from the temp
        ' folder.
        Dim Log As String = Path.Combine(Path.GetTempPath(), "cloudapi", "logimei.log")
        Dim Line As String = Nothing
        ' Up to 40 checks half a second apart, about 20 seconds, until a line naming this run's
        ' IMEI shows up.
        For I As Integer = 1 To 40
            If File.Exists(Log) Then Line = File.ReadAllLines(Log).LastOrDefault(Function(L) L.Contains(Easy_Reach_Running.Imei))
            If Line IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        ' If no line was found, Line stays Nothing and Parse throws, which fails the test.
        Dim Post As JObject = JObject.Parse(Line)
        ' The count is 1 because the fixture leaves exactly one IMEI row.
        Assert.Equal({"127.0.0.1:8080", "1", Easy_Reach_Running.Imei}, {CStr(Post("ipaddress")), CStr(Post("ImeiCount")), CStr(Post("ImeiList")(0)("imei"))})
    End Sub

End Class
