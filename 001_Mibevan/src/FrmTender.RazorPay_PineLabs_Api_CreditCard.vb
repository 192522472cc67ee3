' Sends payment and payment-status requests to the RazorPay and PineLabs card terminal services,
' and copies entered card details into the tender grid. Each of the four API functions follows the
' same path. It builds SQL with Get_Api_Url and fills a named table in the shared Con.Con_DataSet.
' It reads the URL, request type and content type from the first row, fills placeholders in every
' row's parameter value, and splits the rows into a body and a parameter list for SendRequest.
' Each function uses its own table name, removing it before the fill and again in Finally, so
' calls never see each other's rows. Set_CreditCardData validates the card panel, writes its
' values into fixed columns of the current DgvTender row and then recalculates totals.
#Region "Imports"
Imports System.Windows.Forms.DataVisualization.Charting
#End Region
Partial Public Class FrmTender
    Inherits System.Windows.Forms.Form

#Region "Novus Terminal"
    ''' <summary>
    ''' The result is what SendRequest returns. It is "" when no template rows exist or the URL is
    ''' blank, and the exception text when anything throws, so callers must tell these cases apart
    ''' by content. Sql is not a local, so assigning it overwrites a value visible outside this
    ''' method.
    ''' </summary>
    Private Function Api_Post_RazorPay(Tran_Temp_Code As String, Inv_No As String, Inv_Amt As String, Razor_AppKey As String, Razor_username As String, Razor_DeviceId As String, Rqazor_PayMode As String) As String
        Dim Dv_Trn As New DataView
        Dim Dv_Post_Req As New DataView
        Dim DvParas As New DataView
        Dim res As String
        Dim Parse_StrReq(,) As Object = New Object(0, 0) {}
        Dim Url As String
        Dim Req As String
        Dim Resp As String
        Dim Param As String
        Dim ClientSign As String
        Dim Contact_Number As String
        Dim i As Integer
        Try


            '********** Get Request & Respose XML Format
            Sql = Get_Api_Url(Tran_Temp_Code)
            ' Clearing the named table first keeps the view from picking up rows left under that
            ' name by an earlier call.
            Con.Remove_DataTable("RazorPay_Post_Api_Url", False)
            Con.Fill_DataSet(Sql, "RazorPay_Post_Api_Url", False)
            Dv_Post_Req = New DataView(Con.Con_DataSet.Tables("RazorPay_Post_Api_Url"), "", "", DataViewRowState.CurrentRows)
            ' No rows means nothing is configured for this template code. Returning here still
            ' runs Finally, so the table is removed.
            If (Dv_Post_Req.Count = 0) Then Return ""


            ' URL, request type and content type are taken only from the first row and later rows'
            ' copies are ignored. Appending "" turns a DBNull cell into an empty string before
            ' Trim.
            Url = Trim(Dv_Post_Req(0).Item("Api_Url") & "")
            Req = Trim(Dv_Post_Req(0).Item("Api_RequestType") & "")
            Resp = Trim(Dv_Post_Req(0).Item("Api_ContentType") & "")

            If Trim(Url) = "" Then Return ""


            ' The array has one row per template row and columns 0..2. Column 1 holds the key and
            ' column 2 the filled value; column 0 is not written.
            ReDim Parse_StrReq(Dv_Post_Req.Count - 1, 2)
            Dim Total_Point As String = ""
            Param = ""
            Dim Param_List As String = ""
            Dim Serial_No As String = ""
            Dim Barcode As String = ""
            Dim Item_Name As String = ""

            Dim Itm_TotalValue As Double = 0.0
            Dim Itm_Discount As Double = 0.0
            Dim Itm_VatPerc As Double = 0.0
            Dim Itm_VatValue As Double = 0.0

            Dim HsnCode As String = ""
            Dim Opt_Field As String = ""

            For i = 0 To Dv_Post_Req.Count - 1
                Parse_StrReq(i, 1) = Dv_Post_Req(i).Item("Api_Param_Key")
                Parse_StrReq(i, 2) = Dv_Post_Req(i).Item("Api_Param_Value")

                ' Placeholders are replaced literally in the value only, never in the key. A
                ' placeholder not listed here is sent unchanged.
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<appkey>>", Razor_AppKey)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<username>>", Razor_username)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<deviceid>>", Razor_DeviceId)

                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<paymode>>", Rqazor_PayMode)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<billrefno>>", Inv_No)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<amount>>", Inv_Amt)

                ' A value containing "}" goes into the body; everything else goes into Param_List.
                ' For example, body rows ("", "{a}") and ("x", "{b}") give "{a}&x={b}", since a
                ' blank key adds the bare value. Other rows ("appKey", "k1") and ("username",
                ' "u1") give "appKey=k1,username=u1".
                If InStr(Parse_StrReq(i, 2), "}") > 0 Then
                    If Param <> "" Then
                        Param = Param & "&"
                    End If
                    If Parse_StrReq(i, 1) <> "" Then
                        Param = Param & Parse_StrReq(i, 1) & "="
                    End If
                    Param = Param & Parse_StrReq(i, 2)

                Else
                    If Param_List <> "" Then
                        Param_List = Param_List & ","
                    End If
                    Param_List = Param_List & Parse_StrReq(i, 1) & "=" & Parse_StrReq(i, 2)
                End If
            Next

            ' The body is sent as UTF-8 bytes and the list as a comma-joined string. The Label
            ' passed is new and never added to the form, so nothing SendRequest writes to it is
            ' displayed.
            res = SendRequest(Url, System.Text.Encoding.UTF8.GetBytes(Param), Resp, Req, New Label, Param_List)
            Return res

        Catch ex As Exception
            ' Errors come back as the message text in place of a response rather than being
            ' raised.
            Return ex.Message
        Finally
            ' This runs on every exit, including the early empty returns, so the shared DataSet
            ' never keeps this table between calls.
            Con.Remove_DataTable("RazorPay_Post_Api_Url", False)
            Dv_Post_Req.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Status query for RazorPay. Only app key, username and the caller-supplied request id are
    ''' substituted. It uses its own table name so it cannot disturb the payment call's table.
    ''' </summary>
    Private Function Api_Post_RazorPay_Status(Tran_Temp_Code As String, Razor_AppKey As String, Razor_username As String, Razor_ReqId As String) As String
        Dim Dv_Trn As New DataView
        Dim Dv_Post_Req As New DataView
        Dim DvParas As New DataView
        Dim res As String
        Dim Parse_StrReq(,) As Object = New Object(0, 0) {}
        Dim Url As String
        Dim Req As String
        Dim Resp As String
        Dim Param As String
        Dim ClientSign As String
        Dim Contact_Number As String
        Dim i As Integer
        Try


            '********** Get Request & Respose XML Format
            Sql = Get_Api_Url(Tran_Temp_Code)
            Con.Remove_DataTable("RazorPayStatus_Post_Api_Url", False)
            Con.Fill_DataSet(Sql, "RazorPayStatus_Post_Api_Url", False)
            Dv_Post_Req = New DataView(Con.Con_DataSet.Tables("RazorPayStatus_Post_Api_Url"), "", "", DataViewRowState.CurrentRows)
            ' The empty result here looks the same as a blank URL below; the caller gets "" in
            ' both cases.
            If (Dv_Post_Req.Count = 0) Then Return ""


            Url = Trim(Dv_Post_Req(0).Item("Api_Url") & "")
            Req = Trim(Dv_Post_Req(0).Item("Api_RequestType") & "")
            Resp = Trim(Dv_Post_Req(0).Item("Api_ContentType") & "")

            If Trim(Url) = "" Then Return ""


            ReDim Parse_StrReq(Dv_Post_Req.Count - 1, 2)
            Dim Total_Point As String = ""
            Param = ""
            Dim Param_List As String = ""
            Dim Serial_No As String = ""
            Dim Barcode As String = ""
            Dim Item_Name As String = ""

            Dim Itm_TotalValue As Double = 0.0
            Dim Itm_Discount As Double = 0.0
            Dim Itm_VatPerc As Double = 0.0
            Dim Itm_VatValue As Double = 0.0

            Dim HsnCode As String = ""
            Dim Opt_Field As String = ""

            ' Same split rule as the payment call: values containing "}" form the "&"-joined body,
            ' and all others form the comma list.
            For i = 0 To Dv_Post_Req.Count - 1
                Parse_StrReq(i, 1) = Dv_Post_Req(i).Item("Api_Param_Key")
                Parse_StrReq(i, 2) = Dv_Post_Req(i).Item("Api_Param_Value")

                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<appkey>>", Razor_AppKey)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<username>>", Razor_username)
                ' Any <<amount>>, <<billrefno>>, <<paymode>> or <<deviceid>> left in a status
                ' template is not replaced here and is sent as literal text.
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<requestid>>", Razor_ReqId)

                If InStr(Parse_StrReq(i, 2), "}") > 0 Then
                    If Param <> "" Then
                        Param = Param & "&"
                    End If
                    If Parse_StrReq(i, 1) <> "" Then
                        Param = Param & Parse_StrReq(i, 1) & "="
                    End If
                    Param = Param & Parse_StrReq(i, 2)

                Else
                    If Param_List <> "" Then
                        Param_List = Param_List & ","
                    End If
                    Param_List = Param_List & Parse_StrReq(i, 1) & "=" & Parse_StrReq(i, 2)
                End If
            Next

            ' Same request path as the payment call, with the same empty-string and
            ' exception-message results.
            res = SendRequest(Url, System.Text.Encoding.UTF8.GetBytes(Param), Resp, Req, New Label, Param_List)
            Return res

        Catch ex As Exception
            Return ex.Message
        Finally
            ' Removing the status table here keeps repeated status calls from accumulating rows in
            ' the shared DataSet.
            Con.Remove_DataTable("RazorPayStatus_Post_Api_Url", False)
            Dv_Post_Req.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' PineLabs payment request. It differs from the RazorPay one by substituting merchant id and
    ''' merchant POS code and by having no username. The Rqazor_PayMode argument fills
    ''' &lt;&lt;paymode&gt;&gt;.
    ''' </summary>
    Private Function Api_Post_PineLabs(Tran_Temp_Code As String, Inv_No As String, Inv_Amt As String, Pine_AppKey As String, Pine_merchantid As String, Pine_merchantposcode As String, Pine_DeviceId As String, Rqazor_PayMode As String) As String
        Dim Dv_Trn As New DataView
        Dim Dv_Post_Req As New DataView
        Dim DvParas As New DataView
        Dim res As String
        Dim Parse_StrReq(,) As Object = New Object(0, 0) {}
        Dim Url As String
        Dim Req As String
        Dim Resp As String
        Dim Param As String
        Dim ClientSign As String
        Dim Contact_Number As String
        Dim i As Integer
        Try


            '********** Get Request & Respose XML Format
            Sql = Get_Api_Url(Tran_Temp_Code)
            Con.Remove_DataTable("PinePay_Post_Api_Url", False)
            Con.Fill_DataSet(Sql, "PinePay_Post_Api_Url", False)
            Dv_Post_Req = New DataView(Con.Con_DataSet.Tables("PinePay_Post_Api_Url"), "", "", DataViewRowState.CurrentRows)
            ' An empty template returns "" before any placeholder work; Finally still clears
            ' PinePay_Post_Api_Url.
            If (Dv_Post_Req.Count = 0) Then Return ""


            Url = Trim(Dv_Post_Req(0).Item("Api_Url") & "")
            Req = Trim(Dv_Post_Req(0).Item("Api_RequestType") & "")
            Resp = Trim(Dv_Post_Req(0).Item("Api_ContentType") & "")

            If Trim(Url) = "" Then Return ""


            ReDim Parse_StrReq(Dv_Post_Req.Count - 1, 2)
            Dim Total_Point As String = ""
            Param = ""
            Dim Param_List As String = ""
            Dim Serial_No As String = ""
            Dim Barcode As String = ""
            Dim Item_Name As String = ""

            Dim Itm_TotalValue As Double = 0.0
            Dim Itm_Discount As Double = 0.0
            Dim Itm_VatPerc As Double = 0.0
            Dim Itm_VatValue As Double = 0.0

            Dim HsnCode As String = ""
            Dim Opt_Field As String = ""

            For i = 0 To Dv_Post_Req.Count - 1
                Parse_StrReq(i, 1) = Dv_Post_Req(i).Item("Api_Param_Key")
                Parse_StrReq(i, 2) = Dv_Post_Req(i).Item("Api_Param_Value")

                ' Substitution order matters only if a substituted value itself contains a later
                ' placeholder text, which would then be replaced too.
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<appkey>>", Pine_AppKey)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<merchantid>>", Pine_merchantid)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<merchantposcode>>", Pine_merchantposcode)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<deviceid>>", Pine_DeviceId)

                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<paymode>>", Rqazor_PayMode)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<billrefno>>", Inv_No)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<amount>>", Inv_Amt)
                ' A row is placed in the body or the list purely by whether its filled value
                ' contains "}".
                If InStr(Parse_StrReq(i, 2), "}") > 0 Then
                    If Param <> "" Then
                        Param = Param & "&"
                    End If
                    If Parse_StrReq(i, 1) <> "" Then
                        Param = Param & Parse_StrReq(i, 1) & "="
                    End If
                    Param = Param & Parse_StrReq(i, 2)

                Else
                    If Param_List <> "" Then
                        Param_List = Param_List & ","
                    End If
                    Param_List = Param_List & Parse_StrReq(i, 1) & "=" & Parse_StrReq(i, 2)
                End If
            Next

            ' Inv_Amt is inserted exactly as the caller formatted it; no numeric formatting
            ' happens here.
            res = SendRequest(Url, System.Text.Encoding.UTF8.GetBytes(Param), Resp, Req, New Label, Param_List)
            Return res

        Catch ex As Exception
            Return ex.Message
        Finally
            Con.Remove_DataTable("PinePay_Post_Api_Url", False)
            Dv_Post_Req.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' PineLabs status query. Unlike the RazorPay status call, it also substitutes merchant id, POS
    ''' code and device id alongside the request id.
    ''' </summary>
    Private Function Api_Post_PineLabs_Status(Tran_Temp_Code As String, Pine_AppKey As String, Pine_merchantid As String, Pine_merchantposcode As String, Pine_DeviceId As String, Pine_ReqId As String) As String
        Dim Dv_Trn As New DataView
        Dim Dv_Post_Req As New DataView
        Dim DvParas As New DataView
        Dim res As String
        Dim Parse_StrReq(,) As Object = New Object(0, 0) {}
        Dim Url As String
        Dim Req As String
        Dim Resp As String
        Dim Param As String
        Dim ClientSign As String
        Dim Contact_Number As String
        Dim i As Integer
        Try


            '********** Get Request & Respose XML Format
            Sql = Get_Api_Url(Tran_Temp_Code)
            Con.Remove_DataTable("PinePayStatus_Post_Api_Url", False)
            Con.Fill_DataSet(Sql, "PinePayStatus_Post_Api_Url", False)
            Dv_Post_Req = New DataView(Con.Con_DataSet.Tables("PinePayStatus_Post_Api_Url"), "", "", DataViewRowState.CurrentRows)
            ' An empty result here cannot be told apart from a blank URL or an empty service
            ' reply.
            If (Dv_Post_Req.Count = 0) Then Return ""


            Url = Trim(Dv_Post_Req(0).Item("Api_Url") & "")
            Req = Trim(Dv_Post_Req(0).Item("Api_RequestType") & "")
            Resp = Trim(Dv_Post_Req(0).Item("Api_ContentType") & "")

            If Trim(Url) = "" Then Return ""


            ReDim Parse_StrReq(Dv_Post_Req.Count - 1, 2)
            Dim Total_Point As String = ""
            Param = ""
            Dim Param_List As String = ""
            Dim Serial_No As String = ""
            Dim Barcode As String = ""
            Dim Item_Name As String = ""

            Dim Itm_TotalValue As Double = 0.0
            Dim Itm_Discount As Double = 0.0
            Dim Itm_VatPerc As Double = 0.0
            Dim Itm_VatValue As Double = 0.0

            Dim HsnCode As String = ""
            Dim Opt_Field As String = ""

            For i = 0 To Dv_Post_Req.Count - 1
                Parse_StrReq(i, 1) = Dv_Post_Req(i).Item("Api_Param_Key")
                Parse_StrReq(i, 2) = Dv_Post_Req(i).Item("Api_Param_Value")

                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<appkey>>", Pine_AppKey)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<merchantid>>", Pine_merchantid)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<merchantposcode>>", Pine_merchantposcode)
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<deviceid>>", Pine_DeviceId)
                ' The request id is the only per-transaction value in this call; the rest are
                ' terminal settings.
                Parse_StrReq(i, 2) = Replace(Parse_StrReq(i, 2), "<<requestid>>", Pine_ReqId)

                If InStr(Parse_StrReq(i, 2), "}") > 0 Then
                    If Param <> "" Then
                        Param = Param & "&"
                    End If
                    If Parse_StrReq(i, 1) <> "" Then
                        Param = Param & Parse_StrReq(i, 1) & "="
                    End If
                    Param = Param & Parse_StrReq(i, 2)

                Else
                    If Param_List <> "" Then
                        Param_List = Param_List & ","
                    End If
                    Param_List = Param_List & Parse_StrReq(i, 1) & "=" & Parse_StrReq(i, 2)
                End If
            Next

            ' Both the body and the list are built from this status template's rows only.
            res = SendRequest(Url, System.Text.Encoding.UTF8.GetBytes(Param), Resp, Req, New Label, Param_List)
            Return res

        Catch ex As Exception
            Return ex.Message
        Finally
            ' Cleared on every exit path so the next status poll refills from scratch.
            Con.Remove_DataTable("PinePayStatus_Post_Api_Url", False)
            Dv_Post_Req.Dispose()
        End Try
    End Function

#End Region

#Region "CreditCard Create"

    ''' <summary>
    ''' Returns False when validation fails or an exception occurs, after showing the error.
    ''' Otherwise it returns True, including when the amount is zero.
    ''' </summary>
    Private Function Set_CreditCardData() As Boolean
        Try
            Set_CreditCardData = True
            ' Nothing in the grid changes when validation fails, because the function exits before
            ' the With block.
            If Validate_CreditCardData() = False Then Set_CreditCardData = False : Exit Function
            With DgvTender
                ' Val reads leading numeric text and yields 0 otherwise, for example "abc" gives 0
                ' and "12.5x" gives 12.5.
                Dim Amount As Double : Amount = Val(TxtCardAmount.Text)
                ' Columns 17, 1, 14 and 16 are blanked first, so a zero amount leaves them empty
                ' instead of holding a previous card entry. Columns 3, 22, 15 and 11–13 and 23–25
                ' are not cleared, so on zero they keep earlier values.
                .Item(17, .CurrentRow.Index).Value = "" : 'chq_no
                .Item(1, .CurrentRow.Index).Value = "" : ' chequedate
                .Item(14, .CurrentRow.Index).Value = "" : ' Tenderamt
                .Item(16, .CurrentRow.Index).Value = "" : ' chequedate
                If Amount <> 0 Then
                    ' The same card amount goes into both column 17 and column 14, while column 1
                    ' gets the card total from TxtCardTotal.
                    .Item(17, .CurrentRow.Index).Value = Format(Amount, Format_AmtWithPaise) : 'chq_no
                    .Item(1, .CurrentRow.Index).Value = Format(Val(TxtCardTotal.Text), Format_AmtWithPaise) : ' chequedate card total value as per 2022-23
                    .Item(14, .CurrentRow.Index).Value = Format(Amount, Format_AmtWithPaise) : ' Tenderamt
                    ' The account id comes from the Tag of TxtCardAc and its display text from
                    ' Text. A Tag that is empty or non-numeric gives 0.
                    .Item(3, .CurrentRow.Index).Value = Val(TxtCardAc.Tag)
                    .Item(22, .CurrentRow.Index).Value = TxtCardAc.Text
                    ' One decimal place: 2 becomes "2.0" and 2.46 becomes "2.5".
                    .Item(15, .CurrentRow.Index).Value = Format(Val(TxtCardSrChrgPerc.Text), "#0.0") ' trType
                    .Item(16, .CurrentRow.Index).Value = Format(Val(TxtCardSrChrgAmt.Text), Format_AmtWithPaise) ' chequedate 

                    ' This reads rows 0–5 of column 1 in DgvCard_Denom by fixed position. Fewer
                    ' rows or a reordered grid throws or misplaces values; a throw lands in Catch
                    ' and returns False.
                    .Item(11, .CurrentRow.Index).Value = DgvCard_Denom.Item(1, 5).Value ' CardPcNo  : Type of card
                    .Item(25, .CurrentRow.Index).Value = DgvCard_Denom.Item(1, 3).Value ' Auth_code (Batch no)
                    .Item(13, .CurrentRow.Index).Value = DgvCard_Denom.Item(1, 0).Value ' CardNo  : Date
                    .Item(12, .CurrentRow.Index).Value = DgvCard_Denom.Item(1, 4).Value ' User_Ref ( card holder name)
                    .Item(23, .CurrentRow.Index).Value = DgvCard_Denom.Item(1, 1).Value  ' Merchantnm ( User name)
                    .Item(24, .CurrentRow.Index).Value = DgvCard_Denom.Item(1, 2).Value  ' Terminal Id
                End If
            End With
            ' Totals are recalculated even when the amount was zero, so they reflect the cleared
            ' row.
            CalcTotal(0)
        Catch ex As Exception
            ' Any failure, including a missing CurrentRow on DgvTender, returns False after the
            ' error is shown.
            Set_CreditCardData = False
            ShowErrorMsg(Me.Name, "Set_CreditCardData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function


#End Region

End Class
