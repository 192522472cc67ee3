' Runs one card or UPI payment for a bill on the tender form. It routes the payment to one of
' several terminal integrations chosen by Integration_Option: a local executable that writes an
' XML reply, a late-bound COM interop object, or HTTP APIs that are polled until the device
' reports a final state. On approval, each route writes its reference values into column 1 of
' DgvCard_Denom. On any failure it shows a message and returns False. The flash message box and
' the launched process are released in the Finally block whichever route ran.
Imports System.Xml
Imports Newtonsoft.Json

Partial Public Class FrmTender
    Inherits Form

    ''' <summary>
    ''' Returns True only after a route finishes without reporting failure. Every failure path shows
    ''' its own dialog first. Any exception is caught below, shown through ShowErrorMsg, and turned
    ''' into False, so callers only need to check the Boolean.
    ''' </summary>
    Public Function CrCardTerminalIntegration(Integration_Option As Integer, Api_Pay_Code As Integer, Api_Status_Code As Integer, PBill_No As String, Integ_Amount As String, ModeType As String) As Boolean
        Dim Card_app As New ProcessStartInfo
        Dim Card_exe As New Process
        CrCardTerminalIntegration = False
        ' The flash box is created for every option but is only shown and disposed for options 3,
        ' 4 and 5.
        Dim Frm_Ob_Flash As New ZendeNo.Bp_Message_Box
        Try
            Select Case Integration_Option
                Case 1

                    ' Option 1 runs a command-line executable and reads its result back from a
                    ' fixed XML file in the same folder, so the file paths here and below must
                    ' stay in step.
                    If IO.File.Exists(MyappPath & "\uniPAYNext_SAP\innoEFT.exe") = True Then
                        If IO.File.Exists(MyappPath & "\uniPAYNext_SAP\uniPAY_response_TVS.xml") = True Then
                            ' Any earlier reply file is deleted first. Otherwise a run that writes
                            ' no reply would be read as the previous transaction's result.
                            IO.File.Delete(MyappPath & "\uniPAYNext_SAP\uniPAY_response_TVS.xml")
                        End If

                        Card_app = New ProcessStartInfo
                        Card_app.FileName = MyappPath & "\uniPAYNext_SAP\innoEFT.exe"
                        Card_app.WorkingDirectory = MyappPath & "\uniPAYNext_SAP"
                        ' Arguments are space-separated, which is why spaces are stripped from
                        ' Login_Name. For bill "1045" and amount "250.50" the bill appears as 1045
                        ' and the amount as 25050, in hundredths. The time stamp is ten digits in
                        ' hour (12-hour), minute, second, day, month order. Val turns a
                        ' non-numeric bill number into 0.
                        Card_app.Arguments = "0" & " " & "0" & " " & Val(PBill_No) & " " & (CDbl(Integ_Amount) * 100) & " " & "00" & " " & (CDbl(Integ_Amount) * 100) & " " & "INR" & " " & Format(Now, "hhmmssddMM") & " " & Login_Id & " " & Replace(Login_Name, " ", "") & " " & Val(PBill_No) & " " & Format(Now, "hhmmssddMM")
                        Card_app.WindowStyle = ProcessWindowStyle.Minimized
                        Card_exe = New Process
                        Card_exe.StartInfo = Card_app
                        Card_exe.Start()
                        ' Blocks the UI thread until the executable exits, because the reply file
                        ' is only complete after that.
                        Card_exe.WaitForExit()

                        If IO.File.Exists(MyappPath & "\uniPAYNext_SAP\uniPAY_response_TVS.xml") = True Then
                            Dim xmldoc = New XmlDocument
                            Dim nodelist As XmlNodeList
                            xmldoc.Load(MyappPath & "\uniPAYNext_SAP\uniPAY_response_TVS.xml")
                            nodelist = xmldoc.GetElementsByTagName("hub-response")
                            Dim CardStatus As String = ""
                            Dim ApprCode As String = ""
                            Dim CardHolderName As String = ""
                            Dim node As XmlNode
                            ' If several hub-response elements exist, only the last one's values
                            ' survive the loop. A missing child element makes SelectSingleNode
                            ' return Nothing, and the resulting exception is caught by the outer
                            ' handler.
                            For Each node In nodelist
                                CardStatus = node.SelectSingleNode("CardNO").InnerText.Trim
                                ApprCode = node.SelectSingleNode("ApprCode").InnerText.Trim
                                CardHolderName = node.SelectSingleNode("CardHolderName").InnerText.Trim
                            Next
                            ' The value read from the CardNO element decides success. "A" or an
                            ' empty value is treated as a failed transaction.
                            If CardStatus = "A" Or CardStatus = "" Then
                                ShowMsg(Name, "Credit card Integration", "Credit Card Transaction failed", MsgBoxStyle.Critical)
                                CrCardTerminalIntegration = False
                                Exit Function
                            Else
                                ' Column 1 of the grid receives the holder name in row 3, the
                                ' CardNO value in row 0, and the approval code in row 1.
                                With DgvCard_Denom
                                    .Item(1, 3).Value = CardHolderName
                                    .Item(1, 0).Value = CardStatus
                                    .Item(1, 1).Value = ApprCode
                                End With
                            End If
                        Else
                            ShowMsg(Name, "Credit card Integration", "uniPAY_response_TVS.xml Response File not found", MsgBoxStyle.Critical)
                            CrCardTerminalIntegration = False
                            Exit Function
                        End If
                    Else
                        ShowMsg(Name, "Credit card Integration", "innoEFT.exe not found", MsgBoxStyle.Critical)
                        CrCardTerminalIntegration = False
                        Exit Function
                    End If

                Case 2
                    ' Option 2 loads the interop assembly at run time and calls it through late
                    ' binding on an Object, so the method names are only checked when the call
                    ' runs.
                    Dim objasm_PlutusExchangeLibs = New Object()
                    Dim asm As System.Reflection.Assembly
                    Dim rs As String
                    Dim hasFinished As Long
                    Dim Array_Var As Array
                    Dim Denom_Sl_No As String = ""
                    Dim Card_ApprCode As String = ""
                    Dim cardNumber As String = ""
                    Dim CardStatus As String = ""
                    If IO.File.Exists(MyappPath & "\plutus\Interop.PlutusExchangeLib.dll") = True Then
                        asm = System.Reflection.Assembly.LoadFrom(MyappPath & "\plutus\Interop.PlutusExchangeLib.dll")
                        objasm_PlutusExchangeLibs = asm.CreateInstance("PlutusExchangeLib.ExchangeObjClass")

                        ' The request code and the request string are passed together. The code
                        ' then treats rs as the terminal's reply, so rs must be a variable rather
                        ' than an expression.
                        hasFinished = 4001
                        ' For bill "1045" and amount "250.50" the request is "1045,25050".
                        rs = PBill_No & "," & (CDbl(Integ_Amount) * 100)
                        objasm_PlutusExchangeLibs.PL_DoTransactionEx(hasFinished, rs)
                        ' Quotes are removed before splitting so that the fields compare as bare
                        ' text.
                        rs = rs.Replace("""", "")
                        If Not rs = String.Empty Then
                            ' The reply is read by position: field 2 holds the status, 1 the card
                            ' number, 3 the value stored in row 0, 5 the approval code, and 11 the
                            ' fallback reason. A reply with fewer fields throws an index
                            ' exception, which is caught below.
                            Array_Var = Split(rs, ",")
                            CardStatus = Array_Var(2).ToString

                            ' The status comparison ignores case, so "APPROVED" and "approved"
                            ' both pass.
                            If Array_Var(2).ToString.ToUpper = "Approved".ToUpper Then
                                If Array_Var(1) <> "" Then
                                    cardNumber = Array_Var(1)
                                End If

                                If Array_Var(5) <> "" Then
                                    Card_ApprCode = Array_Var(5)
                                End If

                                If Array_Var(3) <> "" Then
                                    Denom_Sl_No = Array_Var(3)
                                End If

                                ' Column 1 receives the approval code in row 3, the field-3 value
                                ' in row 0, and the card number in row 1. Empty fields leave the
                                ' matching cell set to "".
                                With DgvCard_Denom
                                    .Item(1, 3).Value = Card_ApprCode
                                    .Item(1, 0).Value = Denom_Sl_No
                                    .Item(1, 1).Value = cardNumber
                                End With
                            Else
                                ' The reason falls back to field 11 only when the status field
                                ' itself is empty.
                                If CardStatus = "" Then CardStatus = Array_Var(11).ToString
                                ShowMsg(Name, "Credit card Integration", "Credit Card Transaction failed" & vbLf & vbLf & _
                                                   "Reason : " & CardStatus.ToUpper, MsgBoxStyle.Critical)
                                CrCardTerminalIntegration = False
                                Exit Function
                            End If
                        Else
                            ' An empty reply after the call is reported as the terminal controller
                            ' being closed or disabled.
                            ShowMsg(Name, "Credit card Integration", "PAD Controller is Closed/Disabled", MsgBoxStyle.Critical)
                            CrCardTerminalIntegration = False
                            Exit Function
                        End If
                    Else
                        ShowMsg(Name, "Credit card Integration", "Interop.PlutusExchangeLib.dll not found", MsgBoxStyle.Critical)
                        CrCardTerminalIntegration = False
                        Exit Function
                    End If

                ' Options 3 and 4 share one request-then-poll flow. They differ only in where the
                ' credentials come from and in the device-type suffix added to the device ID.
                Case 3, 4 '---- Ezetap ,DQR
                    Dim Url_App_Key As String = ""
                    Dim Url_Username As String = ""
                    Dim Url_Device_ID As String = ""
                    Dim API_Result As String = ""
                    Dim Status_Seconds As Integer = 0
                    Dim API_Flash_Screen As String = ""
                    If Integration_Option = 3 Then
                        Url_App_Key = Config_Var_Card_AppKey_Value
                        Url_Username = Config_Var_Card_Username_Value
                        ' A blank configured value falls back to the value read through
                        ' Get_Config_Value, so the runtime configuration takes priority.
                        If Url_App_Key.Trim = "" Then Url_App_Key = Get_Config_Value(15, 34)
                        If Url_Username.Trim = "" Then Url_Username = Get_Config_Value(15, 35)
                        Url_Device_ID = Config_Var_Card_Device_Value & "|" & "ezetap_android"
                    ElseIf Integration_Option = 4 Then
                        Url_App_Key = Config_Var_DQR_AppKey_Value
                        Url_Username = Config_Var_DQR_Username_Value
                        If Url_App_Key.Trim = "" Then Url_App_Key = Get_Config_Value(15, 37)
                        If Url_Username.Trim = "" Then Url_Username = Get_Config_Value(15, 38)
                        Url_Device_ID = Config_Var_DQR_Device_Value & "|" & "razorpay_pos_soundbox"
                    End If
                    ' The caller's bill number is replaced with a 14-digit time stamp, a slash and
                    ' the till name. Two requests from one till in the same second therefore get
                    ' the same reference.
                    PBill_No = Format(Now, "yyyyMMddHHmmss") & "/" & Till_Name

                    API_Flash_Screen = "<FONT=verdana><SIZE=12><COLOR=Red><B>Please wait ...</B></COLOR></SIZE></FONT>"

                    Frm_Ob_Flash.Show_Flash_Msg(API_Flash_Screen, "RazorPAY", MessageBoxIcon.Asterisk)

                    ' The amount goes to this API exactly as given. Options 2 and 5 multiply it by
                    ' 100 first.
                    API_Result = Api_Post_RazorPay(Api_Pay_Code, PBill_No, Integ_Amount, Url_App_Key, Url_Username, Url_Device_ID, ModeType)
                    ' InStr returns the position of "{", and any nonzero position counts as True.
                    ' A reply without a brace is treated as a transport error and shown raw at the
                    ' Else branch.
                    If InStr(API_Result, "{") Then
                        Dim objOutputScreen_get_RAZORPAY_PRO = JsonConvert.DeserializeObject(API_Result)
                        If objOutputScreen_get_RAZORPAY_PRO("success") Then
                            ' The request ID returned by the first call is the only link to the
                            ' later status polls.
                            Dim Api_P2pRequestId As String = objOutputScreen_get_RAZORPAY_PRO("p2pRequestId")
                            Dim Api_messageCode As String = ""
                            ' Status_Seconds is zero on every pass, so the poll starts with no
                            ' delay.
                            System.Threading.Thread.Sleep(1000 * Status_Seconds)
                            Status_Seconds = 0
10:
                            API_Result = ""
                            API_Result = Api_Post_RazorPay_Status(Api_Status_Code, Url_App_Key, Url_Username, Api_P2pRequestId)
                            If InStr(API_Result, "{") Then
                                objOutputScreen_get_RAZORPAY_PRO = JsonConvert.DeserializeObject(API_Result)
                                Api_messageCode = objOutputScreen_get_RAZORPAY_PRO("messageCode")
                                ' An unlisted message code leaves API_Flash_Screen unchanged, so
                                ' the previous text is shown again and polling continues.
                                Select Case Api_messageCode
                                    Case "P2P_DEVICE_SENT"
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><B>Request sent to device</B></SIZE></FONT>" & vbLf & "<SIZE=8><ALIGN=Right><COLOR=Red><B>Please wait ...</B></COLOR></ALIGN></SIZE>"
                                    Case "P2P_DEVICE_RECEIVED"
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><B>Request received in device</B></SIZE></FONT>" & vbLf & "<SIZE=8><ALIGN=Right><COLOR=Red><B>Please wait ...</B></COLOR></ALIGN></SIZE>"
                                    Case "P2P_STATUS_QUEUED"
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><B>Device busy, Request is in que</B></SIZE></FONT>" & vbLf & "<SIZE=8><ALIGN=Right><COLOR=Red><B>Please wait ...</B></COLOR></ALIGN></SIZE>"
                                    Case "P2P_STATUS_IN_EXPIRED"
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><COLOR=Red><B>Request Expired</B></COLOR></SIZE></FONT>" & vbLf & "<SIZE=8><ALIGN=Right><B>Please try again or cancel</B></ALIGN></SIZE>"
                                    Case "P2P_DEVICE_CANCELED"
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><COLOR=Red><B>Request canceled from device</B></COLOR></SIZE></FONT>" & vbLf & "<SIZE=8><ALIGN=Right><B>Please try again or cancel</B></ALIGN></SIZE>"
                                    Case "P2P_STATUS_IN_CANCELED_FROM_EXTERNAL_SYSTEM"
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><COLOR=Red><B>Request canceled from POS</B></COLOR></SIZE></FONT>" & vbLf & "<SIZE=8><ALIGN=Right><B>Please try again or cancel</B></ALIGN></SIZE>"
                                    Case "P2P_STATUS_UNKNOWN"
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><COLOR=Red><B>Request status Unkown</B></COLOR></SIZE></FONT>" & vbLf & "<SIZE=8><ALIGN=Right><B>Please try again or cancel</B></ALIGN></SIZE>"
                                    Case "P2P_DEVICE_TXN_DONE"
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><B>Transaction Completed ...</B></SIZE></FONT>"
                                End Select
                                Frm_Ob_Flash.Show_Flash_Msg(API_Flash_Screen, "RazorPAY", MessageBoxIcon.Asterisk)
                                ' Queued, sent, received and unlisted codes fall through every
                                ' branch to the next poll. Expired, canceled and unknown codes end
                                ' the method with False.
                                If Api_messageCode = "P2P_STATUS_QUEUED" Then
                                    '---- Busy with another Request
                                ElseIf Api_messageCode = "P2P_STATUS_IN_EXPIRED" Or Api_messageCode = "P2P_DEVICE_CANCELED" Or Api_messageCode = "P2P_STATUS_IN_CANCELED_FROM_EXTERNAL_SYSTEM" Or Api_messageCode = "P2P_STATUS_UNKNOWN" Then
                                    Bp_Confirm(API_Flash_Screen, "RazorPAY", MessageBoxIcon.Warning)
                                    CrCardTerminalIntegration = False
                                    Exit Function
                                ElseIf Api_messageCode = "P2P_DEVICE_TXN_DONE" Then
                                    ' And binds tighter than Or. The test passes for CARD when
                                    ' authCode exists and the status is AUTHORIZED, or for UPI
                                    ' when the status is AUTHORIZED.
                                    If ((ModeType.ToUpper = "CARD".ToUpper And objOutputScreen_get_RAZORPAY_PRO("authCode") IsNot Nothing) And objOutputScreen_get_RAZORPAY_PRO("status") = "AUTHORIZED") Or ModeType.ToUpper = "UPI".ToUpper And objOutputScreen_get_RAZORPAY_PRO("status") = "AUTHORIZED" Then
                                        With DgvCard_Denom
                                            ' UPI stores the RR number in row 0 and the terminal
                                            ' ID in row 1. Card stores the auth code in row 0 and
                                            ' the last four digits in row 1. Both store the
                                            ' customer name in row 5.
                                            If ModeType.ToUpper = "UPI".ToUpper Then
                                                .Item(1, 5).Value = objOutputScreen_get_RAZORPAY_PRO("customerName")
                                                .Item(1, 0).Value = objOutputScreen_get_RAZORPAY_PRO("rrNumber")
                                                .Item(1, 1).Value = objOutputScreen_get_RAZORPAY_PRO("tid")
                                            Else
                                                .Item(1, 5).Value = objOutputScreen_get_RAZORPAY_PRO("customerName")
                                                .Item(1, 0).Value = objOutputScreen_get_RAZORPAY_PRO("authCode")
                                                .Item(1, 1).Value = objOutputScreen_get_RAZORPAY_PRO("cardLastFourDigit")
                                            End If
                                        End With
                                        CrCardTerminalIntegration = True
                                        Exit Function
                                    Else
                                        ' A finished transaction that does not meet the approval
                                        ' test shows the returned status and message, then fails.
                                        Bp_Confirm("Status : " & "<SIZE=10><B>" & objOutputScreen_get_RAZORPAY_PRO("status") & "</B>" & "</SIZE>" & vbCrLf & vbCrLf & "Error Message : " & "<SIZE=10><COLOR=Red><B>" & objOutputScreen_get_RAZORPAY_PRO("message") & "</B></COLOR>" & "</SIZE>", "RazorPAY", MessageBoxIcon.Warning)
                                        CrCardTerminalIntegration = False
                                        Exit Function
                                    End If
                                End If
                            Else
                                ' A status reply without a brace ends polling with the raw reply
                                ' shown.
                                Bp_Confirm("Runtime Error : " & "<COLOR=Red><B>" & API_Result & "</COLOR></B>", "RazorPAY", MessageBoxIcon.Warning)
                                CrCardTerminalIntegration = False
                                Exit Function
                            End If
                            ' Lets the flash window repaint and the form process messages between
                            ' polls, because the loop runs on the UI thread.
                            Application.DoEvents()
                            GoTo 10
                        End If

                        ' Reached only when the first call's JSON has a false success value. The
                        ' error code and message from that reply are shown.
                        Bp_Confirm("Error Code : " & "<COLOR=Red><B>" & objOutputScreen_get_RAZORPAY_PRO("errorCode") & "</COLOR></B>" & vbCrLf & _
                                    "Error Message : " & "<COLOR=Red><B>" & objOutputScreen_get_RAZORPAY_PRO("errorMessage") & "</COLOR></B>", "RazorPAY", MessageBoxIcon.Warning)
                        CrCardTerminalIntegration = False
                        Exit Function
                    Else
                        Bp_Confirm("Runtime Error : " & "<COLOR=Red><B>" & API_Result & "</COLOR></B>", "RazorPAY", MessageBoxIcon.Warning)
                        CrCardTerminalIntegration = False
                        Exit Function
                    End If

                Case 5
                    Dim Url_App_Key As String = ""
                    Dim Url_Username As String = ""
                    Dim Url_Pwd As String = ""
                    Dim Url_Device_ID As String = ""
                    Dim API_Result As String = ""
                    Dim Status_Seconds As Integer = 0
                    Dim API_Flash_Screen As String = ""
                    ' Option 5 reads its username, password and key only through Get_Config_Value,
                    ' with no configured-variable override.
                    Url_Username = Get_Config_Value(15, 40)
                    Url_Pwd = Get_Config_Value(15, 41)
                    Url_App_Key = Get_Config_Value(15, 42)
                    Url_Device_ID = Config_Var_Card_Device_Value
                    ' The mode name is replaced by a numeric code, which VB stores back into the
                    ' String parameter. CARD becomes "1". UPI becomes whatever FlexDtlRow holds.
                    If ModeType = "CARD" Then ModeType = 1
                    If ModeType = "UPI" Then ModeType = FlexDtlRow

                    PBill_No = Format(Now, "yyyyMMddHHmmss") & "/" & Till_Name

                    API_Flash_Screen = "<FONT=verdana><SIZE=12><COLOR=Red><B>Please wait ...</B></COLOR></SIZE></FONT>"

                    Frm_Ob_Flash.Show_Flash_Msg(API_Flash_Screen, "PineLabs", MessageBoxIcon.Asterisk)

                    ' The amount is sent in hundredths: "250.50" gives 25050.
                    API_Result = Api_Post_PineLabs(Api_Pay_Code, PBill_No, CDbl(Integ_Amount) * 100, Url_App_Key, Url_Username, Url_Pwd, Url_Device_ID, ModeType)

                    If InStr(API_Result, "{") Then
                        Dim objOutputScreen_get_PineLabs_PRO = JsonConvert.DeserializeObject(API_Result)
                        ' Appending "" lets a missing ResponseCode become an empty string, and Val
                        ' of that is 0. So a reply without that key also counts as accepted.
                        If Val(objOutputScreen_get_PineLabs_PRO("ResponseCode") & "") = 0 Then
                            ' The reference ID from the first reply is what each later status call
                            ' uses.
                            Dim PlutusTransactionReferenceID As String = objOutputScreen_get_PineLabs_PRO("PlutusTransactionReferenceID")
                            Dim Get_ResponseCode As String = ""
                            System.Threading.Thread.Sleep(1000 * Status_Seconds)
                            Status_Seconds = 0
20:
                            API_Result = ""
                            API_Result = Api_Post_PineLabs_Status(Api_Status_Code, Url_App_Key, Url_Username, Url_Pwd, Url_Device_ID, PlutusTransactionReferenceID)
                            If InStr(API_Result, "{") Then
                                objOutputScreen_get_PineLabs_PRO = JsonConvert.DeserializeObject(API_Result)
                                ' The code is stored as a String. The Case values and the
                                ' comparisons below are numbers, so VB converts between them when
                                ' comparing.
                                Get_ResponseCode = objOutputScreen_get_PineLabs_PRO("ResponseCode")
                                Select Case Get_ResponseCode
                                    Case 1001
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><B>Request sent To device</B></SIZE></FONT>" & vbLf & "<SIZE=8><ALIGN=Right><COLOR=Red><B>Please wait ...</B></COLOR></ALIGN></SIZE>"
                                    Case 1052
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><B>" & objOutputScreen_get_PineLabs_PRO("ResponseMessage") & "</B></SIZE></FONT>" & vbLf & "<SIZE=8><ALIGN=Right><COLOR=Red><B>Please try again or cancel</B></COLOR></ALIGN></SIZE>"
                                    Case 1
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><B>" & objOutputScreen_get_PineLabs_PRO("ResponseMessage") & "</B></SIZE></FONT>" & vbLf & "<SIZE=8><ALIGN=Right><COLOR=Red><B>Please try again or cancel</B></COLOR></ALIGN></SIZE>"
                                    Case 0
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><B>Transaction Completed ...</B></SIZE></FONT>"
                                    Case Else
                                        API_Flash_Screen = "<FONT=verdana><SIZE=12><B>" & objOutputScreen_get_PineLabs_PRO("ResponseMessage") & "</B></SIZE></FONT>" & vbLf & "<SIZE=8><ALIGN=Right><COLOR=Red><B>Please try again or cancel</B></COLOR></ALIGN></SIZE>"

                                End Select
                                Frm_Ob_Flash.Show_Flash_Msg(API_Flash_Screen, "PineLabs", MessageBoxIcon.Asterisk)

                                ' Code 0 means completed, 1001 means keep polling, and every other
                                ' code shows the message and fails.
                                If Get_ResponseCode = 0 Then
                                    Dim Get_Name As String = ""
                                    Dim Get_Value As String = ""
                                    Dim Get_ApprovalCode As String = ""
                                    Dim Get_VoucherNo As String = ""
                                    Dim Get_Card_Holder As String = ""
                                    Dim Get_Card As String = ""
                                    ' TransactionData is a list of Tag/Value pairs. Tag names are
                                    ' matched without regard to case, and a repeated tag keeps its
                                    ' last value.
                                    For i = 0 To objOutputScreen_get_PineLabs_PRO("TransactionData").count - 1
                                        Get_Name = objOutputScreen_get_PineLabs_PRO("TransactionData")(i)("Tag")
                                        Get_Value = objOutputScreen_get_PineLabs_PRO("TransactionData")(i)("Value")
                                        ' The ApprovalCode tag is held in Get_VoucherNo and the
                                        ' BatchNumber tag in Get_ApprovalCode. Both Card Holder
                                        ' Name and Customer VPA fill the same holder variable, so
                                        ' a later tag overwrites an earlier one.
                                        If Get_Name.ToLower = "ApprovalCode".ToLower Then
                                            Get_VoucherNo = Get_Value
                                        ElseIf Get_Name.ToLower = "BatchNumber".ToLower Then
                                            Get_ApprovalCode = Get_Value
                                        ElseIf Get_Name.ToLower = "Card Holder Name".ToLower Then
                                            Get_Card_Holder = Get_Value
                                        ElseIf Get_Name.ToLower = "Customer VPA".ToLower Then
                                            Get_Card_Holder = Get_Value
                                        ElseIf Get_Name.ToLower = "Card Number".ToLower Then
                                            Get_Card = Get_Value
                                        End If
                                    Next
                                    With DgvCard_Denom
                                        ' The String ModeType is compared with the number 10. CARD
                                        ' was turned into "1" above, so card payments always take
                                        ' the Else branch.
                                        If ModeType.ToUpper = 10 Then
                                            .Item(1, 5).Value = Get_Card_Holder
                                            .Item(1, 0).Value = Get_ApprovalCode
                                            .Item(1, 1).Value = Get_VoucherNo
                                        Else
                                            .Item(1, 5).Value = Get_Card_Holder
                                            .Item(1, 0).Value = Get_VoucherNo
                                            ' This keeps the last four characters, e.g. a
                                            ' 16-character number ending "1234" gives
                                            ' "1234". A value shorter than four characters is
                                            ' kept whole.
                                            .Item(1, 1).Value = Strings.Right(Get_Card, 4)
                                        End If

                                    End With
                                    ' Return True skips the final assignment after the Select, but
                                    ' the Finally block still closes the flash box.
                                    Return True
                                ElseIf Get_ResponseCode = 1001 Then
                                Else
                                    Bp_Confirm(API_Flash_Screen, "PineLabs", MessageBoxIcon.Warning)
                                    CrCardTerminalIntegration = False
                                    Exit Function
                                End If

                            Else
                                Bp_Confirm("Runtime Error : " & "<COLOR=Red><B>" & API_Result & "</COLOR></B>", "PineLabs", MessageBoxIcon.Warning)
                                CrCardTerminalIntegration = False
                                Exit Function
                            End If
                            ' Same repaint step as the other poll loop before the next status
                            ' call.
                            Application.DoEvents()
                            GoTo 20
                        End If

                        ' Reached only when the first reply's ResponseCode is nonzero.
                        Bp_Confirm("Error Code : " & "<COLOR=Red><B>" & objOutputScreen_get_PineLabs_PRO("ResponseCode") & "</COLOR></B>" & vbCrLf & _
                                    "Error Message : " & "<COLOR=Red><B>" & objOutputScreen_get_PineLabs_PRO("ResponseMessage") & "</COLOR></B>", "PineLabs", MessageBoxIcon.Warning)
                        CrCardTerminalIntegration = False
                        Exit Function
                    Else
                        Bp_Confirm("Runtime Error : " & "<COLOR=Red><B>" & API_Result & "</COLOR></B>", "PineLabs", MessageBoxIcon.Warning)
                        CrCardTerminalIntegration = False
                        Exit Function
                    End If
            End Select
            ' Options 1 and 2 reach this line only after their grid update. Options 3 to 5 always
            ' leave earlier. An Integration_Option outside 1 to 5 also returns True without any
            ' terminal call.
            CrCardTerminalIntegration = True
        Catch ex As Exception
            ShowErrorMsg(Name, "CrCardTerminalIntegration", ex, "", MsgBoxStyle.Critical)
            CrCardTerminalIntegration = False
        Finally
            ' Only these options show the flash box, so only they close and dispose it.
            ' Exit_Screen is called first.
            If Integration_Option = 3 Or Integration_Option = 4 Then
                Frm_Ob_Flash.Exit_Screen(True)
                Frm_Ob_Flash.Close()
                Frm_Ob_Flash.Dispose()
            ElseIf Integration_Option = 5 Then
                Frm_Ob_Flash.Exit_Screen(True)
                Frm_Ob_Flash.Close()
                Frm_Ob_Flash.Dispose()
            End If
            ' Card_exe was created at declaration, so it exists on every path, even when option 1
            ' never started it.
            Card_exe.Dispose()
        End Try
    End Function
End Class
