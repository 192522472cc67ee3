' Exchanges loyalty data with the HQ CRM API. It fetches a customer's points into a DataTable,
' pushes a loyalty program with its detail and gift rows, and posts a redeem transaction. Each
' function builds JSON text by concatenation, posts it through SendRequest to an endpoint under
' MyApi.API_Crm_URL, and reads the response's "status". On status 0 it shows the error, offers to
' display the sent JSON, then throws into its own catch. So callers never see an exception: an
' empty string means success, and any other string is the error text.
Imports Newtonsoft.Json
Module mod_Hq_Update

    ''' <summary>
    ''' Dt is replaced only when status is 1; otherwise the caller's table is left as passed.
    ''' </summary>
    Public Function Get_HQ_Loyalty_Points(ByVal Cust_Code As Long, ByRef Dt As DataTable) As String
        Dim Err_Msg As String = ""
        Try

            Dim ShopID As String = ""
            Dim CustomerCode As String = ""
            Dim OrderJsonData As String = ""
            Dim OrderData As String = ""
            Dim SendData As Byte()
            Dim ResultJson As String = ""

            ' Mid from position 3 drops the first two characters of the license customer id, so
            ' "AB1234" is sent as "1234".
            ShopID = """shopid"":""" & Mid(MyLic.License_Customer_Id, 3) & """"

            ' The numeric code is sent quoted, as a JSON string such as "cust_code":"1001".
            CustomerCode = """cust_code"":""" & Cust_Code & """"

            OrderJsonData = "{" & ShopID & "," & CustomerCode & "}"

            SendData = System.Text.Encoding.UTF8.GetBytes(OrderJsonData)

            ResultJson = SendRequest(MyApi.API_Crm_URL & "get_loyalty_points.php", SendData, "application/json", "POST", New System.Windows.Forms.Label(), "")

            Dim JsonResponse As Object = JsonConvert.DeserializeObject(ResultJson)

            ' A missing or empty status reads as 0 and takes the error path. Any value other than
            ' 0 or 1 falls through both branches and is treated as success.
            If Val(JsonResponse("status") & "") = 1 Then

                Dt = Parse_API_Data_2_Table(JsonResponse, "hq_loy_points")

            ElseIf Val(JsonResponse("status") & "") = 0 Then

                Err_Msg = Parse_API_Error(JsonResponse)
                ' Reuses the shared Sql variable as marked-up dialog text, overwriting whatever
                ' query it held.
                Sql = "<FONT=Verdana><SIZE=8>" & Err_Msg & "</SIZE></FONT>"
                ' Choosing the second button, Show_Data, returns No and opens the request JSON in
                ' a multi-line input box for inspection.
                If Bp_Confirm(Sql, "Error", MessageBoxIcon.Error, 1, "&Ok", "&Show_Data") = MsgBoxResult.No Then
                    Bp_UserInput("Data", MessageBoxIcon.Information, "Header & Json", "Json : " & vbLf & OrderJsonData, True)
                End If
                ' Thrown only to reach the catch below, which turns the message into the return
                ' value.
                Throw New Exception(Err_Msg)
            End If
            Err_Msg = String.Empty
        Catch ex As Exception
            Err_Msg = ex.Message
        End Try
        Return Err_Msg
    End Function

    Public Function UpdateData_HQ_Loyalty(ByVal Code As Long) As String
        Dim Err_Msg As String = ""
        Dim ErrDescription As String = ""
        Dim ErrTitle As String = ""
        Dim ErrBoxStyle As MsgBoxStyle

        Try

            Dim OrderJsonData As String = ""
            Dim ResultJson As String = ""
            Dim ShopID As String = ""

            Dim Prg_JsonCustData As String = ""
            Dim DtlJsonCustData As String = ""
            Dim GiftJsonCustData As String = ""
            Dim JsonData As String = ""

            Dim SendData As Byte()

            '' Header Prg Master

            Sql = "Select * from Mast_LoyaltyPrg where LoyPrg_Code = " & Code
            ' Sql_2_Json output is spliced between commas inside one object, so each call must
            ' yield a bare "key": value member.
            Prg_JsonCustData = Sql_2_Json(Con, Sql, "Hq_Mast_LoylatyPrg", "head")

            Sql = "Select * from Mast_LoyaltyPrg_Dtl where LoyPrg_Code = " & Code
            DtlJsonCustData = Sql_2_Json(Con, Sql, "Hq_Mast_LoyaltyPrg_Dtl", "dtl")

            Sql = "Select * from Mast_LoyaltyPrg_Gift where LoyPrg_Code = " & Code
            GiftJsonCustData = Sql_2_Json(Con, Sql, "Hq_Mast_LoyaltyPrg_Gift", "gift")

            ShopID = """shopid"":""" & Mid(MyLic.License_Customer_Id, 3) & """"

            ' The result is one object with shopid, head, dtl and gift members, all keyed on the
            ' same LoyPrg_Code.
            JsonData = "{" & ShopID & "," & Prg_JsonCustData & "," & DtlJsonCustData & "," & GiftJsonCustData & "}"

            SendData = System.Text.Encoding.UTF8.GetBytes(JsonData)

            ResultJson = SendRequest(MyApi.API_Crm_URL & "update_loyalty_master.php", SendData, "application/json", "POST", New System.Windows.Forms.Label(), "")

            Dim JsonResponse As Object = JsonConvert.DeserializeObject(ResultJson)


            ' Success needs no action here; it simply falls through to clearing Err_Msg.
            If Val(JsonResponse("status") & "") = 1 Then

            ElseIf Val(JsonResponse("status") & "") = 0 Then

                ErrDescription = Parse_API_Error(JsonResponse)
                Sql = "<FONT=Verdana><SIZE=8>" & ErrDescription & "</SIZE></FONT>"
                If Bp_Confirm(Sql, "Error", MessageBoxIcon.Error, 1, "&Ok", "&Show_Data") = MsgBoxResult.No Then
                    Bp_UserInput("Data", MessageBoxIcon.Information, "Header & Json", "Json : " & vbLf & JsonData, True)
                End If
                Throw New Exception(ErrDescription)
            End If
            Err_Msg = String.Empty

        Catch ex As Exception
            Err_Msg = ex.Message
        End Try

        Return Err_Msg
    End Function

    ''' <summary>
    ''' Unlike the other two functions, the shop id comes from the caller, not the license. JsonData
    ''' must be one or more bare members without braces, because it is appended after plusminus.
    ''' </summary>
    Public Function Update_HQ_Loyalty_Redeem(ByVal Code As Long, ByVal RefCode As Long, ByVal PlusMinus As Integer, ByVal Cust_Code As Long, ByVal LoyaltyPrg_Date As DateTime, ByVal Ctr_Code As String, ByVal Prop_Voucher_Code As Integer, ByVal Shop_ID As String, ByVal JsonData As String) As String

        Dim Err_Msg As String = ""
        Dim ErrDescription As String = ""
        Dim ErrTitle As String = ""
        Dim ErrBoxStyle As MsgBoxStyle

        Try

            Dim OrderJsonData As String = ""
            Dim ResultJson As String = ""

            Dim JsonCustData As String = ""

            Dim SendData As Byte()

            JsonCustData = """shopid"":""" & Shop_ID & """"

            JsonCustData += ","

            JsonCustData += """hq_cust_code"":""" & Cust_Code & """"

            JsonCustData += ","

            JsonCustData += """tran_type"":""" & Prop_Voucher_Code & """"

            JsonCustData += ","

            ' Only the date part is sent; any time of day is dropped.
            JsonCustData += """tran_dt"":""" & Format(LoyaltyPrg_Date, "yyyy-MM-dd") & """"

            JsonCustData += ","

            JsonCustData += """tran_no"":""" & Code & """"

            JsonCustData += ","

            ' Example: RefCode 55, Ctr_Code "C1" and Shop_ID "1234" give "55/C11234", with no
            ' separator between counter and shop.
            JsonCustData += """tran_refno"":""" & RefCode & "/" & Ctr_Code & Shop_ID & """"

            JsonCustData += ","

            ' Sent as a quoted string, for example "-1", like every other value in this payload.
            JsonCustData += """plusminus"":""" & PlusMinus & """"

            OrderJsonData = "{" & JsonCustData & "," & JsonData & "}"

            SendData = System.Text.Encoding.UTF8.GetBytes(OrderJsonData)

            ResultJson = SendRequest(MyApi.API_Crm_URL & "update_loyalty_redeem_trans.php", SendData, "application/json", "POST", New System.Windows.Forms.Label(), "")

            Dim JsonResponse As Object = JsonConvert.DeserializeObject(ResultJson)

            If Val(JsonResponse("status") & "") = 1 Then

            ElseIf Val(JsonResponse("status") & "") = 0 Then

                ErrDescription = Parse_API_Error(JsonResponse)
                Sql = "<FONT=Verdana><SIZE=8>" & ErrDescription & "</SIZE></FONT>"
                If Bp_Confirm(Sql, "Error", MessageBoxIcon.Error, 1, "&Ok", "&Show_Data") = MsgBoxResult.No Then
                    Bp_UserInput("Data", MessageBoxIcon.Information, "Header & Json", "Json : " & vbLf & OrderJsonData, True)
                End If
                Throw New Exception(ErrDescription)
            End If

            Err_Msg = String.Empty

        Catch ex As Exception
            Err_Msg = ex.Message
        End Try
        Return Err_Msg
    End Function

End Module
