' Dispatches pending notification rows from Sms_tran_notify by SMS, HTTP API and WhatsApp, using
' one-shot System.Threading timers that re-arm themselves when each pass ends. Start creates the
' SMS timer, opens Db_Con and reads the license values that templates and payloads use. Lookup_SMS
' then runs every second: on its first online pass it reads configuration once and may start
' further timers for public-IP reporting, centralized CRM sync and WhatsApp batches. Each handler
' loads the row's data, fills the template's <<...>> placeholders, sends it and writes the
' response back with Tran_Status = 1. Results and errors are reported only through the Status and
' Local_Identification events, which are raised on thread-pool threads.
Imports System.Threading
Imports System.Text
Imports ZendeNo
Imports System.Net
Imports System.Web
Imports System.IO
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports System.Data.SqlClient

''' <summary>
''' Set Database_Connection before calling Start, because Start and the timers it leads to open
''' every connection with that string.
''' </summary>
Public Class Cls_Relax_SMS_Service

    ''' <summary>
    ''' Start calls Initialize on this before any timer fires; the timers later read the WhatsApp
    ''' image, IMEI-log and CRM base URLs and the cloud version lookup from it.
    ''' </summary>
    Private MyApi As New ZendeNo.Cls_API
    ''' <summary>
    ''' Must stay declared above ZendeNo_Version. Field initializers run in declaration order, and
    ''' that field's initializer calls into this instance.
    ''' </summary>
    Private Cls_Version As New Cls_VersionUpdate

    ''' <summary>
    ''' Used by the SMS pass and the IP lookup, one at a time (each holds its lock). CRM sync and WhatsApp each use their own
    ''' ClsConnection on the same connection string, so their DataSet tables and the CRM transaction
    ''' stay apart from this one.
    ''' </summary>
    Private Db_Con As New ClsConnection
    ''' <summary>
    ''' Lookup_CRM sets the connection string on this and opens it on every run, not Start. Its
    ''' download and upload passes each run inside their own transaction on it.
    ''' </summary>
    Private CRMDb_Con As New ClsConnection
    ''' <summary>
    ''' Opened once, by Lookup_SMS, just before it creates the WhatsApp timer. That happens only
    ''' when configuration key 97 reads as positive.
    ''' </summary>
    Private WhatsAppDb_Con As New ClsConnection
    ''' <summary>
    ''' Connection string shared by all three ClsConnection objects. Because Lookup_CRM reopens
    ''' CRMDb_Con with it on each run, a later change reaches CRM sync on its next run.
    ''' </summary>
    Private Prop_Database_Connection As String
    Private Prop_Base_URL_Type As String = "RELAX"

    ''' <summary>
    ''' Written by the SMS timer's methods; the WhatsApp timer's methods, on another thread, keep
    ''' their own.
    ''' </summary>
    Private Sql As String = String.Empty

    ''' <summary>
    ''' The IP is the last public address whose full report succeeded, and Lookup_IP posts again
    ''' only when the address changes. Prop_Is_Blive stays -1 until Lookup_SMS first counts
    ''' Blive_imei_details rows; after that it is never re-read.
    ''' </summary>
    Private Prop_Prv_Ip_Address As String = "" : Private Prop_Is_Blive As Integer = -1
    ''' <summary>
    ''' -1 means configuration key 97 has not been read yet. Once it is read, the WhatsApp timer can
    ''' be created at most once per instance.
    ''' </summary>
    Private Prop_WhatsAPP_Api As Integer = -1
    ''' <summary>
    ''' -1 means configuration key 76 has not been read yet. A positive value makes Lookup_SMS
    ''' create the CRM timer once.
    ''' </summary>
    Private Prop_Centralized_CRM As Integer = -1
    ''' <summary>
    ''' Minutes between successful CRM runs. Lookup_SMS overwrites this with key 86 when it first
    ''' reads key 76, so the default of 15 applies only before that read. A stored value that Val
    ''' reads as 0 gives a zero re-arm delay.
    ''' </summary>
    Private Prop_Centralized_CRM_Refresh_Rate As Integer = 15
    ''' <summary>
    ''' Lookup_IP treats a blank result from this as a failed lookup. It reports that through Status
    ''' and posts nothing.
    ''' </summary>
    Private MyPublicIp As New Cls_GetPublic_IP
    ''' <summary>
    ''' Empty until fetched; Lookup_CRM fetches it again only while it differs from
    ''' ZendeNo_Version.
    ''' </summary>
    Private Db_Cloud_Version As String = String.Empty
    ''' <summary>
    ''' Local version string. Lookup_CRM refuses to sync while Db_Cloud_Version differs from it.
    ''' </summary>
    Private ZendeNo_Version As String = Cls_Version.ZendeNo_Version()

    ''' <summary>
    ''' Start points this at the application path and Db_Con, then copies the company name and
    ''' customer id out of it. Lookup_IP and Api_Post_Loyalty read further license fields from it
    ''' directly.
    ''' </summary>
    Public MyLic As New ZendeNo.Cls_License
    ''' <summary>
    ''' Filled by Start. LicShopId becomes the shopid in WhatsApp bodies and the base of the
    ''' WhatsApp image file names.
    ''' </summary>
    Public LicCompanyName As String = "", LicCompanyId As String = "", LicShopId As String = ""

    'WhatApp Data
    Private Api_Url As String
    ''' <summary>
    ''' Api_Url, Api_Request and Api_Content are overwritten from the first Api_Config row by every
    ''' API and WhatsApp method. Each of those methods reloads all three through Get_Api_Url before
    ''' its own SendRequest.
    ''' </summary>
    Private Api_Request As String
    Private Api_Content As String

    ''' <summary>
    ''' Rebuilt on every online Lookup_SMS pass from Sms_Config, with the credential placeholders
    ''' already substituted. It still carries the &lt;&lt;mobile&gt;&gt;, &lt;&lt;msg&gt;&gt; and
    ''' &lt;&lt;ts&gt;&gt; placeholders for SendSms, and optionally &lt;&lt;tempid&gt;&gt; for
    ''' Get_Template_Id_Url.
    ''' </summary>
    Private Prop_Url As String
    ''' <summary>
    ''' Built from Sms_Url_Promo when that column is filled, otherwise from Sms_Url, with the
    ''' promotional user id and password substituted.
    ''' </summary>
    Private Prop_Url_Promotion As String
    ''' <summary>
    ''' Set only when the Sms_User_Id column is non-empty and never cleared afterwards. GetBalance
    ''' skips it while it is empty.
    ''' </summary>
    Private Prop_Url_Balance As String
    ''' <summary>
    ''' Set only when Sms_Promo_User_Id is non-empty. It is built from Sms_Url_Promo_Balance,
    ''' falling back to Sms_Url_Balance when that column is blank.
    ''' </summary>
    Private Prop_Url_Balance_Promotion As String
    ''' <summary>
    ''' SendSms puts this in front of the mobile it is given. For a comma list that covers only the
    ''' first number, which is why Sms_Promotional inserts it after every comma.
    ''' </summary>
    Private Prop_Country_Code As String
    ''' <summary>
    ''' Each callback/timer pair is created with an infinite period, so it fires once. Each callback
    ''' then calls Change with a period of 0 or -1, both of which also mean a single firing, so a
    ''' callback never overlaps itself.
    ''' </summary>
    Dim ThreadTimerCallBack_WhatsAPP As TimerCallback
    Dim ThreadTimerWhatsAPP As System.Threading.Timer
    Dim ThreadTimerCallBack_WhatsAPP_Promo As TimerCallback
    Dim ThreadTimerWhatsAPP_Promo As System.Threading.Timer
    Dim ThreadTimerCallBack_SMS As TimerCallback
    Dim ThreadTimerSMS As System.Threading.Timer
    Dim ThreadTimerCallBack_CRM As TimerCallback
    Dim ThreadTimerCRM As System.Threading.Timer
    Dim ThreadTimerCallBack_SendIP As TimerCallback
    Dim ThreadTimerSendIP As System.Threading.Timer

    ''' <summary>
    ''' Database_Connection must be set before this runs. Exceptions are reported through
    ''' ShowErrorMsg and not rethrown, so a failure after the timer is created leaves it scheduled
    ''' anyway.
    ''' </summary>
    Public Sub Start()
        Try
            MyApi.Initialize()

            ThreadTimerCallBack_SMS = AddressOf Lookup_SMS
            ' The 1000 ms due time gives the rest of Start time to open Db_Con and read the
            ' license before the first Lookup_SMS. Lookup_SMS re-arms the timer itself.
            ThreadTimerSMS = New System.Threading.Timer(ThreadTimerCallBack_SMS, Nothing, 1000, System.Threading.Timeout.Infinite)

            With Db_Con
                ' Db_Con is opened here only; the SMS pass, Lookup_IP and Lookup_WhatsApp_Promo
                ' all use this open connection afterwards.
                .ServerConnection = Prop_Database_Connection
                .Open()
            End With

            MyLic.License_File_Path = MyAppPath
            MyLic.License_Connection = Db_Con
            LicCompanyName = MyLic.License_Comp_Name
            LicCompanyId = MyLic.License_Customer_Id
            ' Mid from position 3 drops the first two characters of the customer id, so an id of
            ' "AB1234" gives a shop id of "1234".
            LicShopId = Mid(MyLic.License_Customer_Id, 3)

        Catch ex As Exception
            ShowErrorMsg("Easy Reach", "Start", ex, "")
        End Try
    End Sub

    Public Property API_Base_URL_Type() As String
        Get
            Return Prop_Base_URL_Type
        End Get
        Set(ByVal value As String)
            Prop_Base_URL_Type = value
        End Set
    End Property

    ''' <summary>
    ''' Read by Start, by Lookup_CRM on every run and by Lookup_SMS when it opens WhatsAppDb_Con. A
    ''' change therefore reaches only connections opened after it.
    ''' </summary>
    Public Property Database_Connection() As String
        Get
            Return Prop_Database_Connection
        End Get
        Set(ByVal value As String)
            Prop_Database_Connection = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the same ClsConnection that Start opens and that Lookup_SMS and Lookup_IP lock on
    ''' for their whole pass.
    ''' </summary>
    Public Property Db_Connection() As ClsConnection
        Get
            Return Db_Con
        End Get
        Set(ByVal value As ClsConnection)
            Db_Con = value
        End Set
    End Property

    ''' <summary>
    ''' Carries gateway responses, progress text and exception messages from every channel. Handlers
    ''' run on timer threads, so a UI handler has to marshal to its own thread.
    ''' </summary>
    Public Event Status(ByVal OMS_Message As String)
    ''' <summary>
    ''' Receives the recipient (mobile, public IP, or empty for a bulk send) together with the text
    ''' or JSON sent to it.
    ''' </summary>
    Public Event Local_Identification(ByVal Mobile As String, ByVal Message As String)

