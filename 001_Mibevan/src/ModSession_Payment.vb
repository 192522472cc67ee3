''' <summary>
''' The till session (Tran_Session_Head) and the tender lines of a payment (Tran_Paym_Dtl), shared
''' by the back office (FrmOutAdjust), the touch POS (003) and the mobile service (002).
''' </summary>
Module ModSession_Payment

#Region "Session"
    ''' <summary>
    ''' The open sessions: status 0 (not handed over or settled) and a closing time still in 1900,
    ''' oldest first. No row means no ticket or bill can be taken.
    ''' </summary>
    Public Function Check_Session_Exist() As DataView
        ' Offline, the till's last session as its offline data was downloaded (Check_Session_Exist_Tab).
        If ChkOffline() Then Return New DataView(Con_DataSet.Tables("Check_Session_Exist_Tab"), "Sess_Status = 0 and Sess_Closing_Time < #1/1/1901#", "", DataViewRowState.CurrentRows)
        Sql = "Select * from Tran_Session_Head with (nolock) where Sess_Status = 0 and year(Sess_Closing_Time) = 1900 order by Sess_Date, Sess_Code"
        Con.Remove_DataTable("Session_Exist", False)
        Con.Fill_DataSet(Sql, "Session_Exist", False)
        Return New DataView(Con_DataSet.Tables("Session_Exist"), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' The open session of Sess_Date for the counter and user, started here when there is none.
    ''' Answers "Session=code", or "Error=message" when Check_Status finds it handed over or settled.
    ''' From_Offline (bills uploaded later) starts the session at the bill's date, not at the clock.
    ''' </summary>
    Public Function Create_Session(ByVal Sess_Date As Date, ByVal Ctr_Code As String, ByVal User_Id As String, _
                                   Optional ByVal Check_Status As Boolean = False, Optional ByVal From_Offline As Boolean = False) As String
        Dim Dv As DataView
        Dim Sess_Code As Long
        Try
            Sql = "Select Sess_Code, Sess_Status from Tran_Session_Head where Sess_Date = @P0 and Sess_Ctr_Code = @P1 and Sess_User_Id = @P2"
            Sql &= " and year(Sess_Closing_Time) = 1900 order by Sess_Code desc"
            Con.Remove_DataTable("Create_Session", False)
            Con.Fill_DataSet_Params(Sql, "Create_Session", Sess_Date.Date, Ctr_Code & "", User_Id & "")
            Dv = New DataView(Con_DataSet.Tables("Create_Session"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count > 0 Then
                If Check_Status And Val(Dv(0)("Sess_Status") & "") = 1 Then Return "Error=Billing cannot be possible for the Handovered session, please re-open the session to proceed ..."
                If Check_Status And Val(Dv(0)("Sess_Status") & "") = 2 Then Return "Error=Session Settlement completed, billing cannot be possible for this session"
                Return "Session=" & Val(Dv(0)("Sess_Code") & "")
            End If
            Sess_Code = Val(Con.GetValue("Select isnull(max(Sess_Code), 0) + 1 from Tran_Session_Head") & "")
            Sql = "Insert into Tran_Session_Head (Sess_Code, Sess_Date, Sess_Ctr_Code, Sess_User_Id, Sess_Status, Sess_Start_Time"
            Sql &= ", Sess_Handover_Time, Sess_Closing_Time, Sess_Dif_Amount, Sess_Dif_Tender) values (@P0, @P1, @P2, @P3, 0, @P4, @P5, @P5, 0, 0)"
            Con.Execute_Params(Sql, Sess_Code, Sess_Date.Date, Ctr_Code & "", User_Id & "", If(From_Offline, Sess_Date, GetSqlDateTime()), New Date(1900, 1, 1))
            Return "Session=" & Sess_Code
        Catch ex As Exception
            Return "Error=" & ex.Message
        End Try
    End Function
#End Region

#Region "Payment"
    ''' <summary>
    ''' Writes one Tran_Paym_Dtl row per tender line of Paym_Result (fields as FrmTender joins them:
    ''' 2 tender type, 3 ledger / bank code, 11 name, 12 date, 13 number, 16 surcharge, 17 amount,
    ''' 19 Mast_Tender code, 33 change returned) under payment number Rec_Ref_No. With is_Cash_Out the
    ''' change handed back on cash lines is taken off the amount and kept as tender and return;
    ''' Cust_Code is the ledger of credit and due lines that name none. Returns "" or the error.
    ''' </summary>
    Public Function Insert_Payment(ByVal Rec_Ref_No As Long, ByVal Tran_Type As Integer, ByVal Tran_No As Long, ByVal Sess_Code As Long, _
                                   ByVal Ctr_Code As String, ByVal User_Id As String, Optional ByVal is_Cash_Out As Boolean = False, _
                                   Optional ByVal Cust_Code As Long = 0) As String
        Try
            If Trim(Paym_Result & "") = "" Then Return String.Empty
            Sql = "Insert into Tran_Paym_Dtl (Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Ctr_Code, Bill_Paym_No, Bill_Paym_Ledger, Bill_Paym_Ref_Name"
            Sql &= ", Bill_Paym_Ref_Date, Bill_Paym_Ref_Number, Bill_Paym_Sess_Code, Bill_Paym_TenderType, Bill_Paym_Amount, Bill_Paym_TenderCode"
            Sql &= ", Bill_Paym_SrvChrg_Amt, Bill_Paym_Balance, Bill_Paym_Cash_Tender, Bill_Paym_Cash_Return, Bill_Paym_Tender, User_Id)"
            Sql &= " values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, @P10, @P11, @P12, @P13, @P14, @P15, @P16, @P17)"
            For Each Line As String In Split(Paym_Result, "@$^*")
                Dim F() As String = Split(Line, "!#%&")
                If UBound(F) < 19 Then Continue For
                Dim Tender As Double = Val(F(17)), Change As Double = If(UBound(F) >= 33, Val(F(33)), 0)
                Dim Is_Cash As Boolean = is_Cash_Out And Val(F(2)) = TenderType.Cash
                Dim Ledger As Long = Val(F(3))
                If Ledger = 0 And (Val(F(2)) = TenderType.CreditSale Or Val(F(2)) = TenderType.DueBill) Then Ledger = Cust_Code
                Dim Values() As Object = {Tran_Type, Tran_No, Ctr_Code & "", Rec_Ref_No, Ledger, F(11) & "", _
                                   If(IsDate(F(12)), CObj(CDate(F(12))), DBNull.Value), F(13) & "", Sess_Code, Val(F(2)), _
                                   If(Is_Cash, Tender - Change, Tender), Val(F(19)), If(UBound(F) >= 16, Val(F(16)), 0), Change, _
                                   If(Is_Cash, Tender, 0), If(Is_Cash, Change, 0), Tender, User_Id & ""}
                ' Offline, the tender lines (the insert's columns and values) go to the offline copy Off_Tran_Paym_Dtl for the sync.
                If ChkOffline() Then
                    Con.Insert_Offline_Row("Tran_Paym_Dtl", Split(Mid(Sql, InStr(Sql, "(") + 1, InStr(Sql, ")") - InStr(Sql, "(") - 1), ", "), Values)
                Else
                    Con.Execute_Params(Sql, Values)
                End If
            Next
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
#End Region

