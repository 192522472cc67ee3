Imports System.Net
Imports Newtonsoft.Json.Linq
Imports Relax_Easy_Reach
Imports Xunit

''' <summary>008: a pending notification goes out through the SMS gateway (the stand-in, stubs/SmsGateway) and its reply is kept.</summary>
Public Class RelaxEasyReach_Tests

    ''' <summary>ZendeNo's Encrypt, with which the SMS settings are stored.</summary>
    Private Shared Function Encrypt(ByVal Text As String) As String
        Return GetType(ZendeNo.ClsConnection).Assembly.GetType("ZendeNo.ModConnect").GetMethod("Encrypt").Invoke(Nothing, {Text, ModEncryption_Key.SMS_Encrypt_Key})
    End Function

    <Fact>
    Public Sub Sends_A_Pending_New_Customer_Sms_And_Records_The_Gateway_Reply()
        Dim Connection As String = "Data Source=" & Data_Source & ";Initial Catalog=BPartner;User ID=sa;Password=" & Sa_Password
        Dim Con As New ZendeNo.ClsConnection With {.ServerConnection = Connection}
        Con.Open()
        Con.Execute("Delete from Sms_Config; Delete from Sms_Tran_Notify where Tran_No = 9001; Delete from Sms_Mast_Template where Temp_Code = 2002; Delete from Mast_Customer where Cust_Code = 9001")
        Con.Execute("Insert into Sms_Config (Sms_Status, Sms_Url, Sms_User_Id, Sms_Password, Sms_SP_ID, Sms_Url_Promo, Sms_Promo_User_Id, Sms_Promo_Password, Sms_Url_Balance, Sms_Url_Promo_Balance, Sms_Mobile_CountryCode) " &
                    "values (1, 'http://127.0.0.1:18081/sms/send?uid=<<uid>>&to=<<mobile>>&msg=<<msg>>', '" & Encrypt("shop1") & "', '" & Encrypt("pw") & "', '" & Encrypt("RELAX") & "', '', '', '', '', '', '91')")
        Con.Execute("Insert into Sms_Mast_Template (Temp_Code, Temp_Message, Temp_UD_Message) values (2002, 'Welcome <<Cust_Name>>', '')")
        Con.Execute("Insert into Mast_Customer (Cust_Code, Cust_Title, Cust_Name, Cust_Mobile) values (9001, 'Ms', 'Asha', '9876543210')")
        Con.Execute("Insert into Sms_Tran_Notify (Tran_Status, Tran_Temp_Code, Tran_No, Tran_RefNo, TS) values (0, 2002, 9001, 1, getdate())")
        Dim Service As New Cls_Relax_SMS_Service With {.Database_Connection = Connection}
        Using Closer As New Modal_Closer
            Service.Start()
            For I As Integer = 1 To 40
                If Val(Con.GetValue("Select Tran_Status from Sms_Tran_Notify where Tran_No = 9001") & "") = 1 Then Exit For
                Threading.Thread.Sleep(500)
                Application.DoEvents()
            Next
        End Using
        ' The gateway keeps what it was sent and answers with the message's number.
        Dim Sent As JArray = JArray.Parse(New WebClient().DownloadString("http://127.0.0.1:18081/sms/messages"))
        Dim Message = Sent.OfType(Of JObject).Last(Function(M) CStr(M("mobile")) = "919876543210")
        Assert.Equal({"shop1", "Welcome Asha"}, {CStr(Message("user")), CStr(Message("message"))})
        Assert.Equal("Sent to 919876543210, message id " & (Sent.IndexOf(Message) + 1), Con.GetValue("Select Tran_Response from Sms_Tran_Notify where Tran_No = 9001"))
    End Sub

End Class
