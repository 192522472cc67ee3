' Stand-in for the card terminals' cloud APIs, RazorPay POS and Pine Labs (not the real services; a
' terminal is a payment service): a payment request (pay) is kept unpaid and its status (status) stays
' "sent to the device" until a test's own call marks it paid (admin/pay) or canceled (admin/cancel).
'   /razorpay/pay     {amount, ...} → {success, p2pRequestId}
'   /razorpay/status  {origP2pRequestId | p2pRequestId} → {success, messageCode, status, authCode, ...}
'   /pinelabs/pay     {Amount, ...} → {ResponseCode 0, PlutusTransactionReferenceID}
'   /pinelabs/status  {PlutusTransactionReferenceID} → {ResponseCode 1001 | 0 | 1052, ResponseMessage, TransactionData}
'   /<terminal>/admin/pay?id=&lt;id&gt; (no id: the newest unpaid), body: the card's fields (authCode,
'   cardLastFourDigit, customerName, rrNumber, tid for RazorPay; ApprovalCode, BatchNumber, Card Holder
'   Name, Card Number for Pine Labs); /<terminal>/admin/cancel?id=&lt;id&gt;.
Imports System.Collections.Specialized
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Module ModTerminals

    Public Function Serve(ByVal Terminal As String, ByVal Page As String, ByVal Body As String, ByVal Query As NameValueCollection) As String
        Dim Req As JObject = If(Body.TrimStart().StartsWith("{"), JObject.Parse(Body), New JObject)
        Dim Razor As Boolean = (Terminal = "razorpay")
        Select Case Page
            Case "pay"
                If Body.Trim() = "" Then Return If(Razor, "{""success"":false,""errorCode"":""BAD_REQUEST"",""errorMessage"":""Empty request""}", "{""ResponseCode"":1,""ResponseMessage"":""Empty request""}")
                Dim Record As New JObject From {{"request", Req}, {"state", "unpaid"}}
                Dim Id As String = CStr(Keep(Terminal, Record))
                Record("id") = Id
                If Razor Then Return New JObject From {{"success", True}, {"p2pRequestId", Id}}.ToString(Formatting.None)
                Return New JObject From {{"ResponseCode", 0}, {"ResponseMessage", "APPROVED"}, {"PlutusTransactionReferenceID", CLng(Id)}}.ToString(Formatting.None)
            Case "status"
                Dim Id As String = Str(If(Razor, If(Req("origP2pRequestId"), Req("p2pRequestId")), Req("PlutusTransactionReferenceID")))
                Dim Payment As JObject = Kept_Of(Terminal).FirstOrDefault(Function(P) Str(P("id")) = Id)
                If Razor Then
                    If Payment Is Nothing Then Return New JObject From {{"success", False}, {"messageCode", "P2P_STATUS_UNKNOWN"}, {"message", "No request " & Id}}.ToString(Formatting.None)
                    Dim Reply As New JObject From {{"success", True}, {"p2pRequestId", Id}, {"amount", Payment("request")("amount")}}
                    Select Case Str(Payment("state"))
                        Case "paid"
                            Reply("messageCode") = "P2P_DEVICE_TXN_DONE"
                            Reply("status") = "AUTHORIZED"
                            Reply.Merge(Payment("card"))
                        Case "canceled"
                            Reply("messageCode") = "P2P_DEVICE_CANCELED"
                            Reply("status") = "FAILED"
                        Case Else
                            Reply("messageCode") = "P2P_DEVICE_SENT"
                            Reply("status") = "PENDING"
                    End Select
                    Return Reply.ToString(Formatting.None)
                End If
                If Payment Is Nothing Then Return New JObject From {{"ResponseCode", 1}, {"ResponseMessage", "INVALID PLUTUS TXN REF ID"}}.ToString(Formatting.None)
                Select Case Str(Payment("state"))
                    Case "paid"
                        Dim Data As New JArray(CType(Payment("card"), JObject).Properties().Select(Function(P) New JObject From {{"Tag", P.Name}, {"Value", P.Value}}))
                        Return New JObject From {{"ResponseCode", 0}, {"ResponseMessage", "TXN APPROVED"}, {"TransactionData", Data}}.ToString(Formatting.None)
                    Case "canceled"
                        Return New JObject From {{"ResponseCode", 1052}, {"ResponseMessage", "TXN CANCELLED ON DEVICE"}}.ToString(Formatting.None)
                    Case Else
                        Return New JObject From {{"ResponseCode", 1001}, {"ResponseMessage", "TXN UPLOADED"}}.ToString(Formatting.None)
                End Select
            Case "admin/pay", "admin/cancel"
                Dim Id As String = Query("id") & ""
                Dim Payment As JObject = Kept_Of(Terminal).LastOrDefault(Function(P) If(Id = "", Str(P("state")) = "unpaid", Str(P("id")) = Id))
                If Payment Is Nothing Then Throw New KeyNotFoundException("No such payment")
                Payment("state") = If(Page = "admin/pay", "paid", "canceled")
                Payment("card") = Req
                Return Payment.ToString(Formatting.None)
            Case Else
                Throw New KeyNotFoundException("Not Found")
        End Select
    End Function

End Module