#Region "Outstanding"
    ''' <summary>
    ''' A due bill of Amount × PlusMinus for customer Cust_Code against bill Bill_No (the back office's due
    ''' adjustment and 003's ticket save): head and its own detail row, counter and user from
    ''' rows 98 and 110 of InvTotal, payable Credit_Days after Bill_Date.
    ''' </summary>
    Public Function Insert_Due_Outstanding(ByVal Tran As Cls_Due_Customer, ByVal Voucher_Code As Integer, ByVal Book_Type As Integer, ByVal InvTotal As Bp_dataGridViewTotal, _
                                            ByVal Bill_No As Long, ByVal Seq_No As Long, ByVal Ref_No As Long, ByVal Cust_Code As Long, ByVal Comp As Integer, ByVal Loca As Integer, _
                                            ByVal Bill_Date As Date, ByVal Credit_Days As Integer, ByVal Amount As Double, ByVal PlusMinus As Integer) As String
        With Tran
            .Cust_Out_Cust_Code = Cust_Code : .Cust_Out_Tran_Type = Voucher_Code : .Cust_Out_Date = Bill_Date : .Cust_Out_No = Bill_No
            .Cust_Out_Seq_No = Seq_No : .Cust_Out_Amt = Amount * PlusMinus : .Cust_Out_RefDt = Bill_Date : .Cust_Out_RefNo = Ref_No
            .Cust_Out_RefAmt = Amount * PlusMinus : .Cust_Out_Paym_Type = 0 : .Cust_Out_Paym_RefNo = "" : .Cust_Out_Paym_RefDt = Bill_Date.AddDays(Credit_Days)
            .Cust_Out_Paym_RefName = "Ctr : " & InvTotal(1, 98).Value : .Cust_Out_BookType = Book_Type : .Cust_Out_Comp_Code = Comp
            .Cust_Out_Loca_Code = Loca : .Cust_Out_User_ID = InvTotal(1, 110).Value & "" : .Cust_Out_Ctr_Code = InvTotal(1, 98).Value & "" : .Cust_Out_Insert_Dtl = True
            Return .Insert_Due_Outstanding(Con)
        End With
    End Function
#End Region

End Module
