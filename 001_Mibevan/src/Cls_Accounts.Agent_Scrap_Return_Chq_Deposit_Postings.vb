' Turns saved agent payments, agent sales commissions, scrap returns and cheque deposits into
' accounting vouchers. Each Process_ method loads its rows into a named table of Con_DataSet. It
' then builds a comma-separated ledger list and a matching amount list and hands both to
' Post_Voucher_Lists, which fills the shared Voucher_Tran and posts it through Con.
' Prop_Acc_Tran_No is shared state: three methods read it as their key, Post_Voucher_Lists records
' it as the voucher's transaction number, and Process_Agent_OutStanding overwrites it before
' posting. Each method returns an empty string on success or when there is nothing to post, and
' error text otherwise.
Partial Public Class Cls_Accounts

#Region "Agent, scrap return and cheque deposit postings"
    ''' <summary>
    ''' Posts one voucher from parallel ledger and amount lists (as Process_Dist_Payment does) and
    ''' advances the voucher counter only when it posts. Returns the voucher number through VNo.
    ''' </summary>
    Private Function Post_Voucher_Lists(ByVal VDate As Date, ByVal VType As Integer, ByVal VRefNo As Long, ByVal Ledger_List As String, ByVal Amt_List As String,
                                        ByVal Ledger_Plus As Long, ByVal Ledger_Minus As Long, ByVal Remarks As String, ByVal ChqNo As String, ByVal ChqDate As String,
                                        ByVal Comp As Integer, ByVal Loca As Integer, ByVal UserId As String, ByVal CtrCode As String, ByRef VNo As Long) As String
        ' The number is read first and written back by Set_RefNum only after Post_AccVoucher
        ' reports no error, so a failed post leaves the stored counter where it was.
        VNo = Get_RefNum("Voucher Transaction", True)
        With Voucher_Tran
            .Voucher_No = VNo
            ' Every voucher posted here carries serial 1; its individual legs travel in the two
            ' list fields instead of separate serial rows.
            .Voucher_SNo = 1
            .Voucher_Date = VDate
            .Voucher_Tran_Type = VType
            ' The transaction number comes from the shared Prop_Acc_Tran_No rather than a
            ' parameter, so a caller must set that property before calling.
            .Voucher_Tran_No = Prop_Acc_Tran_No
            .Voucher_RefNo = VRefNo
            .Voucher_Ledger_Code_List = Ledger_List
            .Voucher_Amt_List = Amt_List
            .Voucher_Opp_Ledger_Code_Plus = Ledger_Plus
            .Voucher_Opp_Ledger_Code_Minus = Ledger_Minus
            .Voucher_DefEntry_Status = Voucher_Entry_Type.Auto_Mode
            .Voucher_Remarks = Remarks
            ' Cheque details are kept only when there is a number and the date text parses;
            ' otherwise the voucher gets 1900-01-01 and a blank number. For example, ChqNo "123"
            ' with an empty ChqDate takes the Else branch.
            If ChqNo <> "" And IsDate(ChqDate) Then
                .Voucher_ChequeDate = CDate(ChqDate)
                .Voucher_ChequeNumber = ChqNo
            Else
                .Voucher_ChequeDate = CDate("1900-01-01")
                .Voucher_ChequeNumber = ""
            End If
            .Voucher_Comp_Code = Comp
            .Voucher_Loca_Code = Loca
            .Voucher_User_ID = UserId
            .Voucher_Ctr_Code = CtrCode
            ' On an error the function returns early, before Set_RefNum, though VNo already holds
            ' the number that was read.
            Dim ErrorMsg As String = .Post_AccVoucher(Con)
            If ErrorMsg <> "" Then Return ErrorMsg
        End With
        Set_RefNum("Voucher Transaction", VNo)
        Return String.Empty
    End Function

    ''' <summary>
    ''' Posts the agent payment Prop_Acc_Tran_No (Out_Agent with its Tran_Paym_Dtl tenders) as
    ''' Process_Dist_Payment does for a distributor: agent ledger against each tender ledger.
    ''' </summary>
    Private Function Process_Agent_Payment() As Object
        Dim Dv As New DataView
        Try
            ' The table is dropped before filling so rows left from an earlier call cannot mix
            ' into this one.
            Con.Remove_DataTable("Acc_Agent_Payment", False)
            ' The left outer join keeps the agent row even when it has no tender rows; that row
            ' then yields tender ledger 0 and amount 0 through Val and isnull.
            Con.Fill_DataSet_Params("Select o.Out_Agent_Code, o.Out_Date, o.Out_Ref_No, o.Out_Ref_Amt, o.Out_Dis_Amt, o.Out_Tran_Type, o.Out_Paym_Ref_Name, o.Out_Comp, o.Out_Loca, o.User_Id, o.Ctr_Code," &
                                    " p.Bill_Paym_Ledger, p.Bill_Paym_Ref_Number, p.Bill_Paym_Ref_Date, isnull(p.Bill_Paym_Amount, 0) As Bill_Paym_Amount" &
                                    " from Out_Agent o left outer join Tran_Paym_Dtl p on p.Bill_Paym_Tran_No = o.Out_No and p.Bill_Paym_Tran_Type = o.Out_Tran_Type" &
                                    " where o.Out_No = @P0", "Acc_Agent_Payment", Val(Prop_Acc_Tran_No))
            Dv = New DataView(Con_DataSet.Tables("Acc_Agent_Payment"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Return String.Empty
            ' The agent ledger opens both lists with the full Out_Ref_Amt, and each tender row
            ' appends one leg. Refs 1000 with tenders 600 and 400 give ledgers "agent,L1,L2" and
            ' amounts "1000,600,400".
            Dim Agent_Ledger As Long = Val(Dv(0)("Out_Agent_Code") & "")
            Dim Ledger_List As String = Agent_Ledger, Amt_List As String = Val(Dv(0)("Out_Ref_Amt") & "")
            For i As Integer = 0 To Dv.Count - 1
                Ledger_List &= "," & Val(Dv(i)("Bill_Paym_Ledger") & "")
                Amt_List &= "," & Val(Dv(i)("Bill_Paym_Amount") & "")
            Next
            ' A non-zero discount appends the fixed ledger 10000006 with the discount amount as
            ' one more leg.
            If Val(Dv(0)("Out_Dis_Amt") & "") <> 0 Then
                Ledger_List &= "," & 10000006
                Amt_List &= "," & Val(Dv(0)("Out_Dis_Amt") & "")
            End If
            Dim VNo As Long
            ' Cheque number, cheque date and the minus ledger are all taken from the first tender
            ' row only.
            Dim ChqNo As String = Dv(0)("Bill_Paym_Ref_Number") & ""
            Dim ErrorMsg As String = Post_Voucher_Lists(Dv(0)("Out_Date"), Val(Dv(0)("Out_Tran_Type") & ""), Val(Dv(0)("Out_Ref_No") & ""), Ledger_List, Amt_List,
                                                        Agent_Ledger, Val(Dv(0)("Bill_Paym_Ledger") & ""), Dv(0)("Out_Paym_Ref_Name") & "", ChqNo, Dv(0)("Bill_Paym_Ref_Date") & "",
                                                        Val(Dv(0)("Out_Comp") & ""), Val(Dv(0)("Out_Loca") & ""), Dv(0)("User_Id") & "", Dv(0)("Ctr_Code") & "", VNo)
            If ErrorMsg <> "" Then Return ErrorMsg
            ' Stamping the voucher number on the agent payment links it to the voucher just
            ' posted.
            Con.Execute_Params("Update Out_Agent set Out_AccVouc_No = @P0 where Out_No = @P1", VNo, Val(Prop_Acc_Tran_No))
            ' The matching cheque leaf of the first tender ledger is marked with status 1, the
            ' voucher and the agent; only rows with Chq_Book_No above 0 are touched.
            If ChqNo <> "" Then Con.Execute_Params("Update Tran_ChqBook_Dtl set Chq_Vouch_No = @P0, Chq_Status = 1, Chq_Party_code = @P1 where Chq_Ledger = @P2 and Chq_No = @P3 and Chq_Book_No > 0",
                                                   VNo, Agent_Ledger, Val(Dv(0)("Bill_Paym_Ledger") & ""), ChqNo)
            Return String.Empty
        Catch ex As Exception
            ' Exceptions are turned into their message so callers see the same string contract as
            ' a posting error.
            Return ex.Message
        Finally
            ' Finally also runs after the early returns, so the working table is removed on every
            ' path.
            Dv.Dispose()
            Con.Remove_DataTable("Acc_Agent_Payment", False)
        End Try
    End Function

    ''' <summary>
    ''' Posts the agent commission of sales bill Bill_No (Tran_Sales_Head_Agent.Bill_Comm_Amt) as
    ''' an outstanding: the "Agent Commission" expense ledger against the agent, and stamps the
    ''' voucher number on the agent row (Process_Sales picks the rows with Bill_AccVouc_No 0).
    ''' </summary>
    Private Function Process_Agent_OutStanding(ByVal Bill_No As Long) As String
        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Acc_Sales_Agent", False)
            Con.Fill_DataSet_Params("Select a.Bill_Agent_Code, a.Bill_Comm_Amt, h.Bill_Date, h.Bill_Type, h.Bill_Comp, h.Bill_Loca, h.User_Id, h.Ctr_Code" &
                                    " from Tran_Sales_Head_Agent a inner join Tran_Sales_Head h on h.Bill_No = a.Bill_No where a.Bill_No = @P0", "Acc_Sales_Agent", Bill_No)
            Dv = New DataView(Con_DataSet.Tables("Acc_Sales_Agent"), "", "", DataViewRowState.CurrentRows)
            ' With no agent row or a zero commission nothing is posted and Bill_AccVouc_No keeps
            ' its current value.
            If Dv.Count = 0 OrElse Val(Dv(0)("Bill_Comm_Amt") & "") = 0 Then Return String.Empty
            Dim Agent_Ledger As Long = Val(Dv(0)("Bill_Agent_Code") & "")
            Dim Comm_Ledger As Long = Get_Ledger_Code("Agent Commission", "-5")
            Dim Comm_Amt As Double = Val(Dv(0)("Bill_Comm_Amt") & "")
            Dim VNo As Long
            ' Overwriting the shared property makes Post_Voucher_Lists record the bill as the
            ' transaction number; the previous value is lost to later callers.
            Prop_Acc_Tran_No = Bill_No
            ' The two legs cancel out: a commission of 250 gives ledgers "commission,agent" and
            ' amounts "250,-250".
            Dim ErrorMsg As String = Post_Voucher_Lists(Dv(0)("Bill_Date"), ClsTransaction.Transaction.Nt_Agent_Payment, Bill_No, Comm_Ledger & "," & Agent_Ledger, Comm_Amt & "," & Comm_Amt * -1,
                                                        Agent_Ledger, Comm_Ledger, "Agent commission, bill " & Bill_No, "", "",
                                                        Val(Dv(0)("Bill_Comp") & ""), Val(Dv(0)("Bill_Loca") & ""), Dv(0)("User_Id") & "", Dv(0)("Ctr_Code") & "", VNo)
            If ErrorMsg <> "" Then Return ErrorMsg
            ' Writing the voucher number on the agent row marks this commission as posted.
            Con.Execute_Params("Update Tran_Sales_Head_Agent set Bill_AccVouc_No = @P0 where Bill_No = @P1", VNo, Bill_No)
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        Finally
            Dv.Dispose()
            Con.Remove_DataTable("Acc_Sales_Agent", False)
        End Try
    End Function

    ''' <summary>
    ''' Posts the scrap return Prop_Acc_Tran_No (Tran_ScrapRet_Head): its basic value to the
    ''' "Scrap Return" ledger, its tax to the GST ledgers as Process_Sales_Return names them, and
    ''' the net amount to the customer (or cash when there is none).
    ''' </summary>
    Private Function Process_Scrap_Return() As Object
        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Acc_Scrap_Return", False)
            ' Grouping by the header columns and the tax rate returns one row per rate, each
            ' repeating the header values. Basic_Amt is net minus tax, summed per rate. The inner
            ' join returns nothing for a return without detail rows.
            Con.Fill_DataSet_Params("Select h.ScrRet_Date, h.ScrRet_Ref_No, h.ScrRet_Bill_Type, h.ScrRet_Cust_Code, h.ScrRet_Net_Amt, h.ScrRet_Round_Off_Amt, h.ScrRet_Comp, h.ScrRet_Loca, h.User_Id, h.Ctr_Code," &
                                    " isnull(d.ScrRet_Vat_Perc, 0) As ScrRet_Vat_Perc, sum(d.ScrRet_Net_Amt - isnull(d.ScrRet_Vat_Amt, 0)) As Basic_Amt, sum(isnull(d.ScrRet_Vat_Amt, 0)) As Vat_Amt" &
                                    " from Tran_ScrapRet_Head h inner join Tran_ScrapRet_Dtl d on d.ScrRet_No = h.ScrRet_No where h.ScrRet_No = @P0" &
                                    " group by h.ScrRet_Date, h.ScrRet_Ref_No, h.ScrRet_Bill_Type, h.ScrRet_Cust_Code, h.ScrRet_Net_Amt, h.ScrRet_Round_Off_Amt, h.ScrRet_Comp, h.ScrRet_Loca, h.User_Id, h.Ctr_Code, isnull(d.ScrRet_Vat_Perc, 0)",
                                    "Acc_Scrap_Return", Val(Prop_Acc_Tran_No))
            Dv = New DataView(Con_DataSet.Tables("Acc_Scrap_Return"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Return String.Empty
            Dim Party_Ledger As Long = Val(Dv(0)("ScrRet_Cust_Code") & "")
            ' A return with no customer code is settled against the cash ledger.
            If Party_Ledger = 0 Then Party_Ledger = Get_Ledger_Code("Cash", "-3")
            Dim Scrap_Ledger As Long = Get_Ledger_Code("Scrap Return", "-15")
            ' The party leg is the header net amount negated; the per-rate basic and tax legs that
            ' follow carry the opposite sign.
            Dim Ledger_List As String = Party_Ledger, Amt_List As String = Val(Dv(0)("ScrRet_Net_Amt") & "") * -1
            For i As Integer = 0 To Dv.Count - 1
                ' The scrap ledger is appended once per rate row, so several rates give several
                ' scrap legs.
                Ledger_List &= "," & Scrap_Ledger
                Amt_List &= "," & Val(Dv(i)("Basic_Amt") & "")
                Dim Perc As Double = Val(Dv(i)("ScrRet_Vat_Perc") & ""), Vat As Double = Val(Dv(i)("Vat_Amt") & "")
                ' Tax legs are added only for a positive rate with non-zero tax. Bill type 2 posts
                ' the whole tax to IGST; any other type splits it. Rate 18 with tax 90 gives "SGST
                ' - 9%" and "CGST - 9%", 45 each.
                If Perc > 0 And Vat <> 0 Then
                    If Val(Dv(i)("ScrRet_Bill_Type") & "") = 2 Then
                        Ledger_List &= "," & Get_Ledger_Code("IGST - " & Perc & "%", "-30")
                        Amt_List &= "," & Vat
                    Else
                        Ledger_List &= "," & Get_Ledger_Code("SGST - " & Perc / 2 & "%", "-30") & "," & Get_Ledger_Code("CGST - " & Perc / 2 & "%", "-30")
                        Amt_List &= "," & Vat / 2 & "," & Vat / 2
                    End If
                End If
            Next
            ' A non-zero round-off adds one more leg so the list reflects the header's rounding.
            If Val(Dv(0)("ScrRet_Round_Off_Amt") & "") <> 0 Then
                Ledger_List &= "," & Get_Ledger_Code("Sales RoundOff", "-9")
                Amt_List &= "," & Val(Dv(0)("ScrRet_Round_Off_Amt") & "")
            End If
            Dim VNo As Long
            Dim ErrorMsg As String = Post_Voucher_Lists(Dv(0)("ScrRet_Date"), ClsTransaction.Transaction.Nt_Scrap_Return, Val(Dv(0)("ScrRet_Ref_No") & ""), Ledger_List, Amt_List,
                                                        Scrap_Ledger, Party_Ledger, "Scrap Return", "", "",
                                                        Val(Dv(0)("ScrRet_Comp") & ""), Val(Dv(0)("ScrRet_Loca") & ""), Dv(0)("User_Id") & "", Dv(0)("Ctr_Code") & "", VNo)
            If ErrorMsg <> "" Then Return ErrorMsg
            ' The voucher number is written back on the scrap return header once posting succeeds.
            Con.Execute_Params("Update Tran_ScrapRet_Head set ScrRet_AccVouc_No = @P0 where ScrRet_No = @P1", VNo, Val(Prop_Acc_Tran_No))
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        Finally
            Dv.Dispose()
            Con.Remove_DataTable("Acc_Scrap_Return", False)
        End Try
    End Function

    ''' <summary>
    ''' Posts the deposit of the received cheque whose payment row is Prop_Acc_Tran_No
    ''' (Tran_Paym_Dtl.Bill_Paym_No, the Tran_No kept in Tran_ChqDeposit_dtl) into the bank ledger
    ''' Prop_Acc_Ledger_Code: the bank is debited and the cheque's tender ledger credited.
    ''' </summary>
    Private Function Process_cheque_deposit() As Object
        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Acc_Chq_Deposit", False)
            ' Only the first row for this payment row key is used below.
            Con.Fill_DataSet_Params("Select Bill_Paym_Ledger, Bill_Paym_Amount, Bill_Paym_Ref_Number, Bill_Paym_Ref_Date, Bill_Paym_Tran_No, Ctr_Code from Tran_Paym_Dtl where Bill_Paym_No = @P0",
                                    "Acc_Chq_Deposit", Val(Prop_Acc_Tran_No))
            Dv = New DataView(Con_DataSet.Tables("Acc_Chq_Deposit"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Return String.Empty
            Dim Chq_Ledger As Long = Val(Dv(0)("Bill_Paym_Ledger") & "")
            Dim Amt As Double = Val(Dv(0)("Bill_Paym_Amount") & "")
            ' A post date later than year 1900 is used; any other value falls back to Login_Date.
            ' IIf evaluates both arguments before choosing.
            Dim VDate As Date = IIf(Year(Prop_Acc_Ledger_Post_date) > 1900, Prop_Acc_Ledger_Post_date, Login_Date)
            Dim VNo As Long
            ' The bank ledger gets the positive amount and the cheque's tender ledger the negative
            ' one. Company, location, user and counter come from session values rather than the
            ' payment row. The posting result is returned directly.
            Return Post_Voucher_Lists(VDate, ClsTransaction.Transaction.Nt_Cheque_Deposit, Val(Dv(0)("Bill_Paym_Tran_No") & ""), Prop_Acc_Ledger_Code & "," & Chq_Ledger, Amt & "," & Amt * -1,
                                      Chq_Ledger, Prop_Acc_Ledger_Code, "Cheque Deposit " & Prop_Acc_Ledger_Name, Dv(0)("Bill_Paym_Ref_Number") & "", Dv(0)("Bill_Paym_Ref_Date") & "",
                                      Multiple_Company_Code, Multiple_Location_Code, Login_Id, Till_Name, VNo)
        Catch ex As Exception
            Return ex.Message
        Finally
            Dv.Dispose()
            Con.Remove_DataTable("Acc_Chq_Deposit", False)
        End Try
    End Function
#End Region

End Class