#Region "Sync"

    ''' <summary>
    ''' Lookup_CRM attaches this to the Cls_Sync_Data instance with AddHandler, so that object's
    ''' events come out as this class's events.
    ''' </summary>
    Public Sub Sync_Local_Identification(ByVal Mobile As String, ByVal Message As String)
        RaiseEvent Local_Identification(Mobile, Message)
    End Sub

    ''' <summary>
    ''' Same forwarding as Sync_Local_Identification, for the sync object's Status event.
    ''' </summary>
    Public Sub Sync_Status(ByVal Status As String)
        RaiseEvent Status(Status)
    End Sub
#End Region

#Region "Channel SMS"

    ''' <summary>
    ''' Shape shared by the Sms_ handlers: refill one named DataSet table for a single key, fill
    ''' placeholders from its first row, send, then close the notify row. When no row is found the
    ''' handler exits without an update, so the row stays at Tran_Status 0 and every later pass
    ''' retries it.
    ''' </summary>
    Private Sub Sms_Real_Estate_Collection(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Message As String)
        Dim Dv As New DataView
        Try

            Sql = "select Cust_Name, Cust_Mobile, Recp_Ref_No, Recp_Amount"
            Sql += ", Site_Name"
            ' STUFF over FOR XML PATH('') joins the receipt's plot numbers with commas and removes
            ' the leading comma. Plots 12 and 14 become ",12,14" and then "12,14".
            Sql += ", STUFF(( SELECT ',' + plot_number"
            Sql += " FROM Tran_Receipt_Dtl Dtl with (nolock)"
            Sql += " inner join Mast_Plot on plot_site_code = Recp_Site_Code and Plot_Code = Recp_Plot_Code "
            Sql += " where (Dtl.Recp_No = h.Recp_No)"
            Sql += " FOR"
            Sql += " XML PATH('')"
            Sql += " ), 1, 1, '') AS Plot_Number"
            Sql += " from Tran_Receipt_Head h with (nolock)"
            Sql += " inner join Mast_Customer on Cust_Code = Recp_Cust_Code"
            Sql += " left outer join (Select Site_Code, Site_Name from Mast_Site with (nolock)) Site on Site_Code = Recp_Site_Code"
            ' Here Tran_no is the receipt number (Recp_No) of Tran_Receipt_Head.
            Sql += " where Recp_No = " & Tran_no
            Db_Con.Remove_DataTable("Real_Estate_Collection", False)
            Db_Con.Fill_DataSet(Sql, "Real_Estate_Collection", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Real_Estate_Collection"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            Dim Result As String = ""

            ' Val on a blank amount gives 0, so <<Recp_Amount>> reads "0.00"; an amount of 1500
            ' reads "1500.00".
            Message = Message.Replace("<<Recp_Amount>>", Format(Val(Dv.Item(0)("Recp_Amount") & ""), "#0.00")).Replace("<<Recp_Ref_No>>", Trim(Dv.Item(0)("Recp_Ref_No") & "")).Replace("<<Site_Name>>", Trim(Dv.Item(0)("Site_Name") & "")).Replace("<<Plot_Number>>",
                                Trim(Dv.Item(0)("Plot_Number") & "")
                )
            ' The length check is on the trimmed value. A number of any other length is not sent,
            ' but the row is still closed below with "Invalid Mobile Number", so it is not
            ' retried.
            If Trim(Dv.Item(0)("Cust_Mobile") & "").Length = 10 Then
                Result = SendSms(Prop_Url, Dv.Item(0)("Cust_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), Message)
            ' Truncation to 100 characters comes before the quotes are doubled, so the stored
            ' response is at most 100 characters. Tran_Status becomes 1 whatever the gateway
            ' answered.
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            ' The table is removed in Finally, so the shared DataSet does not keep it between
            ' passes or after a failure.
            Db_Con.Remove_DataTable("Real_Estate_Collection", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Sms_Real_Estate_Collection, keyed by a plot instead of a receipt.
    ''' </summary>
    Private Sub Sms_Real_Estate_EMIPending_Reminder(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Message As String)
        Dim Dv As New DataView
        Try

            Sql = "select Plot_Number"
            Sql += ", Site_Name, Cust_Mobile"
            Sql += " FROM Mast_Plot with (nolock)"
            Sql += " left outer join (Select Site_Code, Site_Name from Mast_Site with (nolock)) Site on Site_Code = Plot_Site_Code"
            Sql += " left outer join (Select Cust_Code, Cust_Name, Cust_Mobile from Mast_Customer with (nolock)) Cust on Cust_Code = Plot_Cust_Code"
            ' Here Tran_no is Plot_Code. The outer joins keep the plot even without a site or
            ' customer, and a missing customer gives a blank mobile, which is closed as invalid.
            Sql += " where Plot_Code = " & Tran_no
            Db_Con.Remove_DataTable("Real_Estate_EMIPending", False)
            Db_Con.Fill_DataSet(Sql, "Real_Estate_EMIPending", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Real_Estate_EMIPending"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            Dim Result As String = ""

            Message = Message.Replace("<<Site_Name>>", Trim(Dv.Item(0)("Site_Name") & "")).Replace("<<Plot_Number>>", Trim(Dv.Item(0)("Plot_Number") & "")
                )
            If Trim(Dv.Item(0)("Cust_Mobile") & "").Length = 10 Then
                Result = SendSms(Prop_Url, Dv.Item(0)("Cust_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), Message)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Real_Estate_EMIPending", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Tran_no is an executive code here. The columns are aliased to Cust_Name and Cust_Mobile, and
    ''' the promotional gateway URL is used.
    ''' </summary>
    Private Sub Sms_Real_Estate_Executive(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Message As String)
        Dim Dv As New DataView
        Try

            Sql = "select Exec_Name as Cust_Name, Exec_Mobile as Cust_Mobile"
            Sql += " from Mast_Executive with (nolock)"
            Sql += " where Exec_Code = " & Tran_no
            Db_Con.Remove_DataTable("Promotional_Sms", False)
            Db_Con.Fill_DataSet(Sql, "Promotional_Sms", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Promotional_Sms"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            Dim Result As String = ""

            Message = Message.Replace("<<Exec_Name>>", Trim(Dv.Item(0)("Cust_Name") & ""))
            If Trim(Dv.Item(0)("Cust_Mobile") & "").Length = 10 Then
                ' Sent through Prop_Url_Promotion rather than Prop_Url, and without any
                ' template-id split.
                Result = SendSms(Prop_Url_Promotion, Dv.Item(0)("Cust_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), Message)
            ' The extra "Tran_Status = 0" condition leaves a row that has already been closed
            ' untouched.
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no & " and Tran_Status = 0"
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Promotional_Sms", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Template 2001. UD_Message comes from Temp_UD_Message and is placed into the text after every
    ''' other placeholder.
    ''' </summary>
    Private Sub Sms_Bill_Save_WithLoyalty(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Message As String, ByVal UD_Message As String)
        Dim Dv As New DataView
        Try
            ' The URL has to be taken from the raw template before the next line strips the "!@#"
            ' template id off the message.
            Dim Url As String = Get_Template_Id_Url(Message, Prop_Url)
            Message = Get_Template_Id_Msg(Message)

            Sql = Get_Api_Data(Tran_Temp_Code, Tran_no, "")
            Db_Con.Remove_DataTable("Sales_Bill_Print_Sms", False)
            Db_Con.Fill_DataSet(Sql, "Sales_Bill_Print_Sms", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Sales_Bill_Print_Sms"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            ' A bill with a non-zero Bill_split_bno_pk is re-read under that key with the
            ' "splitbill" mode. The notify row is still closed with the original Tran_no.
            If Val(Dv.Item(0)("Bill_split_bno_pk") & "") <> 0 Then
                Sql = Get_Api_Data(Tran_Temp_Code, Val(Dv.Item(0)("Bill_split_bno_pk") & ""), "splitbill")
                Db_Con.Remove_DataTable("Sales_Bill_Print_Sms", False)
                Db_Con.Fill_DataSet(Sql, "Sales_Bill_Print_Sms", False)
                Dv = New DataView(Db_Con.Con_DataSet.Tables("Sales_Bill_Print_Sms"), "", "", DataViewRowState.CurrentRows)
            End If
            Dim Result As String = ""

            ' Because <<UD_Message>> is replaced last, any placeholder inside the user-defined
            ' text stays literal. Bill_Date is formatted as dd/MM/yyyy.
            Message = Message.Replace("<<Bill_Net_Amt>>", Format(Val(Dv.Item(0)("Bill_Net_Amt") & ""), "#0.00")).Replace("<<Bill_Ref_No>>", Trim(Dv.Item(0)("Bill_Ref_No") & "")).Replace("<<Bill_Date>>", Format(Dv.Item(0)("Bill_Date"), "dd/MM/yyyy")).Replace("<<Cust_Name>>", Trim(Dv.Item(0)("Cust_Name") & "")).Replace("<<loyprg_points>>",
                                   Format(Val(Dv.Item(0)("loyprg_points") & ""), "#0.00")
                ).Replace("<<UD_Message>>", UD_Message)
            If Trim(Dv.Item(0)("Cust_Mobile") & "").Length = 10 Then
                Result = SendSms(Url, Dv.Item(0)("Cust_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), Message)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Sales_Bill_Print_Sms", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Template 2002: only &lt;&lt;Cust_Name&gt;&gt; is filled, from the Get_Api_Data row for
    ''' Tran_no.
    ''' </summary>
    Private Sub Sms_New_Customer(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Message As String)
        Dim Dv As New DataView
        Try
            Dim Url As String = Get_Template_Id_Url(Message, Prop_Url)
            Message = Get_Template_Id_Msg(Message)

            Sql = Get_Api_Data(Tran_Temp_Code, Tran_no, "")
            Db_Con.Remove_DataTable("Sales_New_Customer_Sms", False)
            Db_Con.Fill_DataSet(Sql, "Sales_New_Customer_Sms", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Sales_New_Customer_Sms"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            Dim Result As String = ""

            ' The message carries only the customer name, so apart from the mobile no other column
            ' of the row is used.
            Message = Message.Replace("<<Cust_Name>>", Trim(Dv.Item(0)("Cust_Name") & ""))
            If Trim(Dv.Item(0)("Cust_Mobile") & "").Length = 10 Then
                Result = SendSms(Url, Dv.Item(0)("Cust_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), Message)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Sales_New_Customer_Sms", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Template 2003. Tran_Sub_Details goes to Get_Api_Data, which uses it to pick the data row.
    ''' </summary>
    Private Sub Sms_Customer_Loyalty(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Tran_Sub_Details As String, ByVal Message As String)
        Dim Dv As New DataView
        Try
            Dim Url As String = Get_Template_Id_Url(Message, Prop_Url)
            Message = Get_Template_Id_Msg(Message)

            Sql = Get_Api_Data(Tran_Temp_Code, Tran_no, Tran_Sub_Details)
            Db_Con.Remove_DataTable("Customer_Loyalty_Sms", False)
            Db_Con.Fill_DataSet(Sql, "Customer_Loyalty_Sms", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Customer_Loyalty_Sms"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            Dim Result As String = ""

            ' <<date>> is today's date at send time, not a date taken from the transaction.
            Message = Message.Replace("<<Cust_Name>>", Trim(Dv.Item(0)("Cust_Name") & "")).Replace("<<loyprg_points>>",
            Format(Val(Dv.Item(0)("loyprg_points") & ""), "#0.00")
                ).Replace("<<date>>", Format(Now.Date, "dd/MM/yyyy"))

            If Trim(Dv.Item(0)("Cust_Mobile") & "").Length = 10 Then
                Result = SendSms(Url, Dv.Item(0)("Cust_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), Message)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Sales_Bill_Print_Sms", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Template 2004: home-delivery notice carrying the delivery person's name and mobile.
    ''' </summary>
    Private Sub Sms_Home_Delivery(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Message As String)
        Dim Dv As New DataView
        Try
            Dim Url As String = Get_Template_Id_Url(Message, Prop_Url)
            Message = Get_Template_Id_Msg(Message)

            Sql = Get_Api_Data(Tran_Temp_Code, Tran_no, "")
            Db_Con.Remove_DataTable("Sales_Bill_HomeDeliv_Sms", False)
            Db_Con.Fill_DataSet(Sql, "Sales_Bill_HomeDeliv_Sms", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Sales_Bill_HomeDeliv_Sms"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            Dim Result As String = ""

            ' The delivery person's mobile goes into the text only; the SMS itself goes to
            ' Cust_Mobile.
            Message = Message.Replace("<<Bill_Ref_No>>", Trim(Dv.Item(0)("Bill_Ref_No") & "")).Replace("<<Bill_Date>>", Format(Dv.Item(0)("Bill_Date"), "dd/MM/yyyy")).Replace("<<Cust_Name>>", Trim(Dv.Item(0)("Cust_Name") & "")).Replace("<<DelBoy_Name>>", Trim(Dv.Item(0)("DelBoy_Name") & "")).Replace("<<DelBoy_Mobile>>", Trim(Dv.Item(0)("DelBoy_Mobile") & ""))

            If Trim(Dv.Item(0)("Cust_Mobile") & "").Length = 10 Then
                Result = SendSms(Url, Dv.Item(0)("Cust_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), Message)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Sales_Bill_HomeDeliv_Sms", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Used for both template 2005 and 2006; Get_Api_Data receives the code and decides which query
    ''' applies.
    ''' </summary>
    Private Sub Sms_Receipt_Collection(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Message As String)
        Dim Dv As New DataView
        Try
            Dim Url As String = Get_Template_Id_Url(Message, Prop_Url)
            Message = Get_Template_Id_Msg(Message)

            Sql = Get_Api_Data(Tran_Temp_Code, Tran_no, "")
            Db_Con.Remove_DataTable("Customer_Receipt_Sms", False)
            Db_Con.Fill_DataSet(Sql, "Customer_Receipt_Sms", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Customer_Receipt_Sms"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            Dim Result As String = ""

            ' <<Recp_Ref_No>> passes through Val, so only a leading number survives: "00045"
            ' becomes "45", and a reference that starts with letters becomes "0".
            Message = Message.Replace("<<Cust_Name>>", Trim(Dv.Item(0)("Cust_Name") & "")).Replace("<<Recp_Amount>>", Format(Val(Dv.Item(0)("Amt") & ""), "#0.00")).Replace("<<Recp_Ref_No>>", Val(Dv.Item(0)("Ref_No") & "")).Replace("<<OutPending>>",
            Format(Val(Dv.Item(0)("Tot_Pending") & ""), "#0.00")
                )
            If Trim(Dv.Item(0)("Cust_Mobile") & "").Length = 10 Then
                Result = SendSms(Url, Dv.Item(0)("Cust_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), Message)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Customer_Receipt_Sms", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Template 2012: payment notice addressed to a distributor, using the Dist_Name and
    ''' Dist_Mobile columns instead of the customer columns.
    ''' </summary>
    Private Sub Sms_Payment_Paid(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Message As String)
        Dim Dv As New DataView
        Dim Result As String = ""
        Try
            Dim Url As String = Get_Template_Id_Url(Message, Prop_Url)
            Message = Get_Template_Id_Msg(Message)

            Sql = Get_Api_Data(Tran_Temp_Code, Tran_no, "")
            Db_Con.Remove_DataTable("Distributor_Payment_Sms", False)
            Db_Con.Fill_DataSet(Sql, "Distributor_Payment_Sms", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Distributor_Payment_Sms"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            ' Get_Api_PaymData turns the whole view into the <<Paym_Details>> text. The WhatsApp
            ' path calls it with True and then flattens the line breaks.
            Dim Det As String = Mod_Api_Service.Get_Api_PaymData(Dv, False)

            Result = ""

            ' The 10-character check and the send both use Dist_Mobile.
            Message = Message.Replace("<<Dist_Name>>", Trim(Dv.Item(0)("Dist_Name") & "")).Replace("<<Paym_Details>>", Det)
            If Trim(Dv.Item(0)("Dist_Mobile") & "").Length = 10 Then
                Result = SendSms(Url, Dv.Item(0)("Dist_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Dist_Mobile") & ""), Message)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Customer_Receipt_Sms", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Used for templates 2007 and 2008.
    ''' </summary>
    Private Sub Sms_Loyalty_Redeem(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Message As String)
        Dim Dv As New DataView
        Try
            Dim Url As String = Get_Template_Id_Url(Message, Prop_Url)
            Message = Get_Template_Id_Msg(Message)

            Sql = Get_Api_Data(Tran_Temp_Code, Tran_no, "")
            Db_Con.Remove_DataTable("Sales_Bill_LoyRedeem_Sms", False)
            Db_Con.Fill_DataSet(Sql, "Sales_Bill_LoyRedeem_Sms", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Sales_Bill_LoyRedeem_Sms"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            Dim Result As String = ""

            ' <<Bill_Date>> and <<Redeem_Date>> both come from Bill_Date, formatted with time as
            ' dd/MM/yyyy HH:mm. LoyPrg_Points and Tot_Points fill the redeemed and running totals.
            Message = Message.Replace("<<Bill_Ref_No>>", Trim(Dv.Item(0)("Bill_Ref_No") & "")).Replace("<<Bill_Date>>", Format(Dv.Item(0)("Bill_Date"), "dd/MM/yyyy HH:mm")).Replace("<<Redeem_Date>>", Format(Dv.Item(0)("Bill_Date"), "dd/MM/yyyy HH:mm")).Replace("<<Cust_Name>>", Trim(Dv.Item(0)("Cust_Name") & "")).Replace("<<Redeem_Points>>",
                                   Format(Val(Dv.Item(0)("LoyPrg_Points") & ""), "#0.00")
                ).Replace("<<LoyatyPoints>>",
                                   Format(Val(Dv.Item(0)("Tot_Points") & ""), "#0.00")
                )

            If Trim(Dv.Item(0)("Cust_Mobile") & "").Length = 10 Then
                Result = SendSms(Url, Dv.Item(0)("Cust_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), Message)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Sms_Loyalty_Redeem", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Template 2011. The OTP details travel in Tran_Sub_Details rather than in the database row.
    ''' </summary>
    Private Sub Sms_Loyalty_Redeem_OTP(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Tran_Sub_Details As String, ByVal Message As String)
        Dim Dv As New DataView
        Try
            Dim Url As String = Get_Template_Id_Url(Message, Prop_Url)
            Message = Get_Template_Id_Msg(Message)

            Sql = Get_Api_Data(Tran_Temp_Code, Tran_no, "")
            Db_Con.Remove_DataTable("Customer_Loyalty_Sms", False)
            Db_Con.Fill_DataSet(Sql, "Customer_Loyalty_Sms", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Customer_Loyalty_Sms"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            ' Tran_Sub_Details is split on "-": "T55-4821-200" gives TxnNo "T55", OTP "4821" and
            ' points "200". With fewer than three parts the indexing throws, Catch reports it, and
            ' the row stays pending for the next pass.
            Dim TxnNo As String = Split(Tran_Sub_Details, "-")(0)
            Dim OTP As String = Split(Tran_Sub_Details, "-")(1)
            Dim LoyPoints As String = Split(Tran_Sub_Details, "-")(2)
            Dim Result As String = ""

            ' <<DateTime>> is the current time when the message is built, formatted as dd/MM/yyyy
            ' HH:mm:ss.
            Message = Message.Replace("<<Cust_Name>>",
            Trim(Dv.Item(0)("Cust_Name") & "")
                ).Replace("<<TxnNo>>",
                TxnNo
                ).Replace("<<OTP>>",
                OTP
                ).Replace("<<Redeem_Points>>", LoyPoints
                ).Replace("<<DateTime>>", Format(Date.Now, "dd/MM/yyyy HH:mm:ss"))

            If Trim(Dv.Item(0)("Cust_Mobile") & "").Length = 10 Then
                Result = SendSms(Url, Dv.Item(0)("Cust_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), Message)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Sales_Bill_Print_Sms", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Templates 2009 and 2010. Only those two codes reach this handler, so the query below is
    ''' always built.
    ''' </summary>
    Private Sub Sms_Customer_Wishes(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Message As String)
        Dim Dv As New DataView
        Try
            Dim Url As String = Get_Template_Id_Url(Message, Prop_Url)
            Message = Get_Template_Id_Msg(Message)

            ' Tran_Temp_Code is a String here; VB converts it to a number for the comparison, so
            ' "2009" matches 2009.
            If Tran_Temp_Code = 2009 Or Tran_Temp_Code = 2010 Then
                Sql = "Select Cust_Name, Cust_Mobile"
                Sql += " from Mast_Customer d with (nolock)"
                Sql += " where Cust_Code = " & Tran_no
            End If
            Db_Con.Remove_DataTable("Sales_CustWishes_Sms", False)
            Db_Con.Fill_DataSet(Sql, "Sales_CustWishes_Sms", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Sales_CustWishes_Sms"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            Dim Result As String = ""

            Message = Message.Replace("<<Cust_Name>>", Trim(Dv.Item(0)("Cust_Name") & ""))
            If Trim(Dv.Item(0)("Cust_Mobile") & "").Length = 10 Then
                Result = SendSms(Url, Dv.Item(0)("Cust_Mobile"), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), Message)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Sms_Loyalty_Redeem", False)
            Dv.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' One gateway call carries a comma list of mobiles. Tran_no is the matching comma list of
    ''' notify numbers, so the whole batch is closed together.
    ''' </summary>
    Private Sub Sms_Promotional(ByVal Tran_Temp_Code As String, ByVal Tran_no As String, ByVal Message As String, ByVal MobileList As String)
        Dim Dv As New DataView
        Try
            Dim Url As String = Get_Template_Id_Url(Message, Prop_Url_Promotion)
            Message = Get_Template_Id_Msg(Message)

            Dim Result As String = ""

            ' The caller lists only 10-digit mobiles, so 10 characters or more is at least one number.
            ' SendSms puts the country code before the first number; each number after a comma gets it here.
            If MobileList.Length >= 10 Then
                Result = SendSms(Url, Replace(MobileList, ",", "," & Prop_Country_Code), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            ' The mobile is passed empty because the send went to a list, not to one recipient.
            RaiseEvent Local_Identification("", Message)
            ' Tran_No IN (list) closes every row of the batch with the same response text. The
            ' Tran_Status = 0 condition skips rows already closed.
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No in (" & Tran_no & ") and Tran_Status = 0"
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Promotional_Sms", False)
            Dv.Dispose()
        End Try
    End Sub

#End Region


#Region "Channel API"

    ''' <summary>
    ''' Builds one request fragment for a WhatsApp row by joining "key=value" pairs with "&amp;",
    ''' one pair per Api_Config parameter row. Process_WhatsApp handles the three possible results
    ''' differently: a fragment is batched, "" is recorded as missing POS data, and text starting
    ''' with "Error:" is written back as the row's response.
    ''' </summary>
    Private Function WhatsApp_GetJsonData(ByVal TranType As String, ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Tran_Refno As Long, ByVal Tran_Sub_Details As String, ByVal Template_Message As String, ByVal Template_UserDef_Message As String) As String
        Dim Sql As String = String.Empty
        Dim Dv_Urls As New DataView
        Dim Dv As New DataView
        Dim Result As String = ""
        Dim Data(0, 0)
        Dim JsonArray As String = ""
        Dim ErrMsg As String = ""
        Dim FolderId As Integer, RetFolderId As Integer
        ' Both folder names start as the shop id; a positive Ref_Number value is then appended to
        ' each.
        Dim ShopFolderid As String = LicShopId, PromoFolderid As String = LicShopId
        Try
            ' With shop id "1234" and a FolderId of 3, ShopFolderid becomes "1234_3" and
            ' <<shopimage>> becomes the image base URL followed by "shop/shop1234_3.jpg". A value
            ' of 0 keeps plain "shop1234.jpg".
            FolderId = WhatsAppDb_Con.GetValue("Select ref_number from Ref_Number where Ref_Type = 'Whatsapp_Shop_Image'")
            RetFolderId = WhatsAppDb_Con.GetValue("Select ref_number from Ref_Number where Ref_Type = 'Whatsapp_Promo_Image'")
            If FolderId > 0 Then
                ShopFolderid += "_" & FolderId
            End If
            If RetFolderId > 0 Then
                PromoFolderid += "_" & RetFolderId

            End If
            ' Get_Api_Url returns one row per request parameter. The first row also carries the
            ' URL, request type and content type.
            Sql = Get_Api_Url(Tran_Temp_Code)
            WhatsAppDb_Con.Remove_DataTable("WhatsApp_GetJsonData_Url" & TranType, False)
            WhatsAppDb_Con.Fill_DataSet(Sql, "WhatsApp_GetJsonData_Url" & TranType, False)
            ' The table names carry TranType, so each caller's URL and data tables are kept under
            ' separate names in the connection's DataSet.
            Dv_Urls = New DataView(WhatsAppDb_Con.Con_DataSet.Tables("WhatsApp_GetJsonData_Url" & TranType), "", "", DataViewRowState.CurrentRows)
            If Dv_Urls.Count = 0 Then Return "Error:Empty API Data"

            ' These class fields are shared; they are reloaded here and again by WhatsApp_Message
            ' before it sends.
            Api_Url = Trim(Dv_Urls.Item(0)("Api_Url") & "")
            Api_Request = Trim(Dv_Urls.Item(0)("Api_RequestType") & "")
            Api_Content = Trim(Dv_Urls.Item(0)("Api_ContentType") & "")

            If Trim(Api_Url) = "" Then Return "Error:Empty API URL"

            Sql = Get_Api_Data(Tran_Temp_Code, Tran_no, Tran_Sub_Details)
            WhatsAppDb_Con.Remove_DataTable("WhatsApp_GetJsonData_Data" & TranType, False)
            WhatsAppDb_Con.Fill_DataSet(Sql, "WhatsApp_GetJsonData_Data" & TranType, False)
            Dv = New DataView(WhatsAppDb_Con.Con_DataSet.Tables("WhatsApp_GetJsonData_Data" & TranType), "", "", DataViewRowState.CurrentRows)
            ' An empty data result returns "", which Process_WhatsApp records as "Error : Data not
            ' found in POS".
            If Dv.Count = 0 Then Return JsonArray
            'cust_mobile validation---->check is true or false
            If Not Len(Trim(Dv.Item(0)("Cust_Mobile") & "")) = 10 Then Return "Error:Invalid Mobile number " & Trim(Dv.Item(0)("Cust_Mobile") & "")
            'bill_book2---->splitbill---->get data again

            If Tran_Temp_Code = 4001 Or Tran_Temp_Code = 4013 Then
                ' Templates 4001 and 4013 follow the split-bill re-query used by the SMS bill
                ' handler, and the re-read row's mobile is validated again.
                If Val(Dv.Item(0)("Bill_split_bno_pk") & "") <> 0 Then

                    Sql = Get_Api_Data(Tran_Temp_Code, Val(Dv.Item(0)("Bill_split_bno_pk") & ""), "splitbill")
                    WhatsAppDb_Con.Remove_DataTable("WhatsApp_GetJsonData_Data" & TranType, False)
                    WhatsAppDb_Con.Fill_DataSet(Sql, "WhatsApp_GetJsonData_Data" & TranType, False)
                    Dv = New DataView(WhatsAppDb_Con.Con_DataSet.Tables("WhatsApp_GetJsonData_Data" & TranType), "", "", DataViewRowState.CurrentRows)

                    If Dv.Count = 0 Then Return "Error:Book II empty data"
                    ''cust_mobile validation---->check is true or false
                    If Not Len(Trim(Dv.Item(0)("Cust_Mobile") & "")) = 10 Then Return "Error:Invalid Mobile number " & Trim(Dv.Item(0)("Cust_Mobile") & "")
                End If
            ElseIf Tran_Temp_Code = 4012 Then
                ' The payment text becomes a single line. CRLF pairs are replaced first, so each
                ' pair turns into one space instead of two.
                Result = Get_Api_PaymData(Dv, True)
                Result = Replace(Result, vbCrLf, " ")
                Result = Replace(Result, vbLf, " ")
                Result = Replace(Result, vbCr, " ")
            End If

            ' Column 0 of each row is left unused; column 1 holds the parameter key and column 2
            ' its value.
            ReDim Data(Dv_Urls.Count - 1, 2)
            JsonArray = ""

            ' Each parameter row becomes one pair, so the fragment has as many pairs as Api_Config
            ' has rows for this code.
            For i As Integer = 0 To Dv_Urls.Count - 1

                ' "&" is added only before the second and later pairs, so the fragment never
                ' starts with it.
                If JsonArray <> "" Then JsonArray += "&"
                Data(i, 1) = Dv_Urls.Item(i)("Api_Param_Key")
                Data(i, 2) = Dv_Urls.Item(i)("Api_Param_Value")

                ' These shop-level placeholders are filled for every code, before the
                ' code-specific ones below.
                Data(i, 2) = Replace(Data(i, 2), "<<refno>>", Tran_Refno & "" & "")
                Data(i, 2) = Replace(Data(i, 2), "<<custmobile>>", Trim(Dv.Item(0)("Cust_Mobile") & ""))
                Data(i, 2) = Replace(Data(i, 2), "<<shopid>>", LicShopId & "" & "")
                Data(i, 2) = Replace(Data(i, 2), "<<shopname>>", LicCompanyName & "" & "")
                Data(i, 2) = Replace(Data(i, 2), "<<shopimage>>", MyApi.API_WhatsApp_Image_URL & "shop/shop" & ShopFolderid & ".jpg" & "" & "")
                Data(i, 2) = Replace(Data(i, 2), "<<promoimage>>", MyApi.API_WhatsApp_Image_URL & "promotion/shop" & PromoFolderid & ".jpg" & "" & "")

                ' A code with no branch below, such as -44, gets only the common placeholders
                ' above.
                If Tran_Temp_Code = 4001 Or Tran_Temp_Code = 4013 Then
                    Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Cust_Name") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billrefno>>", Trim(Dv.Item(0)("Bill_Ref_No") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billdate>>", Format(Dv.Item(0)("Bill_date"), "dd MMM yyyy"))
                    Data(i, 2) = Replace(Data(i, 2), "<<billnetamt>>", Format(Val(Dv.Item(0)("Bill_Net_Amt") & ""), "#0.00"))
                    Data(i, 2) = Replace(Data(i, 2), "<<loyprgpoints>>", Format(Val(Dv.Item(0)("loyprg_points") & ""), "#0.00"))
                    If Tran_Temp_Code = 4013 Then
                        ' For 4013 the outstanding text is Tran_Sub_Details exactly as stored, not
                        ' a formatted amount.
                        Data(i, 2) = Replace(Data(i, 2), "<<outstnding>>", Tran_Sub_Details)
                    End If

                ElseIf Tran_Temp_Code = 4002 Then
                    Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Cust_Name") & ""))
                ElseIf Tran_Temp_Code = 4003 Then
                    Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Cust_Name") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billdate>>", Format(Dv.Item(0)("Bill_date"), "dd MMM yyyy"))
                    Data(i, 2) = Replace(Data(i, 2), "<<loyprgpoints>>", Format(Val(Dv.Item(0)("loyprg_points") & ""), "#0.00"))
                ElseIf Tran_Temp_Code = 4004 Then
                    Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Cust_Name") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billrefno>>", Trim(Dv.Item(0)("Bill_Ref_No") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billdate>>", Format(Dv.Item(0)("Bill_date"), "dd MMM yyyy"))
                    Data(i, 2) = Replace(Data(i, 2), "<<delivname>>", Trim(Dv.Item(0)("DelBoy_Name") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<delivmobile>>", Trim(Dv.Item(0)("DelBoy_Mobile") & ""))
                ElseIf Tran_Temp_Code = 4005 Then
                    ' Templates 4005 and 4006 fill the bill placeholders from the receipt columns
                    ' Ref_No, Amt and Tot_Pending.
                    Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Cust_Name") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billrefno>>", Trim(Dv.Item(0)("Ref_No") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billnetamt>>", Format(Val(Dv.Item(0)("Amt") & ""), "#0.00"))
                    Data(i, 2) = Replace(Data(i, 2), "<<outstnding>>", Format(Val(Dv.Item(0)("Tot_Pending") & ""), "#0.00"))
                ElseIf Tran_Temp_Code = 4006 Then
                    Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Cust_Name") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billrefno>>", Trim(Dv.Item(0)("Ref_No") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billnetamt>>", Format(Val(Dv.Item(0)("Amt") & ""), "#0.00"))
                    Data(i, 2) = Replace(Data(i, 2), "<<outstnding>>", Format(Val(Dv.Item(0)("Tot_Pending") & ""), "#0.00"))
                ElseIf Tran_Temp_Code = 4007 Then
                    Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Cust_Name") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billdate>>", Format(Dv.Item(0)("Bill_date"), "dd MMM yyyy"))
                    Data(i, 2) = Replace(Data(i, 2), "<<loyprgpoints>>", Format(Val(Dv.Item(0)("loyprg_points") & ""), "#0.00"))
                    ' For 4007 and 4008, <<outstnding>> carries the running points total from
                    ' Tot_Points.
                    Data(i, 2) = Replace(Data(i, 2), "<<outstnding>>", Format(Val(Dv.Item(0)("Tot_Points") & ""), "#0.00"))
                ElseIf Tran_Temp_Code = 4008 Then
                    Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Cust_Name") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billrefno>>", Trim(Dv.Item(0)("Bill_Ref_No") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<billdate>>", Format(Dv.Item(0)("Bill_date"), "dd MMM yyyy"))
                    Data(i, 2) = Replace(Data(i, 2), "<<loyprgpoints>>", Format(Val(Dv.Item(0)("loyprg_points") & ""), "#0.00"))
                    Data(i, 2) = Replace(Data(i, 2), "<<outstnding>>", Format(Val(Dv.Item(0)("Tot_Points") & ""), "#0.00"))
                ElseIf Tran_Temp_Code = 4011 Then
                    Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Cust_Name") & ""))
                    ' For 4011, Tran_Sub_Details is split on "-", and parts 1 and 2 fill the
                    ' reference and the points. "T55-4821-200" gives "4821" and "200". The date is
                    ' today's.
                    Data(i, 2) = Replace(Data(i, 2), "<<billrefno>>", Split(Tran_Sub_Details, "-")(1) & "")
                    Data(i, 2) = Replace(Data(i, 2), "<<billdate>>", Format(Date.Now.Date, "dd MMM yyyy"))
                    Data(i, 2) = Replace(Data(i, 2), "<<loyprgpoints>>", Split(Tran_Sub_Details, "-")(2) & "")
                ElseIf Tran_Temp_Code = 4012 Then
                    Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Dist_Name") & ""))
                    Data(i, 2) = Replace(Data(i, 2), "<<outstnding>>", Result)
                ElseIf Tran_Temp_Code = 444444 Then
                    ' For 444444 the whole template text becomes the <<outstnding>> value,
                    ' flattened to one line the same way as the payment text.
                    Template_Message = Replace(Template_Message, vbCrLf, " ")
                    Template_Message = Replace(Template_Message, vbLf, " ")
                    Template_Message = Replace(Template_Message, vbCr, " ")
                    Data(i, 2) = Replace(Data(i, 2), "<<outstnding>>", Template_Message)

                End If
                ' A blank key appends the value alone, so one parameter row can carry a whole
                ' ready-made fragment.
                If Trim(Data(i, 1)) <> "" Then
                    JsonArray += Data(i, 1) & "=" & Data(i, 2)
                Else
                    JsonArray += Data(i, 2)
                End If
            Next
            Return JsonArray
        Catch ex As Exception
            ErrMsg = ex.Message
            RaiseEvent Status(ErrMsg)
            ' The "Error:" prefix is how Process_WhatsApp tells a failure apart from a fragment.
            Return "Error:" & ErrMsg

        Finally

        End Try
    End Function

    ''' <summary>
    ''' Posts one batch body and writes each reference's outcome into Sms_tran_notify by Tran_RefNo.
    ''' Tran_Temp_Code is used only to look up the endpoint through Get_Api_Url, which is why
    ''' Process_WhatsApp keeps each batch on one Api_Url.
    ''' </summary>
    Private Function WhatsApp_Message(ByVal TranType As String, ByVal Tran_Temp_Code As String, ByVal Dat_JsonArray As String) As String
        Dim Sql As String = String.Empty
        Dim Dv As New DataView
        Dim PayLoad As String = "", RetPayLoad As String = ""
        Dim RefNo As Long = 0

        ' The table name carries TranType, so it stays apart from the tables WhatsApp_GetJsonData
        ' builds.
        Dim WhatsApp_GetJsonUrl As String = "WhatsApp_Message_Url" & TranType
        Try
            Sql = Get_Api_Url(Tran_Temp_Code)
            WhatsAppDb_Con.Remove_DataTable(WhatsApp_GetJsonUrl, False)
            WhatsAppDb_Con.Fill_DataSet(Sql, WhatsApp_GetJsonUrl, False)
            Dv = New DataView(WhatsAppDb_Con.Con_DataSet.Tables(WhatsApp_GetJsonUrl), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Return ""

            Api_Url = Trim(Dv.Item(0)("Api_Url") & "")
            Api_Request = Trim(Dv.Item(0)("Api_RequestType") & "")
            Api_Content = Trim(Dv.Item(0)("Api_ContentType") & "")
            If Trim(Api_Url) = "" Then Return ""

            ' The body goes out as UTF-8 bytes with the content type and request method taken from
            ' Api_Config. A throwaway Label is passed to SendRequest.
            PayLoad = SendRequest(Api_Url, Encoding.UTF8.GetBytes(Dat_JsonArray), Api_Content, Api_Request, New Label, "")

            ' This is a case-insensitive substring test, not a parse. Any response containing both
            ' "data" and "result" is treated as the per-reference result format: a "data" array
            ' whose elements carry refno and a result object with status and data.
            If (InStr(PayLoad.ToLower, "data".ToLower) > 0) And (InStr(PayLoad.ToLower, "result".ToLower) > 0) Then
                Dim JsonObject = JsonConvert.DeserializeObject(PayLoad)
                RetPayLoad = Trim(JsonObject("data").ToString)
                If Trim(RetPayLoad) <> "" Then
                    Dim Mast_Object = JsonConvert.DeserializeObject(RetPayLoad)
                    For i = 0 To Mast_Object.count - 1
                        RetPayLoad = Trim(Mast_Object(i).ToString)
                        Dim RetPayLoad_Object = JsonConvert.DeserializeObject(RetPayLoad)
                        ' An element whose refno reads as 0 is skipped, so no row is updated for
                        ' it.
                        If Not Val(RetPayLoad_Object("refno") & "") = 0 Then
                            RefNo = Val(RetPayLoad_Object("refno") & "")
                            RetPayLoad = Trim(RetPayLoad_Object("result").ToString)
                            Dim RetJsonObject = JsonConvert.DeserializeObject(RetPayLoad)
                            ' Status 1 stores the returned data text. Status 0 stores the text
                            ' Parse_API_Error builds and also reports it. Any other status stores
                            ' the result text unchanged.
                            If Val(RetJsonObject("status") & "") = 1 Then
                                RetPayLoad = Trim(RetJsonObject("data").ToString)
                            ElseIf Val(RetJsonObject("status") & "") = 0 Then
                                RetPayLoad = Parse_API_Error(RetJsonObject)
                                RaiseEvent Status(RetPayLoad)

                            End If

                            ' Truncation here comes after quote doubling, so a cut can split a
                            ' doubled quote. For example, 99 characters followed by "''" are cut
                            ' to a trailing single "'", and the check drops that last character so
                            ' the SQL literal still closes.
                            RetPayLoad = Mid(Replace(RetPayLoad, "'", "''"), 1, 100)
                            If Right(RetPayLoad, 2) <> "''" And Right(RetPayLoad, 1) = "'" Then
                                RetPayLoad = Mid(RetPayLoad, 1, 99)
                            End If

                            ' Rows are matched by Tran_RefNo alone, so each reference closes
                            ' exactly its own row.
                            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & RetPayLoad & "' where Tran_RefNo = " & RefNo
                            WhatsAppDb_Con.Execute(Sql)
                        End If
                    Next
                End If
            Else
                ' When the response lacks that format, the request body's own "data" array is
                ' walked instead, and every reference in it is closed with the raw response text.
                Dim JsonObject = JsonConvert.DeserializeObject(Dat_JsonArray)
                RetPayLoad = Trim(JsonObject("data").ToString)
                If Trim(RetPayLoad) <> "" Then
                    Dim Mast_Object = JsonConvert.DeserializeObject(RetPayLoad)
                    For i = 0 To Mast_Object.count - 1
                        RetPayLoad = Trim(Mast_Object(i).ToString)
                        Dim RetPayLoad_Object = JsonConvert.DeserializeObject(RetPayLoad)
                        If Not Val(RetPayLoad_Object("refno") & "") = 0 Then
                            RefNo = Val(RetPayLoad_Object("refno") & "")
                            ' The raw response replaces the element text, so every row in the
                            ' batch stores the same response, truncated and escaped as above.
                            RetPayLoad = PayLoad
                            RetPayLoad = Mid(Replace(RetPayLoad, "'", "''"), 1, 100)
                            If Right(RetPayLoad, 2) <> "''" And Right(RetPayLoad, 1) = "'" Then
                                RetPayLoad = Mid(RetPayLoad, 1, 99)
                            End If
                            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & RetPayLoad & "' where Tran_RefNo = " & RefNo
                            WhatsAppDb_Con.Execute(Sql)
                        End If
                    Next
                End If
            End If

            ' The return value is always empty; outcomes are recorded only in Sms_tran_notify and
            ' through Status.
            Return ""
        Catch ex As Exception
            RaiseEvent Status(ex.Message)
            Return ""
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Template 3001 posts bill fields to a configured endpoint as "key=value" pairs joined with
    ''' "&amp;".
    ''' </summary>
    Private Sub Api_Post_Billing(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long)
        Dim Dv_Urls As New DataView
        Dim Dv As New DataView
        Dim PayLoad As String
        Dim Data(0, 0)
        Try

            Sql = Get_Api_Url(Tran_Temp_Code)
            Db_Con.Remove_DataTable("Sales_Bill_Post_Api_Url", False)
            Db_Con.Fill_DataSet(Sql, "Sales_Bill_Post_Api_Url", False)
            Dv_Urls = New DataView(Db_Con.Con_DataSet.Tables("Sales_Bill_Post_Api_Url"), "", "", DataViewRowState.CurrentRows)
            ' With no Api_Config rows, or a blank URL, the handler exits without an update, so the
            ' row stays pending.
            If Dv_Urls.Count = 0 Then Exit Sub

            Api_Url = Trim(Dv_Urls.Item(0)("Api_Url") & "")
            Api_Request = Trim(Dv_Urls.Item(0)("Api_RequestType") & "")
            Api_Content = Trim(Dv_Urls.Item(0)("Api_ContentType") & "")
            If Trim(Api_Url) = "" Then Exit Sub

            Sql = Get_Api_Data(Tran_Temp_Code, Tran_no, "")
            Db_Con.Remove_DataTable("Sales_Bill_Post_Api_Data", False)
            Db_Con.Fill_DataSet(Sql, "Sales_Bill_Post_Api_Data", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Sales_Bill_Post_Api_Data"), "", "", DataViewRowState.CurrentRows)
            ' A mobile that is not 10 characters also exits without an update, so the row is
            ' picked up again on every later pass.
            If Not Len(Trim(Dv.Item(0)("Cust_Mobile") & "")) = 10 Then Exit Sub

            ReDim Data(Dv_Urls.Count - 1, 2)
            Dim JsonArray As String = ""
            For i As Integer = 0 To Dv_Urls.Count - 1
                If JsonArray <> "" Then JsonArray += "&"
                Data(i, 1) = Dv_Urls.Item(i)("Api_Param_Key")
                Data(i, 2) = Dv_Urls.Item(i)("Api_Param_Value")
                Data(i, 2) = Replace(Data(i, 2), "<<custmobile>>", Trim(Dv.Item(0)("Cust_Mobile") & ""))
                Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Cust_Name") & ""))
                Data(i, 2) = Replace(Data(i, 2), "<<custaddr>>", Trim(Dv.Item(0)("Cust_Addr") & ""))
                Data(i, 2) = Replace(Data(i, 2), "<<billno>>", Trim(Dv.Item(0)("Bill_no") & ""))
                ' The API gets the ISO-style yyyy-MM-dd date; the SMS templates use dd/MM/yyyy
                ' instead.
                Data(i, 2) = Replace(Data(i, 2), "<<billdate>>", Format(Dv.Item(0)("Bill_date"), "yyyy-MM-dd"))
                Data(i, 2) = Replace(Data(i, 2), "<<billbasicamt>>", Format(Val(Dv.Item(0)("Bill_Basic_Amt") & ""), "#0.00"))
                Data(i, 2) = Replace(Data(i, 2), "<<billtaxamt>>", Format(Val(Dv.Item(0)("Bill_Vat_Amt") & ""), "#0.00"))
                Data(i, 2) = Replace(Data(i, 2), "<<billnetamt>>", Format(Val(Dv.Item(0)("Bill_Net_Amt") & ""), "#0.00"))
                ' "key=" is always prepended here, even when the key is blank, unlike the other
                ' builders.
                JsonArray += Data(i, 1) & "=" & Data(i, 2)
            Next

            PayLoad = SendRequest(Api_Url, Encoding.UTF8.GetBytes(JsonArray), Api_Content, Api_Request, New Label, "")
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), "")
            ' "ERROR" anywhere in the response, in any case, is thrown. The Catch reports it and
            ' the row stays pending for a retry.
            If InStr(PayLoad.ToUpper, "ERROR".ToUpper) > 0 Then Throw New Exception(PayLoad)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(PayLoad, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            Db_Con.Execute(Sql)
            RaiseEvent Status(PayLoad)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Sales_Bill_Post_Api_Url", False)
            Db_Con.Remove_DataTable("Sales_Bill_Post_Api_Data", False)
            Dv_Urls.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Template 3002 posts loyalty data. It stores the CRM customer code from the first response,
    ''' so later posts send that code.
    ''' </summary>
    Private Sub Api_Post_Loyalty(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Tran_Sub_Details As String)
        Dim Dv_Urls As New DataView
        Dim Dv As New DataView
        Dim PayLoad As String
        Dim Data(0, 0)
        Try

            Sql = Get_Api_Url(Tran_Temp_Code)
            Db_Con.Remove_DataTable("Loyalty_Post_Api_Url", False)
            Db_Con.Fill_DataSet(Sql, "Loyalty_Post_Api_Url", False)
            Dv_Urls = New DataView(Db_Con.Con_DataSet.Tables("Loyalty_Post_Api_Url"), "", "", DataViewRowState.CurrentRows)
            If Dv_Urls.Count = 0 Then Exit Sub

            Api_Url = Trim(Dv_Urls.Item(0)("Api_Url") & "")
            Api_Request = Trim(Dv_Urls.Item(0)("Api_RequestType") & "")
            Api_Content = Trim(Dv_Urls.Item(0)("Api_ContentType") & "")
            If Trim(Api_Url) = "" Then Exit Sub

            Sql = Get_Api_Data(Tran_Temp_Code, Tran_no, Tran_Sub_Details)
            Db_Con.Remove_DataTable("Loyalty_Post_Api_Data", False)
            Db_Con.Fill_DataSet(Sql, "Loyalty_Post_Api_Data", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Loyalty_Post_Api_Data"), "", "", DataViewRowState.CurrentRows)
            ' The same rule as Api_Post_Billing applies: a mobile that is not 10 characters leaves
            ' the row pending.
            If Not Len(Trim(Dv.Item(0)("Cust_Mobile") & "")) = 10 Then Exit Sub

            ReDim Data(Dv_Urls.Count - 1, 2)
            Dim JsonArray As String = ""
            For i As Integer = 0 To Dv_Urls.Count - 1
                If JsonArray <> "" Then JsonArray += "&"
                Data(i, 1) = Dv_Urls.Item(i)("Api_Param_Key")
                Data(i, 2) = Dv_Urls.Item(i)("Api_Param_Value")
                ' Val after Mid also drops leading zeros: an id of "AB0012" gives 12 here, while
                ' LicShopId holds "0012".
                Data(i, 2) = Replace(Data(i, 2), "<<shopid>>", Val(Mid(MyLic.License_Customer_Id, 3)))
                Data(i, 2) = Replace(Data(i, 2), "<<custcode>>", Trim(Dv.Item(0)("Cust_CRM_Code") & ""))
                Data(i, 2) = Replace(Data(i, 2), "<<custmobile>>", Trim(Dv.Item(0)("Cust_Mobile") & ""))
                Data(i, 2) = Replace(Data(i, 2), "<<custname>>", Trim(Dv.Item(0)("Cust_Name") & ""))
                Data(i, 2) = Replace(Data(i, 2), "<<loyaltycode>>", Trim(Dv.Item(0)("LoyPrg_Code") & ""))
                Data(i, 2) = Replace(Data(i, 2), "<<loyaltyamount>>", Trim(Dv.Item(0)("LoyPrg_Amount") & ""))
                Data(i, 2) = Replace(Data(i, 2), "<<loyaltypoints>>", Trim(Dv.Item(0)("LoyPrg_Points") & ""))

                If Trim(Data(i, 1)) <> "" Then
                    JsonArray += Data(i, 1) & "=" & Data(i, 2)
                Else
                    JsonArray += Data(i, 2)
                End If


            Next

            PayLoad = SendRequest(Api_Url, Encoding.UTF8.GetBytes(JsonArray), Api_Content, Api_Request, New Label, "")
            RaiseEvent Local_Identification(Trim(Dv.Item(0)("Cust_Mobile") & ""), "")

            If InStr(PayLoad.ToUpper, "ERROR".ToUpper) > 0 Then Throw New Exception(PayLoad)
            ' Only a customer whose Cust_CRM_Code reads as 0 gets the "custcode" value from the
            ' response written to Mast_Customer.
            If Val(Dv.Item(0)("Cust_CRM_Code") & "") = 0 Then
                Dim Mast_Object = JsonConvert.DeserializeObject(PayLoad)
                Sql = "Update Mast_Customer set Cust_CRM_Code = '" & Replace(Mast_Object("custcode") & "", "'", "''") & "' where Cust_Code = " & Val(Dv.Item(0)("Cust_Code") & "")
                Db_Con.Execute(Sql)
            End If

            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(PayLoad, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no
            ' With Tran_Sub_Details set, only the row carrying that exact detail is closed. Other
            ' rows with the same code and number stay pending.
            If Tran_Sub_Details <> "" Then
                Sql += "and Tran_Sub_Details = '" & Replace(Tran_Sub_Details, "'", "''") & "'"
            End If
            Db_Con.Execute(Sql)
            RaiseEvent Status(PayLoad)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Loyalty_Post_Api_Url", False)
            Db_Con.Remove_DataTable("Loyalty_Post_Api_Data", False)
            Dv_Urls.Dispose()
        End Try
    End Sub

#End Region

#Region "Testing API"

    ''' <summary>
    ''' Test send for code -99. Tran_no holds the destination mobile itself, and the text comes from
    ''' template 999999, so the Message argument is replaced before use.
    ''' </summary>
    Private Sub Sms_Testing(ByVal Tran_Temp_Code As String, ByVal Tran_no As Long, ByVal Message As String)
        Dim Dv As New DataView
        Try
            Sql = "select Temp_Message"
            Sql += " from Sms_Mast_Template with (nolock)"
            Sql += " where Temp_Code = 999999"
            Db_Con.Remove_DataTable("_Test_Promotional_Sms", False)
            Db_Con.Fill_DataSet(Sql, "_Test_Promotional_Sms", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("_Test_Promotional_Sms"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            Dim Result As String = ""

            ' Template 999999's own "!@#" template id is applied to the promotional URL below.
            Message = Dv.Item(0)("Temp_Message") & ""
            Dim Url As String = Get_Template_Id_Url(Message, Prop_Url_Promotion)
            Message = Get_Template_Id_Msg(Message)
            ' A template with no text before its separator falls back to a fixed test message.
            If Message = "" Then Message = "EasyReach testing SMS..."
            ' Tran_no is a Long, so a mobile with a leading zero loses it and fails the
            ' 10-character check.
            If Trim(Tran_no & "").Length = 10 Then
                Result = SendSms(Url, Trim(Tran_no & ""), Message, Date.Now)
            Else
                Result = "Invalid Mobile Number"
            End If
            RaiseEvent Local_Identification(Trim(Tran_no & ""), Message)
            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(Mid(Result, 1, 100), "'", "''") & "' where Tran_Temp_Code = " & Tran_Temp_Code & " and Tran_No = " & Tran_no & " and Tran_Status = 0"
            Db_Con.Execute(Sql)
            RaiseEvent Status(Result)

        Catch ex As Exception
            RaiseEvent Status(ex.Message)
        Finally
            Db_Con.Remove_DataTable("Promotional_Sms", False)
            Dv.Dispose()
        End Try
    End Sub

#End Region


#Region "Lookup_IP/Sales/Ref_No/Ac_Trans..."

    ''' <summary>
    ''' Returns the first entry of the host's address list; the result goes into the local-endpoint
    ''' reports in Lookup_IP.
    ''' </summary>
    Private Function GetLocalIPAddress()
        Dim strHostName As String
        Dim strIPAddress As String
        strHostName = Dns.GetHostName()
        strIPAddress = Dns.GetHostByName(strHostName).AddressList(0).ToString

        Return strIPAddress
    End Function

    ''' <summary>
    ''' Runs on its own timer while holding the Db_Con lock, so it never overlaps an SMS pass. It
    ''' reports endpoints to the IMEI-log URL only when the public IP has changed, and re-arms
    ''' itself for 5 s in both outcomes.
    ''' </summary>
    Private Sub Lookup_IP()
        Dim Sql As String = ""
        Dim Dv As New DataView
        Dim phpPort As String = "", WebServicePort As String = ""
        Dim LocalIP As String
        ' Locking Db_Con keeps Lookup_SMS from refilling or removing DataSet tables while this
        ' method uses them.
        SyncLock Db_Con
        Try
            Dim JsonArray As String
            Dim Data As Byte()
            Dim PayLoad As String

            'Public IP
            Dim CurrIpAddress As String = MyPublicIp.Get_Public_Ip

            ' A blank public IP is reported and nothing is posted; the cached address is left
            ' unchanged.
            If Trim(CurrIpAddress) = "" Then
                RaiseEvent Status("Empty IP deducted")
            Else
                ' The cached address is updated only after the last post succeeds. Any earlier
                ' failure throws, so the next run five seconds later posts everything again.
                If Prop_Prv_Ip_Address <> CurrIpAddress Then

                    MyLic.License_File_Path = MyAppPath

                    ' Only the first row's IMEI decides the branch below; the other branch reads
                    ' all rows.
                    Sql = "Select imei_imeinumber, imei_wamp_server_port, imei_webservice_port from Blive_imei_details"
                    Db_Con.Remove_DataTable("BLive_ImeI_Number_Mast", False)
                    Db_Con.Fill_DataSet(Sql, "BLive_ImeI_Number_Mast", False)
                    Dv = New DataView(Db_Con.Con_DataSet.Tables("BLive_ImeI_Number_Mast"), "", "", DataViewRowState.CurrentRows)

                    'New server - Business License
                    If (Dv.Item(0)("imei_imeinumber") & "") = "" Then
                        ' A blank IMEI selects the business branch, which makes four posts in
                        ' turn: local PHP, local web service, public web service, then public PHP
                        ' after the branch ends. Their shop ids end in "L", "W", "A" and nothing.
                        ' The hard-coded ports apply only when a column is blank.
                        phpPort = (Dv.Item(0)("imei_wamp_server_port") & "")
                        If phpPort = "" Then phpPort = "2013"

                        WebServicePort = (Dv.Item(0)("imei_webservice_port") & "")
                        If WebServicePort = "" Then WebServicePort = "2031"

                        LocalIP = GetLocalIPAddress()
                        ' ipaddress is sent as "address:port", ImeiCount is fixed at 1, and
                        ' ImeiList is an empty string. Shop name and id come from the license.
                        JsonArray = "{""ImeiCount"": " & 1 & ",""ipaddress"": """ & LocalIP & ":" & phpPort & """,""shopname"":""" & MyLic.License_Comp_Name & "(Loc)" & " - " & MyLic.License_Comp_Place & """,""shopid"":""" & MyLic.License_Customer_Id & "L"""
                        JsonArray += ",""ImeiList"":"
                        JsonArray += """"""
                        JsonArray += "}"

                        Data = Encoding.UTF8.GetBytes(JsonArray)
                        'log_imei variables
                        PayLoad = SendRequest(MyApi.API_Imei_URL & "logimei.php", Data, "application/json", "POST", New Label, "")
                        RaiseEvent Local_Identification(CurrIpAddress, JsonArray)
                        ' Each post checks for "ERROR" and throws, so any later posts in the
                        ' sequence are skipped and the IP is not cached.
                        If InStr(PayLoad.ToUpper, "ERROR".ToUpper) > 0 Then Throw New Exception(PayLoad)
                        'log_imei variables end

                        JsonArray = "{""ImeiCount"": " & 1 & ",""ipaddress"": """ & LocalIP & ":" & WebServicePort & """,""shopname"":""" & MyLic.License_Comp_Name & "(WebService)" & " - " & MyLic.License_Comp_Place & """,""shopid"":""" & MyLic.License_Customer_Id & "W"""
                        JsonArray += ",""ImeiList"":"
                        JsonArray += """"""
                        JsonArray += "}"

                        Data = Encoding.UTF8.GetBytes(JsonArray)
                        'log_imei variables
                        PayLoad = SendRequest(MyApi.API_Imei_URL & "logimei.php", Data, "application/json", "POST", New Label, "")
                        RaiseEvent Local_Identification(CurrIpAddress, JsonArray)
                        If InStr(PayLoad.ToUpper, "ERROR".ToUpper) > 0 Then Throw New Exception(PayLoad)
                        'log_imei variables end

                        JsonArray = "{""ImeiCount"": " & 1 & ",""ipaddress"": """ & CurrIpAddress & ":" & WebServicePort & """,""shopname"":""" & MyLic.License_Comp_Name & "(WebApp)" & " - " & MyLic.License_Comp_Place & """,""shopid"":""" & MyLic.License_Customer_Id & "A"""
                        JsonArray += ",""ImeiList"":"
                        JsonArray += """"""
                        JsonArray += "}"

                        Data = Encoding.UTF8.GetBytes(JsonArray)
                        'log_imei variables
                        PayLoad = SendRequest(MyApi.API_Imei_URL & "logimei.php", Data, "application/json", "POST", New Label, "")
                        RaiseEvent Local_Identification(CurrIpAddress, JsonArray)
                        If InStr(PayLoad.ToUpper, "ERROR".ToUpper) > 0 Then Throw New Exception(PayLoad)
                        'log_imei variables end

                        JsonArray = "{""ImeiCount"": " & 1 & ",""ipaddress"": """ & CurrIpAddress & ":" & phpPort & """,""shopname"":""" & MyLic.License_Comp_Name & " - " & MyLic.License_Comp_Place & """,""shopid"":""" & MyLic.License_Customer_Id & """"
                        JsonArray += ",""ImeiList"":"
                        JsonArray += """"""
                        JsonArray += "}"
                    Else
                        'New server - Normal license
                        phpPort = (Dv.Item(0)("imei_wamp_server_port") & "")
                        ' The normal branch uses its own default PHP port when the column is
                        ' blank.
                        If phpPort = "" Then phpPort = "7777"

                        WebServicePort = (Dv.Item(0)("imei_webservice_port") & "")
                        If WebServicePort = "" Then WebServicePort = "2031"

                        Sql = ""
                        ' Each stored IMEI is decrypted with SMS_Encrypt_Key and becomes a one-row
                        ' SELECT literal, joined with UNION ALL and with its quotes doubled. The
                        ' server returns them as a one-column table, which Json.NET serializes
                        ' into an array of objects with an "imei" member.
                        For DvI As Integer = 0 To Dv.Count - 1
                            If Sql <> "" Then Sql += " union all "
                            Sql += "Select '" & Replace(ModEncryption_Key.Decrypt(Dv.Item(DvI)("imei_imeinumber").ToString & "", SMS_Encrypt_Key), "'", "''") & "' as imei"
                        Next
                        Db_Con.Remove_DataTable("BLive_ImeI_List", False)
                        Db_Con.Fill_DataSet(Sql, "BLive_ImeI_List", False)
                        Dv = New DataView(Db_Con.Con_DataSet.Tables("BLive_ImeI_List"), "", "", DataViewRowState.CurrentRows)

                        ' ImeiCount is the number of decrypted rows. In this branch shopid is
                        ' built from the license's tin and phone instead of the customer id.
                        JsonArray = "{""ImeiCount"": " & Dv.Count & ",""ipaddress"": """ & CurrIpAddress & ":" & phpPort & """,""shopname"":""" & MyLic.License_Comp_Name & " - " & MyLic.License_Comp_Place & """,""shopid"":""" & MyLic.License_Comp_Tin & " - " & MyLic.License_Comp_Phone & """"
                        JsonArray += ",""ImeiList"":"
                        JsonArray += JsonConvert.SerializeObject(Dv.ToTable())
                        JsonArray += "}"
                    End If

                    ' Final post, shared by both branches: the public PHP endpoint in the business
                    ' branch, or the IMEI list in the normal one.
                    Data = Encoding.UTF8.GetBytes(JsonArray)
                    'log_imei variables
                    PayLoad = SendRequest(MyApi.API_Imei_URL & "logimei.php", Data, "application/json", "POST", New Label, "")
                    RaiseEvent Local_Identification(CurrIpAddress, JsonArray)
                    If InStr(PayLoad.ToUpper, "ERROR".ToUpper) > 0 Then Throw New Exception(PayLoad)
                    'log_imei variables end
                    Prop_Prv_Ip_Address = CurrIpAddress
                End If

            End If  'IP check empty
            ' A period of 0 makes this a single firing, so the IP is checked every five seconds
            ' but reported only when it changes.
            ThreadTimerSendIP.Change(5000, 0)
        Catch ex As Exception
            RaiseEvent Status("IP Lookup ..." & vbLf & ex.Message)
            ThreadTimerSendIP.Change(5000, 0)
        End Try
        End SyncLock

    End Sub

    ''' <summary>
    ''' Downloads the HQ-flag-1 tables in one transaction and commits, then uploads the HQ-flag-2
    ''' tables in a second transaction. Success re-arms after the refresh rate; any error rolls back
    ''' the open transaction and retries in 5 s.
    ''' </summary>
    Private Sub Lookup_CRM()
        Dim ObjCls_CentCRM As New Cls_Sync_Data
        Dim Dv_Urls As New DataView
        Try
            ' The cloud version is fetched only while it differs from the local one. After a match
            ' it is kept and never fetched again.
            If ZendeNo_Version <> Db_Cloud_Version Then Db_Cloud_Version = MyApi.get_Cloud_Db_Version(Mid(MyLic.License_Customer_Id, 3))
            ' Exiting here does not re-arm ThreadTimerCRM, so no further CRM run happens in this
            ' process after a mismatch.
            If ZendeNo_Version <> Db_Cloud_Version Then
                RaiseEvent Status("Cloud Database version " & Db_Cloud_Version & " mismatch between Local Database version " & ZendeNo_Version & " Upgrade Relax properly ...")
                Exit Sub

            End If

            ' Opened on every run with the current connection string, then handed to the new
            ' Cls_Sync_Data object below.
            With CRMDb_Con
                .ServerConnection = Prop_Database_Connection
                .Open()
            End With
            With ObjCls_CentCRM
                .Sync_Db_Connection = CRMDb_Con
                .Sync_ShopID = Mid(MyLic.License_Customer_Id, 3)
                .Sync_CRM_URL = MyApi.API_Crm_URL
                AddHandler .Status, AddressOf Sync_Status
                AddHandler .Local_Identification, AddressOf Sync_Local_Identification
            End With

            'Download
            Dim Errmsg As String = ""
            ' Only top-level entries (blank parent name) are listed, in Sync_OrderBy order. The
            ' list is read before the transaction begins.
            Dim Sql = "Select * from Sync_Master "
            Sql += " where Sync_Table_Parent_Name = ''"
            Sql += " and Sync_is_Hq = 1"
            Sql += " Order by Sync_OrderBy"
            CRMDb_Con.Remove_DataTable("Sync_Master", False)
            CRMDb_Con.Fill_DataSet(Sql, "Sync_Master", False)
            Dv_Urls = New DataView(CRMDb_Con.Con_DataSet.Tables("Sync_Master"), "", "", DataViewRowState.CurrentRows)
            CRMDb_Con.Open()
            CRMDb_Con.BeginTransaction()
            For i As Integer = 0 To Dv_Urls.Count - 1
                RaiseEvent Status(Dv_Urls.Item(i)("Sync_Table_Name") & "" & " - " & "Started")

                ' Each Sync_Master column is passed through as text or as a number through Val.
                ' Sync_is_Parent becomes True for any non-zero value, so "1" gives True and "0" or
                ' blank gives False.
                Errmsg = ObjCls_CentCRM.Centralized_CRM_Download(i, Dv_Urls.Item(i)("Sync_Api_Name") & "", Dv_Urls.Item(i)("Sync_Table_Name") & "", Dv_Urls.Item(i)("Sync_Table_Query") & "", Dv_Urls.Item(i)("Sync_Table_Pk_List") & "", Dv_Urls.Item(i)("Sync_Table_Exc_FieldList") & "", New DataView, 0, "", "", "", "", Dv_Urls.Item(i)("Sync_Table_Ts") & "", Val(Dv_Urls.Item(i)("Sync_is_Restrict_Update") & ""), Val(Dv_Urls.Item(i)("Sync_is_Hq") & ""), Not Val(Dv_Urls.Item(i)("Sync_is_Parent") & "") = 0, Dv_Urls.Item(i)("Sync_Table_Response_FieldList") & "", Dv_Urls.Item(i)("Sync_Table_Response_Query") & "")

                ' A non-empty error string aborts the whole pass, and the Catch rolls back the
                ' open transaction.
                If Errmsg <> String.Empty Then Throw New Exception(Errmsg)
                RaiseEvent Status(Dv_Urls.Item(i)("Sync_Table_Name") & "" & " - " & "Success")
            Next

            Errmsg = ObjCls_CentCRM.Centralized_Update_Ref_Number()
            If Errmsg <> String.Empty Then Throw New Exception(Errmsg)

            ' Downloads are committed before uploads begin, so a failed upload rolls back only the
            ' upload transaction.
            CRMDb_Con.CommitTransaction()

            ' Upload entries are selected the same way, with HQ flag 2.
            Sql = "Select * from Sync_Master "
            Sql += " where Sync_Table_Parent_Name = ''"
            Sql += " and Sync_is_Hq = 2"
            Sql += " Order by Sync_OrderBy"
            CRMDb_Con.Remove_DataTable("Sync_Master", False)
            CRMDb_Con.Fill_DataSet(Sql, "Sync_Master", False)
            Dv_Urls = New DataView(CRMDb_Con.Con_DataSet.Tables("Sync_Master"), "", "", DataViewRowState.CurrentRows)
            CRMDb_Con.Open()
            CRMDb_Con.BeginTransaction()
            For i As Integer = 0 To Dv_Urls.Count - 1
                RaiseEvent Status(Dv_Urls.Item(i)("Sync_Table_Name") & "" & " - " & "Started")

                Errmsg = ObjCls_CentCRM.Centralized_CRM_Upload(i, Dv_Urls.Item(i)("Sync_Api_Name") & "", Dv_Urls.Item(i)("Sync_Table_Name") & "", Dv_Urls.Item(i)("Sync_Table_Query") & "", Dv_Urls.Item(i)("Sync_Table_Pk_List") & "", Dv_Urls.Item(i)("Sync_Table_Ts") & "", Val(Dv_Urls.Item(i)("Sync_is_Hq") & ""), Not Val(Dv_Urls.Item(i)("Sync_is_Parent") & "") = 0, Dv_Urls.Item(i)("Sync_Table_Response_FieldList") & "")

                If Errmsg <> String.Empty Then Throw New Exception(Errmsg)
                RaiseEvent Status(Dv_Urls.Item(i)("Sync_Table_Name") & "" & " - " & "Success")
            Next
            CRMDb_Con.CommitTransaction()

            RaiseEvent Status("")

            ' The refresh rate is in minutes: 15 gives 900000 ms. A period of 0 makes it a single
            ' firing.
            ThreadTimerCRM.Change(Prop_Centralized_CRM_Refresh_Rate * 60000, 0)

        Catch ex As Exception
            Try
                ' The rollback is wrapped because a failure can happen before any transaction has
                ' begun, for example while opening the connection.
                CRMDb_Con.RollBack()
            Catch ex1 As Exception

            End Try
            RaiseEvent Status("CRM Lookup ..." & vbLf & ex.Message)
            ' Any failure, including a failed rollback, is retried five seconds later.
            ThreadTimerCRM.Change(5000, 0)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Builds the pending-WhatsApp query; both callers get the same text.
    ''' </summary>
    Private Function WhatsApp_Sql(ByVal Is_Promo As Boolean) As String
        Dim Sql As String = String.Empty

        ' The left join keeps notify rows that have no Api_Config header; their Api_Url comes back
        ' null.
        Sql = "Select Tran_Temp_Code, Tran_No, Tran_Sub_Details, Temp_Message, Temp_UD_Message, Tran_RefNo, Api_Url"
        Sql += " from Sms_tran_notify with (nolock)"
        Sql += " left outer join (select Api_Code, Api_Url from Api_Config_Head) a on Api_Code = Tran_Temp_Code"
        Sql += " inner join Sms_mast_template with (nolock) on Temp_Code = Tran_Temp_Code"
        Sql += " where Tran_Status = 0"
        ' Codes 4001 to 4999, plus -44 and 444444, are the WhatsApp codes; every other code is
        ' left to the SMS pass.
        Sql += " and ((Tran_Temp_Code > 4000 and Tran_Temp_Code < 5000) or Tran_Temp_Code = -44 or Tran_Temp_Code = 444444)"
        ' Ordering by Api_Url puts the rows for one endpoint next to each other, which is what the
        ' one-URL-per-batch rule in Process_WhatsApp depends on.
        Sql += " Order by Api_Url, Tran_RefNo"

        Return Sql
    End Function

    ''' <summary>
    ''' Splits the pending rows into blocks of 250, builds one fragment per row, and posts each
    ''' block as a single body. Rows in a block whose Api_Url differs from the block's first
    ''' processed row are skipped and stay pending for a later pass.
    ''' </summary>
    Private Function Process_WhatsApp(ByVal WhatsAppProcess_Dv As DataView, ByVal TranType As String) As Boolean
        Dim Sql As String = String.Empty
        Dim WhatsApp_Sno As Integer
        Dim JsonMessage As String = ""
        Dim WhatApp_Msg_Tomp_Json As String = ""
        Dim JsonArray As String = ""
        Dim lastProcessURL As String = ""
        Dim WhatsAppResult As String = ""
        Dim RefNo As Long = 0
        ' For 600 rows, Floor(600/250) gives 2 and the remainder of 100 adds one block, so the
        ' blocks are rows 0–249, 250–499 and 500–599.
        Dim WhatsApp_loop_max As Integer = Math.Floor(WhatsAppProcess_Dv.Count / 250), TempCount As Integer = 0, Temploop As Integer = 0
        If WhatsAppProcess_Dv.Count Mod 250 > 0 Then WhatsApp_loop_max += 1
        For k As Integer = 0 To WhatsApp_loop_max - 1
            If k = 0 Then
                TempCount = 0 : Temploop = 250
            Else
                TempCount = (k * 250) : Temploop = ((k + 1) * 250)
            End If
            ' The upper bound is clamped so the last block stops at the row count.
            If Not (Temploop < WhatsAppProcess_Dv.Count) Then
                Temploop = WhatsAppProcess_Dv.Count
            End If

            lastProcessURL = ""
            WhatApp_Msg_Tomp_Json = ""
            JsonArray = ""
            For j As Integer = TempCount To Temploop - 1
                Select Case WhatsAppProcess_Dv.Item(j)("Tran_Temp_Code")
                    Case "-44", "4001", "4002", "4003", "4004", "4005", "4006", "4007", "4008", "4011", "4012", "4013", "444444"
                        ' Continue For leaves the row at Tran_Status 0, so the next pass picks it
                        ' up when it starts a block for that URL.
                        If lastProcessURL <> "" And lastProcessURL <> WhatsAppProcess_Dv.Item(j)("Api_Url") Then
                            Continue For
                        End If
                        lastProcessURL = WhatsAppProcess_Dv.Item(j)("Api_Url")
                        ' Fragment building goes through WhatsAppDb_Con, so it stays on this
                        ' timer's own connection.
                        WhatApp_Msg_Tomp_Json = WhatsApp_GetJsonData(TranType, WhatsAppProcess_Dv.Item(j)("Tran_Temp_Code"), WhatsAppProcess_Dv.Item(j)("Tran_No"), WhatsAppProcess_Dv.Item(j)("Tran_RefNo"), WhatsAppProcess_Dv.Item(j)("Tran_Sub_Details"), WhatsAppProcess_Dv.Item(j)("Temp_Message"), WhatsAppProcess_Dv.Item(j)("Temp_UD_Message"))
                        ' Only the first six characters are compared, ignoring case, against the
                        ' "Error:" prefix.
                        If Mid(WhatApp_Msg_Tomp_Json.ToLower, 1, 6) = "Error:".ToLower Then
                            WhatsAppResult = WhatApp_Msg_Tomp_Json
                            RefNo = Val(WhatsAppProcess_Dv.Item(j)("Tran_RefNo") & "")
                            ' A failing row is closed immediately with its full error text, so it
                            ' is not retried or included in the body.
                            Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & Replace(WhatsAppResult, "'", "''") & "' where Tran_RefNo = " & RefNo
                            WhatsAppDb_Con.Execute(Sql)
                        Else
                            If WhatApp_Msg_Tomp_Json <> "" Then
                                If JsonArray <> "" Then JsonArray += ","
                                JsonArray += WhatApp_Msg_Tomp_Json
                            Else
                                ' An empty fragment means no data row was found, and the row is
                                ' closed with this fixed message.
                                WhatsAppResult = "Error : Data not found in POS"
                                RefNo = Val(WhatsAppProcess_Dv.Item(j)("Tran_RefNo") & "")
                                Sql = "Update Sms_tran_notify set Tran_Status = 1, Tran_Response = '" & WhatsAppResult & "' where Tran_RefNo = " & RefNo
                                WhatsAppDb_Con.Execute(Sql)

                            End If
                        End If
                        ' Holds the code of the last row handled in the block. WhatsApp_Message
                        ' uses it to choose the endpoint, which is why a block is kept to one
                        ' Api_Url.
                        WhatsApp_Sno = WhatsAppProcess_Dv.Item(j)("Tran_Temp_Code")
                End Select
            Next

            ' Body shape: {"shopid":"<LicShopId>","data":[fragment,fragment,...]}. It is posted
            ' even when every row in the block failed, in which case data is [].
            JsonMessage = "{"
            JsonMessage += """shopid"":""" & LicShopId & """"
            JsonMessage += ",""data"":" & "[" & JsonArray & "]"
            JsonMessage += "}"
            WhatsApp_Message(TranType, WhatsApp_Sno, JsonMessage)

        Next

        Return True
    End Function

    ''' <summary>
    ''' WhatsApp timer callback. It uses WhatsAppDb_Con without taking the Db_Con lock, so it runs
    ''' alongside the SMS pass.
    ''' </summary>
    Private Sub Lookup_WhatsApp()
        Dim Sql As String = String.Empty
        Dim Dv As New DataView
        Try
            Sql = WhatsApp_Sql(False)
            WhatsAppDb_Con.Remove_DataTable("Pending_WhatsApp_Trans", False)
            WhatsAppDb_Con.Fill_DataSet(Sql, "Pending_WhatsApp_Trans", False)
            Dv = New DataView(WhatsAppDb_Con.Con_DataSet.Tables("Pending_WhatsApp_Trans"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count > 0 Then
                Process_WhatsApp(Dv, "promo")
            End If
            ' Re-armed for one second after a pass and for five seconds after an exception; -1
            ' keeps each firing single.
            ThreadTimerWhatsAPP.Change(1000, -1)
        Catch ex As Exception
            RaiseEvent Status("WhatsAPP Lookup ..." & vbLf & ex.Message)
            ThreadTimerWhatsAPP.Change(5000, -1)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Same query and processing as Lookup_WhatsApp, but it reads the pending list through Db_Con
    ''' and re-arms after 60 s.
    ''' </summary>
    Private Sub Lookup_WhatsApp_Promo()
        Dim Dv As New DataView
        Dim i As Integer
        Dim WhatsAppResult As String = ""
        Dim WhatsApp_Sno As String = ""
        Dim WhatApp_Msg_Tomp_Json As String = ""
        Dim lastProcessURL As String = ""
        Dim JsonMessage As String = ""
        Dim JsonArray As String = ""
        Dim RefNo As Long = 0
        Try
            Sql = WhatsApp_Sql(True)
            Db_Con.Remove_DataTable("Pending_WhatsApp_Promo", False)
            Db_Con.Fill_DataSet(Sql, "Pending_WhatsApp_Promo", False)
            Dv = New DataView(Db_Con.Con_DataSet.Tables("Pending_WhatsApp_Promo"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count > 0 Then
                Process_WhatsApp(Dv, "promo")
            End If
            ' Sixty seconds after success, five after an exception, each a single firing.
            ThreadTimerWhatsAPP_Promo.Change(60000, -1)
        Catch ex As Exception
            RaiseEvent Status("WhatsAPP_Promo Lookup ..." & vbLf & ex.Message)
            ThreadTimerWhatsAPP_Promo.Change(5000, -1)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' The SMS timer callback holds the Db_Con lock for the whole pass. Each pass does one-time
    ''' setup that can start other timers, rebuilds the gateway URLs from Sms_Config, sends the bulk
    ''' 999999 rows in batches, then dispatches every other pending row by template code. It re-arms
    ''' after 1 s, or 5 s after an exception.
    ''' </summary>
    Private Sub Lookup_SMS()
        Dim Prop_Url_Promo_Balance As String = ""
        Dim Prop_connection As String = ""
        Dim Dv As New DataView
        Dim LocalNetwork_Available As Boolean = False

        ' The same lock is taken by Lookup_IP, so the two never use Db_Con's DataSet at the same
        ' time.
        SyncLock Db_Con
        Try
            Try
                ' A failure to read the network state counts as offline.
                LocalNetwork_Available = My.Computer.Network.IsAvailable
            Catch ex As Exception

            End Try
            If LocalNetwork_Available Then
                ' The -1 sentinels make each check below run until it first succeeds online; once
                ' set, a value is never re-read.
                If Prop_Is_Blive = -1 Then
                    Sql = "Select count(*) from Blive_imei_details"
                    Prop_Is_Blive = Val(Db_Con.GetValue(Sql))
                    If Val(Prop_Is_Blive) > 0 Then
                        ThreadTimerCallBack_SendIP = AddressOf Lookup_IP
                        ThreadTimerSendIP = New System.Threading.Timer(ThreadTimerCallBack_SendIP, Nothing, 0, System.Threading.Timeout.Infinite)
                    End If
                End If

                ' Keys 76 and 86 are read together: the first decides whether the CRM timer is
                ' created, and the second replaces the refresh minutes.
                If Prop_Centralized_CRM = -1 Then
                    Sql = "select cfg_value from mast_config where cfg_screen_code = 0 and cfg_keyvalue = 76"
                    Prop_Centralized_CRM = Val(Db_Con.GetValue(Sql))
                    Sql = "select cfg_value from mast_config where cfg_screen_code = 0 and cfg_keyvalue = 86"
                    Prop_Centralized_CRM_Refresh_Rate = Val(Db_Con.GetValue(Sql))
                    If Val(Prop_Centralized_CRM) > 0 Then
                        ThreadTimerCallBack_CRM = AddressOf Lookup_CRM
                        ThreadTimerCRM = New System.Threading.Timer(ThreadTimerCallBack_CRM, Nothing, 0, System.Threading.Timeout.Infinite)
                    End If
                End If

                ' The WhatsApp connection is opened before its timer is created with a due time of
                ' 0, so the first Lookup_WhatsApp finds it open.
                If Prop_WhatsAPP_Api = -1 Then
                    Sql = "select cfg_value from mast_config where cfg_screen_code = 0 and cfg_keyvalue = 97"
                    Prop_WhatsAPP_Api = Val(Db_Con.GetValue(Sql))
                    If Val(Prop_WhatsAPP_Api) > 0 Then
                        With WhatsAppDb_Con
                            .ServerConnection = Prop_Database_Connection
                            .Open()
                        End With
                        ThreadTimerCallBack_WhatsAPP = AddressOf Lookup_WhatsApp
                        ThreadTimerWhatsAPP = New System.Threading.Timer(ThreadTimerCallBack_WhatsAPP, Nothing, 0, System.Threading.Timeout.Infinite)

                    End If
                End If

                ' Only the first active configuration row is used. With none, the pass still
                ' continues with whatever URLs earlier passes built.
                Sql = "Select * from Sms_Config with (nolock) where Sms_Status = 1"
                Db_Con.Remove_DataTable("Pending_Sms_Trans", False)
                Db_Con.Fill_DataSet(Sql, "Pending_Sms_Trans", False)
                Dv = New DataView(Db_Con.Con_DataSet.Tables("Pending_Sms_Trans"), "", "", DataViewRowState.CurrentRows)
                If Dv.Count = 0 Then
                    RaiseEvent Status("Sms configuration not yet completed ...")
                Else
                    ' Prop_connection here is the promotional URL template, falling back to
                    ' Sms_Url when Sms_Url_Promo is blank.
                    Prop_connection = Dv.Item(0)("Sms_Url_Promo") & ""
                    If Trim(Prop_connection) = "" Then Prop_connection = Dv.Item(0)("Sms_Url") & ""

                    ' Reloaded on every pass, so a configuration change takes effect on the next
                    ' pass.
                    Prop_Country_Code = Trim(Dv.Item(0)("Sms_Mobile_CountryCode") & "")

                    ' The <<uid>>, <<pswd>> and <<spid>> placeholders are replaced with
                    ' credentials decrypted with SMS_Encrypt_Key. The URLs are rebuilt every pass.
                    Prop_Url = Dv.Item(0)("Sms_Url").ToString.Replace("<<uid>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_User_Id").ToString, SMS_Encrypt_Key)).Replace("<<pswd>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_Password").ToString, SMS_Encrypt_Key)).Replace("<<spid>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_SP_ID").ToString, SMS_Encrypt_Key))
                    Prop_Url_Promotion = Trim(Prop_connection).ToString.Replace("<<uid>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_Promo_User_Id").ToString, SMS_Encrypt_Key)).Replace("<<pswd>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_Promo_Password").ToString, SMS_Encrypt_Key)).Replace("<<spid>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_SP_ID").ToString, SMS_Encrypt_Key))

                    ' The emptiness test is on the stored column, so an account with no user id
                    ' leaves the balance URL unchanged.
                    If Not Dv.Item(0)("Sms_User_Id").ToString = "" Then
                        Prop_Url_Balance = Dv.Item(0)("Sms_Url_Balance").ToString.Replace("<<uid>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_User_Id").ToString, SMS_Encrypt_Key)).Replace("<<pswd>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_Password").ToString, SMS_Encrypt_Key)).Replace("<<spid>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_SP_ID").ToString, SMS_Encrypt_Key))

                    End If
                    ' The promotional balance URL uses the promotional credentials with the shared
                    ' SP id.
                    If Not Dv.Item(0)("Sms_Promo_User_Id").ToString = "" Then
                        Prop_Url_Promo_Balance = Dv.Item(0)("Sms_Url_Promo_Balance") & ""
                        If Trim(Prop_Url_Promo_Balance) = "" Then Prop_Url_Promo_Balance = Dv.Item(0)("Sms_Url_Balance") & ""

                        Prop_Url_Balance_Promotion = Prop_Url_Promo_Balance.ToString.Replace("<<uid>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_Promo_User_Id").ToString, SMS_Encrypt_Key)
                            ).Replace("<<pswd>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_Promo_Password").ToString, SMS_Encrypt_Key)
                            ).Replace("<<spid>>", ModEncryption_Key.Decrypt(Dv.Item(0)("Sms_SP_ID").ToString, SMS_Encrypt_Key))

                    End If
                End If

                Dim RecieverList As String
                Dim Tran_List As String
                Dim Template_Code As String
                Dim Template_Message As String

                'Promotional SMS
                RecieverList = "" : Tran_List = "" : Template_Code = "" : Template_Message = ""
                ' Bulk rows (code 999999) are joined to Mast_Customer on Tran_No, so each row
                ' names a customer and its mobile.
                Sql = "Select Tran_Temp_Code, Tran_No, Tran_Sub_Details, Temp_Message, Temp_UD_Message"
                Sql += ", Cust_Mobile"
                Sql += " from Sms_tran_notify with (nolock)"
                Sql += " inner join Sms_mast_template with (nolock) on Temp_Code = Tran_Temp_Code"
                Sql += " inner join mast_customer on cust_code = tran_no"
                Sql += " where Tran_Status = 0 and Tran_Temp_Code = 999999 "
                Sql += " Order by Tran_RefNo"
                Db_Con.Remove_DataTable("Pending_Sms_Trans", False)
                Db_Con.Fill_DataSet(Sql, "Pending_Sms_Trans", False)
                Dv = New DataView(Db_Con.Con_DataSet.Tables("Pending_Sms_Trans"), "", "", DataViewRowState.CurrentRows)

                ' Blocks of 100 numbers: 250 rows give Floor(2.5) = 2 blocks plus one for the
                ' remainder of 50.
                Dim SMS_loop_max As Integer = Math.Floor(Dv.Count / 100), TempCount As Integer = 0, Temploop As Integer = 0
                If Dv.Count Mod 100 > 0 Then SMS_loop_max += 1
                For k As Integer = 0 To SMS_loop_max - 1
                    If k = 0 Then
                        TempCount = 0 : Temploop = 100
                    Else
                        TempCount = (k * 100) : Temploop = ((k + 1) * 100)
                    End If
                    If Not (Temploop < Dv.Count) Then
                        Temploop = Dv.Count
                    End If
                    RecieverList = "" : Tran_List = ""
                    For j As Integer = TempCount To Temploop - 1
                        Select Case Dv.Item(j)("Tran_Temp_Code")
                            Case "999999"
                                ' Rows whose mobile is not 10 characters are left out of both
                                ' lists. They are therefore not closed by the IN update and stay
                                ' pending.
                                If Trim(Dv.Item(j)("Cust_Mobile") & "").Length = 10 Then
                                    ' On a single-line If, both colon-separated statements are
                                    ' conditional, so the two lists gain their commas together and
                                    ' stay in step.
                                    If RecieverList <> "" Then RecieverList += "," : Tran_List += ","
                                    RecieverList += Dv.Item(j)("Cust_Mobile") : Tran_List += Dv.Item(j)("Tran_No")
                                End If
                                ' Template_Code is set even for skipped mobiles and is not cleared
                                ' between blocks. Once any 999999 row has been seen, every later
                                ' block also calls Sms_Promotional.
                                Template_Code = Dv.Item(j)("Tran_Temp_Code") : Template_Message = Dv.Item(j)("Temp_Message")

                        End Select
                    Next
                    ' Each block is sent with the message of the last row seen, which is the same
                    ' template for every row of code 999999.
                    If Template_Code = "999999" Then
                        Sms_Promotional(Template_Code, Tran_List, Template_Message, RecieverList)
                    End If
                Next

                'Single Notify
                Sql = "Select Tran_Temp_Code, Tran_No, Tran_Sub_Details, Temp_Message, Temp_UD_Message, Tran_RefNo"
                Sql += " from Sms_tran_notify with (nolock)"
                Sql += " inner join Sms_mast_template with (nolock) on Temp_Code = Tran_Temp_Code"
                ' Every other pending row is handled one at a time in Tran_RefNo order, including
                ' WhatsApp codes, for which no Case exists.
                Sql += " where Tran_Status = 0 and Tran_Temp_Code <> 999999 "
                Sql += " Order by Tran_RefNo"
                Db_Con.Remove_DataTable("Pending_Sms_Trans", False)
                Db_Con.Fill_DataSet(Sql, "Pending_Sms_Trans", False)
                Dv = New DataView(Db_Con.Con_DataSet.Tables("Pending_Sms_Trans"), "", "", DataViewRowState.CurrentRows)
                ' A code with no matching Case is skipped and stays at Tran_Status 0.
                For i = 0 To Dv.Count - 1
                    Select Case Dv.Item(i)("Tran_Temp_Code")

                        Case "-99" 'Testing Promotional SMS
                            Sms_Testing(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))

                        Case "1001"
                            Sms_Real_Estate_Collection(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))
                        Case "1002"
                            Sms_Real_Estate_EMIPending_Reminder(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))
                        Case "9999"
                            Sms_Real_Estate_Executive(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))
                        ' Each handler catches its own exceptions, so one failing row does not
                        ' stop the rest of the loop.
                        Case "2001"
                            Sms_Bill_Save_WithLoyalty(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"), Dv.Item(i)("Temp_UD_Message"))
                        Case "2002"
                            Sms_New_Customer(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))
                        Case "2003"
                            Sms_Customer_Loyalty(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Tran_Sub_Details"), Dv.Item(i)("Temp_Message"))
                        Case "2004"
                            Sms_Home_Delivery(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))
                        Case "2005"
                            Sms_Receipt_Collection(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))
                        ' 2006 shares the 2005 handler; Get_Api_Data receives the code and chooses
                        ' the data.
                        Case "2006"
                            Sms_Receipt_Collection(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))
                        Case "2007"
                            Sms_Loyalty_Redeem(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))
                        Case "2008"
                            Sms_Loyalty_Redeem(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))
                        Case "2009"
                            Sms_Customer_Wishes(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))
                        Case "2010"
                            Sms_Customer_Wishes(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))
                        Case "2011"
                            Sms_Loyalty_Redeem_OTP(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Tran_Sub_Details"), Dv.Item(i)("Temp_Message"))
                        Case "2012"
                            Sms_Payment_Paid(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Temp_Message"))

                            'API Config
                        Case "3001"
                            Api_Post_Billing(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"))
                        Case "3002"
                            Api_Post_Loyalty(Dv.Item(i)("Tran_Temp_Code"), Dv.Item(i)("Tran_No"), Dv.Item(i)("Tran_Sub_Details"))

                    End Select
                Next

            Else
                RaiseEvent Status("Internet not connected")
            End If
            ' Re-armed after one second, including after an offline pass.
            ThreadTimerSMS.Change(1000, -1)
        Catch ex As Exception
            ' Exceptions that reach this point are not reported through Status; the pass is simply
            ' retried five seconds later.
            ThreadTimerSMS.Change(5000, -1)
        Finally
            Db_Con.Remove_DataTable("Pending_Sms_Trans", False)
            Dv.Dispose()
        End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Fills the URL template and makes a synchronous GET through the msxml2.ServerXMLHTTP COM
    ''' object, returning the response text. The balance checks call it with empty mobile and
    ''' message, so only the country code goes into &lt;&lt;mobile&gt;&gt;.
    ''' </summary>
    Private Function SendSms(ByVal uri As String, ByVal Mobile As String, ByVal Message As String, ByVal Ts As Date) As String

        ' The country code goes in front of the whole Mobile string. For a comma list that covers
        ' only the first number.
        Mobile = Prop_Country_Code & Mobile
        ' Late-bound creation, so open, send and responseText are resolved at run time.
        Dim http = CreateObject("msxml2.ServerXMLHTTP")

        Message = Message.Replace("<<Company>>", LicCompanyName & "")
        ' <<Company>> is replaced before encoding, so the company name is URL-encoded too, with
        ' spaces becoming "+". <<ts>> receives the date converted to text under the current
        ' culture.
        uri = uri.Replace("<<mobile>>", Mobile).Replace("<<msg>>", HttpUtility.UrlEncode(Message)).Replace("<<ts>>", Ts)
        Try
            ' Errors from open are swallowed here, but send is not wrapped. Its failures propagate
            ' to the calling handler, whose Catch reports them.
            http.open("GET", uri, False)
        Catch ex As Exception
        End Try
        http.send()

        ' Assigning to the function name sets the return value, so the raw gateway text reaches
        ' the caller unparsed.
        SendSms = http.responseText

        http = Nothing

    End Function

    ''' <summary>
    ''' Runs synchronously on the caller's thread and makes up to two GET requests. It reports both
    ''' balances in one Status, joined by CRLF, or just the label when neither URL is set.
    ''' </summary>
    Public Sub GetBalance()
        Dim LocalNetwork_Available As Boolean = False
        Try
            LocalNetwork_Available = My.Computer.Network.IsAvailable
        Catch ex As Exception

        End Try
        If Not LocalNetwork_Available Then
            RaiseEvent Status("Available Balance : Internet not connected")
            Exit Sub
        End If

        Dim Avl_bal As String = ""
        ' Both URLs are set only by Lookup_SMS, so they stay empty until an online pass has read
        ' Sms_Config.
        If Prop_Url_Balance <> "" Then
            Avl_bal = SendSms(Prop_Url_Balance, "", "", Date.Now)
        End If

        If Prop_Url_Balance_Promotion <> "" Then
            If Avl_bal <> "" Then Avl_bal += vbCrLf
            Avl_bal += SendSms(Prop_Url_Balance_Promotion, "", "", Date.Now)
        End If
        RaiseEvent Status("Available Balance : " & Avl_bal)
    End Sub

    ''' <summary>
    ''' A template of the form text!@#id carries a template id: "Hi
    ''' &lt;&lt;Cust_Name&gt;&gt;!@#T100" puts "T100" into &lt;&lt;tempid&gt;&gt;. Only the part
    ''' after the first separator is used. Without a separator the URL is returned unchanged, with
    ''' any &lt;&lt;tempid&gt;&gt; left in place.
    ''' </summary>
    Public Function Get_Template_Id_Url(ByVal Msg As String, ByVal URL As String) As String
        Dim MessageArray() As String = Split(Msg, "!@#")
        If MessageArray.Length > 1 Then
            Dim TempId As String = MessageArray(1)
            URL = URL.Replace("<<tempid>>", TempId)
        End If
        Return URL
    End Function
    ''' <summary>
    ''' Returns the text before the first "!@#", or the whole message when there is none. Call
    ''' Get_Template_Id_Url on the raw template before replacing the message with this result.
    ''' </summary>
    Public Function Get_Template_Id_Msg(ByVal Msg As String) As String
        Dim MessageArray() As String = Split(Msg, "!@#")
        Msg = MessageArray(0)
        Return Msg
    End Function
#End Region

End Class
