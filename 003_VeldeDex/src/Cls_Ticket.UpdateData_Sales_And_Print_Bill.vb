' Saves a ticket or sale from the item grid (Bp_Item) and the totals grid (Bp_InvTotal), then lets
' Print_Bill reuse that save before marking the bill printed. UpdateData_Sales validates the
' input, makes sure a session is open and checks stock, then opens the shared connection Con. It
' then reserves reference numbers and inserts the payment, sales head, per-row stock and detail
' rows, outstanding and loyalty entries and audit rows. Last it writes the reference counters back
' and commits. Each step reports failure as a non-empty string, which is turned into an exception
' so the Catch rolls back everything begun on Con. The two batch helpers fill a Cls_Tran_Batch and
' pass its update result straight back.
Imports VeldeDex.ClsTransaction
Imports C1.Win.C1BarCode.Design
Imports System.Drawing.Printing
Imports Newtonsoft.Json.Linq
Imports ZendeNo.ClsMain

Partial Public Class Cls_Ticket
    Inherits Panel

    ''Panels

    ''Top Panel
    ''Bottom Panel
    ''Center Panel
    ''Utilities



    Private Function UpdateData_Sales() As String
        ''Insert Batch Tran

        ''Insert Sales DTl
        Dim Ref_No As Long
        Dim Sales_Ref_No As Long
        Dim Rec_Ref_No As Long
        Dim DueRecpt_Seq_Ref_No As Long
        Dim Stew_Code As Long
        Dim Bill_Book_Code As Long
        ' Sessionid is a local that starts at zero, so the session block below runs on every
        ' online save.
        Dim Sessionid As Long
        Dim S As String = ""
        Dim J As Integer
        Dim ErrStr As String
        Dim Bill_Status As Integer
        Dim ErrMsg As String = String.Empty
        Dim Ref_No_Kot As Long
        ' Receipt_Date_Condn ends up as the ticket reference shown in the order-number label, and
        ' Receipt_For_Pending as the receipt sequence for credit outstanding; each stays zero
        ' unless its branch below assigns it.
        Dim Receipt_Date_Condn As Long, Receipt_For_Pending As Long

        Dim Alter_Calc As Integer
        Dim Qty As Double

        'Loyalty Issuance Amt for each invoice 
        Dim LoylatyRedeem_Amt As Double
       Try

            ' The function name doubles as the result: an empty string means saved, and anything
            ' else is a step name or error text that callers test against empty.
            UpdateData_Sales = ""
            '''''' Add to check the Validate function..
            GridCheckandEndEdit(Bp_Item)
            GridCheckandEndEdit(Bp_InvTotal)
            If Validate_Sales() = False Then
                UpdateData_Sales = "Validate_Sales"
                Exit Try
            End If
            ' Row 1 of Bp_InvTotal carries the header fields by column index: 98 till, 110 login,
            ' 111 session, 112 bill time; Insert_Payment later reads 98, 110 and 111 back.
            Bp_InvTotal(1, 98).Value = Till_Name
            Bp_InvTotal(1, 110).Value = Login_Id
            Bp_InvTotal(1, 112).Value = GetSqlDateTime()
            ' An existing bill keeps its original bill time instead of the current server time.
            If Prop_Bill_No > 0 Then
                Bp_InvTotal(1, 112).Value = Prop_Bill_time
            End If
            ' Create_Session replies with text split on "=": a reply such as X=57 gives session
            ' 57, while a reply starting with Error ends the save with the text after "=".
            If Not ChkOffline() And Val(Sessionid) = 0 Then
                Dim rtnVar As String = Create_Session(DtpBillDt.Value, Bp_InvTotal(1, 98).Value, Bp_InvTotal(1, 110).Value, True, False)
                Sessionid = Val(rtnVar.Split("=").GetValue(1))
                Dim ar = Split(rtnVar, "=")
                If ar(0).ToString.ToUpper = "Error".ToUpper Then
                    UpdateData_Sales = ar(1).ToString
                    Exit Try
                Else
                    Sessionid = Val(ar(1) & "")
                End If
            End If
            ' Only a new ticket (empty ActionType) is stamped with the session; an edit keeps the
            ' session already held in column 111.
            If ActionType.ToUpper = "" Then
                Bp_InvTotal(1, 111).Value = Sessionid
            End If

            ''''''''Check the Session and Close it if time is over
            If Check_Session_Exist().Count = 0 Then
                Bp_Confirm("<COLOR=RED><SIZE=16><B>Ticket/Billing cannot be possible for the closed session</B></SIZE></COLOR>" & vbLf & vbLf & vbLf &
                              "Please re-start the session to proceed ...", "Session", MessageBoxIcon.Warning)
                UpdateData_Sales = "Ticket/Billing cannot be possible for the closed session, Please re-open the session to proceed ..."
                Exit Try

            End If


            ''''''''check the stock exist
            ErrStr = Check_Stock_Exist(Prop_From_Tran_Type, Bp_Item, ActionType, Prop_Voucher_Code, Val(Prop_Bill_No), ErrMsg, 0, False)
            If ErrStr <> "" Then
                Bp_Confirm(ErrStr, "Stock Mismatch", MessageBoxIcon.Warning)
                UpdateData_Sales = ErrStr
                Exit Try
            Else
                Set_Stock_Update_Batch_Detail(ActionType, Prop_Voucher_Code, Val(Prop_Bill_No), ErrMsg)
            End If


            ' Offline mode skips BeginTransaction and CommitTransaction; online, everything from
            ' here to CommitTransaction is one unit that any thrown exception rolls back in the
            ' Catch.
            Con.Open()
            If ChkOffline() Then
            Else
                Con.BeginTransaction()
            End If

            '''''' Add to get the max(bill_is_void) since the update voin where condition based on the bill_is_void to avoid the duplicate insert for different session
            Bill_Status = Val(Con.GetValue("Select max(Bill_Is_Void) from Tran_Ticket_Dtl where Bill_No = " & Prop_Bill_No) & "") + 1

            ''Delete from batch tble in pending tbles for bill modifications
            If Prop_Bill_No <> 0 Then
                ErrStr = UpdateEditData(ActionType)
                If ErrStr <> String.Empty Then
                    Throw New Exception(ErrStr)
                End If
            End If
            ''''''Delete til Here
            If (ActionType = "") Or (ActionType.ToUpper = "Edit".ToUpper) Then

                ''Sales
                'Insert into Tran_Sales_Head
                '''''' Add the Pending data ...
                If ActionType = "" Then
                    ' Offline numbers are the last row of the in-memory tables plus one, so a last
                    ' Bill_No of 41 gives 42; an empty head table starts both numbers at 1.
                    If ChkOffline() Then
                        If Con_DataSet.Tables("Off_Tran_Sales_Head").Rows.Count = 0 Then
                            Ref_No = 1
                            Rec_Ref_No = 1
                            If PaymTypeCredit > 0 Then Receipt_For_Pending = 1
                            If PaymTypeDue > 0 Then DueRecpt_Seq_Ref_No = 1
                        Else
                            Ref_No = Val(Con_DataSet.Tables("Off_Tran_Sales_Head").Rows(Con_DataSet.Tables("Off_Tran_Sales_Head").Rows.Count - 1)("Bill_No").ToString & "") + 1
                            Rec_Ref_No = Val(Con_DataSet.Tables("Off_Tran_Paym_Dtl").Rows(Con_DataSet.Tables("Off_Tran_Paym_Dtl").Rows.Count - 1)("Bill_Paym_No").ToString & "") + 1
                            If PaymTypeCredit > 0 Then Receipt_For_Pending = 1
                            If PaymTypeDue > 0 Then DueRecpt_Seq_Ref_No = 1
                        End If
                        Receipt_Date_Condn = GetSeqNo(Con, "Tran_Sales_Head", "", "Bill_Comp", "", "Ctr_Code", "Bill_Ref_No", "Bill_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, Prop_InvoiceTypeCode, Till_Name, DtpBillDt.Value, "", "", "")
                    Else
                        ' Get_RefNum only reads the next counter values here; they are written
                        ' back with Set_RefNum after all inserts succeed, so a rollback leaves the
                        ' counters unchanged.
                        Sales_Ref_No = Get_RefNum("Ticket Number", True)
                        Receipt_Date_Condn = Get_RefNum("TicketRef Number", True)
                        ' Sales and tender numbers are drawn only when a payment result exists;
                        ' without one Ref_No stays 0 and the ticket is saved unpaid.
                        If Prop_Ticket_Paym_Result <> "" Then
                            Ref_No = Get_RefNum("Sales Transaction", True)
                            ''Paymentdetails
                            Rec_Ref_No = Get_RefNum("Tender Receipt", True)
                            If PaymTypeCredit > 0 Then Receipt_For_Pending = Get_RefNum("Receipt_Seq Transaction", True)
                            If PaymTypeDue > 0 Then DueRecpt_Seq_Ref_No = Get_RefNum("DUERecpt_Seq Transaction", True)
                        End If
                    End If
                End If
                ' GetSeqNo looks up the bill book for this voucher, book type, company, invoice
                ' type, till and date; a result of 0 means it has no setup and aborts the save.
                Bill_Book_Code = GetSeqNo(Con, "Tran_Sales_Head", "", "Bill_Comp", "", "Ctr_Code", "Bill_Ref_No", "Bill_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, Prop_InvoiceTypeCode, Till_Name, DtpBillDt.Value, "", "", S)
                If Bill_Book_Code = 0 Then
                    Throw New Exception("No Master settings for this Transaction")
                End If
                ' A new ticket puts the reference number in the label text and the ticket number
                ' in its Tag; an edit reads both back, stripping the leading "#".
                If Prop_Bill_No = 0 Then ''Tag is actually ref_Number
                    ''change the AS Number...
                    Top_lbl_OrdNo.Text = Val(Receipt_Date_Condn)
                    Top_lbl_OrdNo.Tag = Val(Sales_Ref_No)
                    Prop_Ticket_No = Val(Top_lbl_OrdNo.Tag)
                Else
                    Receipt_Date_Condn = Val(Top_lbl_OrdNo.Text.Replace("#", ""))
                    Sales_Ref_No = Top_lbl_OrdNo.Tag
                End If

                ''insert Tran_Pymt
                If Prop_Ticket_Paym_Result <> "" Then
                    Prop_Ticket_No = Ref_No
                    Paym_Result = Prop_Ticket_Paym_Result
                    Get_Tender_Details(False, 1, 0, 0, 0)


                    ErrStr = Insert_Payment(Rec_Ref_No, Prop_Tran_Type, Ref_No, Val(Bp_InvTotal(1, 111).Value), Bp_InvTotal(1, 98).Value, Bp_InvTotal(1, 110).Value, True, 0)
                    If ErrStr <> String.Empty Then
                        Throw New Exception(ErrStr)
                    End If
                End If

                ''Ticket Tran..

                Stew_Code = 0
                ' Only the first steward row is used; no steward gives code 0.
                If Prop_Steward_Dv.Count > 0 = True Then
                    Stew_Code = Val(Prop_Steward_Dv(0).Item("Stew_Code") & "")
                End If
                ''insert Tran_Sales_Head
                ' A paid ticket becomes the sales bill (Ref_No) and leaves the tables; an unpaid one stays a ticket.
                ErrStr = Insert_Sales_Head(Sales_Tran, Bp_InvTotal, Ref_No, 0, Bill_Book_Code, Sales_Ref_No, Receipt_Date_Condn, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, 1,
                Prop_BookTypeCode, Prop_InvoiceTypeCode, Enum_Purchase_Type.PT_Local, DtpBillDt.Value, Val(Prop_Cust_Dv(0).Item("Cust_Code") & ""), Bot_Txt_Note.Text, Prop_Order_Type,
                Val(Prop_Table_Dv(0).Item("Table_No") & ""), Val(Stew_Code), Prop_Cash_Disc_Perc, Top_Txt_Status.Tag, Ref_No = 0, Prop_Order_Type_Code, S)
                If ErrStr <> String.Empty Then
                    Throw New Exception(ErrStr)
                End If
                ' Alter_Calc renumbers Sno consecutively over the rows actually saved, so skipped
                ' return rows leave no gaps.
                Alter_Calc = 0
                LoylatyRedeem_Amt = 0
                For J = 0 To Bp_Item.RowCount - 1
                    ' The first row with a zero Sno or Code ends the grid, and any rows after it
                    ' are ignored.
                    If Val(Bp_Item.Item("Sno", J).Value) = 0 Or Val(Bp_Item.Item("Code", J).Value) = 0 Then
                        Exit For
                    End If
                    ' Return rows that carry no order reference are skipped entirely.
                    If Val(Bp_Item.Item("RefNo", J).Value) = 0 And Val(Bp_Item.Item("Return_Qty", J).Value) <> 0 Then
                        Continue For
                    End If
                    Alter_Calc = Alter_Calc + 1

                    Bp_Item.Item("Sno", J).Value = Alter_Calc
                    ' Stock moves only for a paid bill, online, and only for non-return rows: the
                    ' batch summary and the batch detail each get a -1 entry for GetQty_Wtih_Free
                    ' times GetMtrQty.
                    If Val(Ref_No) <> 0 Then
                        If ChkOffline() Then
                        Else
                            If Val(Bp_Item.Item("Return_Qty", J).Value) = 0 Then
                                Qty = GetQty_Wtih_Free(Bp_Item, J, Nothing) * GetMtrQty(Bp_Item, J)
                                ErrStr = Update_Batch_Summary(Batch_Tran, Bp_Item.Rows(J), J, Ref_No, -1, Qty)
                                If ErrStr <> String.Empty Then
                                    ' Moving CurrentCell to the failing row lets the user see
                                    ' which item caused the rollback.
                                    Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", J)
                                    Throw New Exception(ErrStr)
                                End If


                                Qty = GetQty_Wtih_Free(Bp_Item, J, Nothing) * GetMtrQty(Bp_Item, J)
                                ErrStr = Insert_Batch_Dtl(Batch_Tran, Bp_Item.Rows(J), J, Ref_No, Bill_Book_Code, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, -1, Qty, Prop_Voucher_Code, DtpBillDt.Value)
                                If ErrStr <> String.Empty Then
                                    Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", J)
                                    Throw New Exception(ErrStr)
                                End If
                            End If
                        End If
                    End If

                    ' One order number is drawn lazily and shared by every new row in this save,
                    ' so three new rows all get the same RefNo; rows that already have a RefNo
                    ' keep it.
                    If Val(Bp_Item.Item("RefNo", J).Value) = 0 And Ref_No_Kot = 0 Then
                        Ref_No_Kot = Get_RefNum("TicketOrder Number", True)
                    End If

                    If Val(Bp_Item.Item("RefNo", J).Value) = 0 Then
                        Bp_Item.Item("RefNo", J).Value = Ref_No_Kot
                    End If

                    ' The last argument is True when the bill is unpaid (Ref_No = 0).
                    ErrStr = Insert_Sales_Dtl(Sales_Tran, Bp_Item.Rows(J), J, Ref_No, 0, Sales_Ref_No, 1, 1, 0, Bill_Status, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, Ref_No = 0)
                    If ErrStr <> String.Empty Then
                        Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", J)
                        Throw New Exception(ErrStr)
                    End If

                    '''''add add the loyalty Amount based on the Config setting add here 
                    If Val(Bp_Item.Item("Allow_Loyalty", J).Value) = 1 Then
                        If (Val(Config_Var_Loyalty_For_Discount_Items_Value) = 1) Or (Val(Bp_InvTotal(1, 44).Value) = 0 And Val(Bp_Item.Item("Item_Discount_Amt_1", J).Value) = 0) Then
                            LoylatyRedeem_Amt = LoylatyRedeem_Amt + Val(Bp_Item.Item("Net_Amt", J).Value)
                        End If
                    End If
                Next

                'Exclude in Paym Tender Exclued Loyalty Amt if it is apart of Invoice Total Amount
                If Val(PaymTenderLoyaltyExclude) <> 0 Then
                    LoylatyRedeem_Amt = Val(LoylatyRedeem_Amt) - Val(PaymTenderLoyaltyExclude)
                    If Val(LoylatyRedeem_Amt) < 0 Then LoylatyRedeem_Amt = 0
                End If

                ' Profit, outstanding and loyalty postings apply only to a paid bill.
                If Val(Ref_No) <> 0 Then
                    If ChkOffline() Then
                    Else
                        ErrStr = Update_Sales_Head_Profit(Sales_Tran, Ref_No)
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If

                        'Update Cust Outstanding 
                        If PaymTypeCredit > 0 Then
                            ErrStr = Insert_Cust_Outstanding(Cust_Out_Tran, Prop_Voucher_Code, Prop_BookTypeCode, Bp_InvTotal, Ref_No, Receipt_For_Pending, Bill_Book_Code,
                                                           Val(Prop_Cust_Dv(0).Item("Cust_Code") & ""), Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, DtpBillDt.Value,
                                                           Val(Prop_Cust_Dv(0).Item("Cust_Credit_Days") & ""), PaymTypeCredit, 1)
                            If ErrStr <> String.Empty Then
                                Throw New Exception(ErrStr)
                            End If
                        End If

                        'Update Due Outstanding 
                        If PaymTypeDue > 0 Then
                            ErrStr = Insert_Due_Outstanding(Due_Out_Tran, Prop_Voucher_Code, Prop_BookTypeCode, Bp_InvTotal, Ref_No, DueRecpt_Seq_Ref_No, Bill_Book_Code,
                                                           Val(Prop_Cust_Dv(0).Item("Cust_Code") & ""), Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, DtpBillDt.Value,
                                                           Val(Prop_Cust_Dv(0).Item("Cust_Credit_Days") & ""), PaymTypeDue, 1)
                            If ErrStr <> String.Empty Then
                                Throw New Exception(ErrStr)
                            End If
                        End If
                    End If

                    ' A redeemed amount in column 101 is posted as a -1 loyalty entry, and column
                    ' 81 is first taken off the earning base, so a base of 1000 with 200 in column
                    ' 81 earns on 800.
                    If Val(Bp_InvTotal(1, 101).Value & "") <> 0 Then
                        LoylatyRedeem_Amt = Val(LoylatyRedeem_Amt) - Val(Bp_InvTotal(1, 81).Value & "")
                        If Val(LoylatyRedeem_Amt) < 0 Then LoylatyRedeem_Amt = 0
                        ErrStr = Insert_Loylaty_Prg(Loy_Prg_Tran, Ref_No, Bill_Book_Code, -1, Val(Bp_InvTotal(1, 101).Value & ""), Val(Prop_Cust_Dv(0).Item("Cust_Code") & ""),
                                                        DtpBillDt.Value, Till_Name, Enum_Vouchers.SalesVoucherReference, Transaction.Nt_LoylatyRedeem_Bill_Discount, Val(Bp_InvTotal(1, 25).Value & ""), False, "")
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If
                    End If

                    'Updating the loyalty program in Case New
                    If Prop_Loylaty_Avail = True And
                       Val(Prop_Cust_Dv(0).Item("Cust_Code") & "") <> 0 And
                       Val(Prop_Cust_Dv(0).Item("Cust_Loyalty_Allowed") & "") = 1 Then
                        Dim Loyalty_Bill_Type As Boolean = True
                        If ActionType <> "" Then
                            Loyalty_Bill_Type = False
                        End If
                        ErrStr = Insert_Loylaty_Prg(Loy_Prg_Tran, Ref_No, Bill_Book_Code, 1, Val(LoylatyRedeem_Amt), Val(Prop_Cust_Dv(0).Item("Cust_Code") & ""),
                                                              DtpBillDt.Value, Till_Name, Prop_Voucher_Code, Prop_Tran_Type, 0, Loyalty_Bill_Type, "")
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If
                    End If

                End If
                ''Audit
                If Bot_Txt_Unlock.Text <> "" Then
                    Dim TempActionType As String = ""
                    Dim Ref_No_Audit As Long
                    Ref_No_Audit = Get_RefNum("Audit", True)
                    ErrStr = Insert_Audit_Master(Ref_No_Audit, Sales_Ref_No, "UT-" & Receipt_Date_Condn, "Transaction", "After Unlock", ActionType)
                    If ErrStr <> String.Empty Then
                        Throw New Exception(ErrStr)
                    End If
                    ''Audit_Tran_Head
                    ErrStr = Insert_Audit_Tran_Head(Ref_No_Audit, Bot_Txt_Unlock.Text, Val(PaymTenderAmt), Bp_InvTotal)
                    If ErrStr <> String.Empty Then
                        Throw New Exception(ErrStr)
                    End If

                    TempActionType = ActionType
                    If Prop_Bill_No <> 0 Then ActionType = "Edit"
                    ErrStr = Insert_Audit_Tran_Dtl(Ref_No_Audit, Sales_Ref_No, "", "", Bp_Item, ActionType)
                    ActionType = TempActionType
                    If ErrStr <> String.Empty Then
                        Throw New Exception(ErrStr)
                    End If
                    Set_RefNum("Audit", Ref_No_Audit)
                End If
                ' Counters are written back only after every insert has succeeded, inside the same
                ' transaction.
                If Ref_No_Kot <> 0 Then
                    Set_RefNum("TicketOrder Number", Ref_No_Kot)
                End If
                ' Only a new ticket advances the ticket counters; edits reuse the numbers read
                ' from the label.
                If ActionType = "" And Prop_Bill_No = 0 Then
                    Set_RefNum("Ticket Number", Sales_Ref_No)
                    Set_RefNum("TicketRef Number", Receipt_Date_Condn)
                End If
                If Prop_Ticket_Paym_Result <> "" Then
                    If ChkOffline() Then
                    Else
                        Set_RefNum("Sales Transaction", Ref_No)
                        ''Paymentdetails
                        Set_RefNum("Tender Receipt", Rec_Ref_No)
                        If PaymTypeCredit > 0 Then Set_RefNum("Receipt_Seq Transaction", Receipt_For_Pending)
                        If PaymTypeDue > 0 Then Set_RefNum("DUERecpt_Seq Transaction", DueRecpt_Seq_Ref_No)
                    End If
                    ' SetSeqNo advances the bill book sequence for a paid bill; a result of 0
                    ' aborts the save and rolls it back.
                    Bill_Book_Code = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, Prop_InvoiceTypeCode, Bill_Book_Code, DtpBillDt.Value, Till_Name, "")
                    If Bill_Book_Code = 0 Then
                        Throw New Exception("No Master settings for this Transaction")
                    End If
                End If

            End If
            If ChkOffline() Then
            Else
                Con.CommitTransaction()
            End If
        Catch ex As Exception
            ' Timeout and lock errors are shown as a busy message instead of the raw text, but the
            ' raw message is still returned.
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper) <> 0 Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper) <> 0 Then
                ShowErrorMsg(Me.Name, "UpdateData_Sales", New Exception("System resource is busy - Please try again later." & vbCrLf &
                 "Transaction locked by another user. Press enter to continue ..."), "", MsgBoxStyle.Critical)
            Else
                ShowErrorMsg(Me.Name, "UpdateData_Sales", ex, "", MsgBoxStyle.Critical)
            End If
            ' After the rollback the exception text becomes the result, and Finally closes the
            ' connection again.
            Con.RollBack()
            Con.Close()
            UpdateData_Sales = ex.Message
            Exit Try
        Finally
            Con.Close()
        End Try

        Return UpdateData_Sales

    End Function


    ''' <summary>
    ''' Sets the item, stock and sign on the batch header with selling type 0, then returns the
    ''' error text from Update_Batch_Header run on the shared connection.
    ''' </summary>
    Public Function UpdateEdit_Batch_Sum(Batch_Tran As Cls_Tran_Batch, Item_Code As Long, Cur_Stock As Double,
       PlusMinus As Int32) As String
        With Batch_Tran
            .Batch_Head_Item_Code = Item_Code
            .Batch_Head_Cur_Stock = Cur_Stock
            .Batch_Head_Selling_Type = 0
            .Batch_Head_StockPlusMinus = PlusMinus
            Return .Update_Batch_Header(Con, 0, False, False, False)
        End With
    End Function
    ''' <summary>
    ''' Sets the detail code, quantity and sign on the batch detail, then returns the error text
    ''' from Update_Batch_Detail on the shared connection.
    ''' </summary>
    Public Function UpdateEdit_Batch_Dtl(Batch_Tran As Cls_Tran_Batch, BatchDtl_Code As Long, Cur_Stock As Double,
     PlusMinus As Int32) As String
        With Batch_Tran
            .Batch_Dtl_Code = Val(BatchDtl_Code)
            .Batch_Dtl_Recd_Qty = Cur_Stock
            .Batch_Dtl_StockPlusMinus = PlusMinus
            Return .Update_Batch_Detail(Con, True)
        End With
    End Function

    'Print Bill
    Public Sub Print_Bill()
        ' Bot_Btn_Update.Tag holds "." while UpdateData runs and is cleared in Finally; a
        ' non-empty save result returns without marking the bill printed. After a successful save
        ' the ticket number from the label Tag is passed to Update_KotBillPrint, and Ticket_Exit
        ' is raised with Prop_Bill_No.
        Try
            Bot_Btn_Update.Tag = "."
            If UpdateData() <> "" Then
                Exit Sub
            End If
            Dim ErrStr As String = Update_KotBillPrint(Val(Top_lbl_OrdNo.Tag))
            If ErrStr <> "" Then
                Throw New Exception(ErrStr)
            End If
            Bot_Btn_Update.Tag = ""
            RaiseEvent Ticket_Exit(True, False, Prop_Bill_No)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Print_Bill", ex, "", MsgBoxStyle.Critical)
        Finally
            Bot_Btn_Update.Tag = ""
        End Try
    End Sub


End Class
