' Saves the adjustment form as one database transaction on Con. Every step is chosen by
' Prop_Tran_Type, ActionType and Cfg_Collection_Management. It first rejects view mode, ends grid
' edits, validates and, for types that take tender, collects it. It then removes the old records
' on Cancel or Edit, draws numbers from Get_RefNum and GetSeqNo, writes payment, header,
' outstanding detail, bank reference and accounts posting rows, writes the counters back with
' Set_RefNum and SetSeqNo, and commits. Only after the commit does it show the reference number,
' print and queue SMS or WhatsApp notices, so failures in those steps no longer undo the save.
Option Strict Off
Option Explicit On

Imports Bp_Panel
Imports Microsoft.VisualBasic.ControlChars
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports Newtonsoft
Imports Newtonsoft.Json
Imports System.Runtime.CompilerServices
Imports System.Data.DataTableExtensions

Partial Public Class FrmOutAdjust
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Returns False when the form is in view mode, when validation or tender entry fails, or when
    ''' any step inside the database transaction throws, in which case the transaction is rolled
    ''' back. Returns True once the commit has happened, even if showing the number, printing or
    ''' notifying fails afterwards. Each called routine reports failure by returning a non-empty
    ''' message string. That string is turned into an exception, so one Catch handles rollback for
    ''' all of them.
    ''' </summary>
    Private Function UpdateData() As Boolean

        ' Transaction number of the document being saved. It is drawn from a named counter for new
        ' entries, taken from TxtAdjustNo on edits, and replaced by each adjusted row's TranNo on
        ' the collection path.
        Dim Receipt_TranNo As Long
        ' Tender receipt number from the "Tender Receipt" counter. It stays 0 for the five types
        ' that skip tender, and on the collection path it is replaced per row by the payment
        ' number read from Tran_Paym_Dtl.
        Dim Receipt_RefNo As Long
        ' Document reference number shown to the user, taken from GetSeqNo or TxtAdjustRefNo; a
        ' value of zero is treated as missing numbering setup.
        Dim Accounts_HdRefNo As Long
        ' Sequence number passed to the outstanding inserts; it stays 0 for types that never
        ' assign it, such as expenses, chit receipts and the voucher book types.
        Dim Accounts_SeqRefNo As Long
        ' Collection number, drawn only for a new or on-account due receipt under collection
        ' management. When it stays 0, printing of a collection due receipt falls back to
        ' TxtAdjustNo.
        Dim Coll_TranNo As Long
        ' Row index passed to the *_Dtl inserts. Only the row loop assigns it, so the on-account
        ' and cash refund paths, which never enter that loop, pass row 0.
        Dim mTblAdd As Integer
        ' Error text returned by each called routine: empty means success, and anything else is
        ' thrown so the Catch rolls back.
        Dim ms As String = String.Empty

        ' Both sides are upper-cased, so "view" or "View" also blocks the save before any database
        ' work.
        If ActionType.ToUpper = "VIEW".ToUpper Then
            Call Bp_Confirm("<FONT=verdana><SIZE=10>Transaction is in view mode, <B>Save</B> cannot be done</SIZE></FONT>", "Update", MessageBoxIcon.Information)
            UpdateData = False
            Exit Function
        End If

        ' Both grids are handled before Validate_Adjust runs, so the validation and every later
        ' read of grid cells come after this step.
        Call GridCheckandEndEdit(Bp_Out)
        Call GridCheckandEndEdit(Bp_Voucher)

        ' A failed validation returns False with no connection opened and no number drawn.
        If Validate_Adjust() = False Then UpdateData = False : Exit Function

        ' The empty Then branch is how cash book, bank book, journal, voucher and expense
        ' outstanding entries skip tender entry. The same five-type test recurs below wherever
        ' tender or the tender receipt counter is involved. Every other type asks for tender
        ' unless ActionType is "CANCEL", and a False from the tender screen aborts before the
        ' database is touched.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Journal_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_voucher_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_ExpenseEntry_out Then
        Else
            If ActionType <> "CANCEL" Then
                If Show_Tender() = False Then UpdateData = False : Exit Function
            End If
        End If


        Try
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Journal_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_voucher_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_ExpenseEntry_out Then
            Else
                ' A session is created only when none is held and the entry date equals the system
                ' date, so back-dated saves keep Session_Id at 0. Create_Session returns text, and
                ' the id is the second piece after splitting on "=": for example "Id=42" splits
                ' into "Id" and "42", giving 42. A result without "=" makes GetValue(1) throw,
                ' which ends in the Catch below.
                If Val(Session_Id) = 0 Then
                    If DtpEntryDate.Value = Prop_SystemDate Then
                        Dim Result As String = Create_Session(DtpEntryDate.Value, Till_Name, Login_Id)
                        Session_Id = Val(Result.Split("=").GetValue(1))
                    End If
                End If
            End If

            ' Everything from here to CommitTransaction shares one transaction, so any thrown
            ' message undoes all the inserts, deletes and postings together.
            Con.Open()
            Con.BeginTransaction()

            'For Cancel/Edit Transaction; If Delete is Giving Error, Update Function should not do any changes. So Delete Process to be done before Creating/Updating Other Details 
            If ActionType.ToUpper = "Cancel".ToUpper Or ActionType.ToUpper = "Edit".ToUpper Then
                ' Each type has its own removal routine. Types without one, such as chit receipts
                ' and the cash book, bank book and journal entries, leave ms empty and continue.
                ' Due receipts under collection management are not removed here; instead, their
                ' old payments are deleted row by row in the loop further down.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                    ms = UpdateEditPaymentData()
                End If
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Then
                    ms = UpdateEditAgentPaymentData()
                End If
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Income Then
                    ms = UpdateEditExpenseEntryData()
                End If
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_ExpenseEntry_out Then
                    ms = UpdateEditExpenseEntryData_Outstanding()
                End If

                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_voucher_Entry Then
                    ms = UpdateEditVoucherEntryData()
                End If
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Then
                    ms = UpdateEditReceiptData()
                End If
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                    If Val(Cfg_Collection_Management) = 0 Then
                        ms = UpdateEditDueReceiptData()
                    End If
                End If
                ' One check covers whichever removal routine ran, so a failed delete stops the
                ' save before anything new is written.
                If ms <> String.Empty Then Throw New Exception(ms)
            End If

            ' A Cancel matches neither this test nor anything inside it, so a cancel consists only
            ' of the removal above followed by the commit. This test upper-cases ActionType, while
            ' the branches inside compare it as it stands.
            If ActionType = "" Or ActionType.ToUpper = "Edit".ToUpper Or ActionType.ToUpper = "On account".ToUpper Then
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Journal_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_voucher_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_ExpenseEntry_out Then
                Else
                    ' The tender receipt number is reserved now and is written back by Set_RefNum
                    ' near the end, after every insert has succeeded.
                    Receipt_RefNo = Get_RefNum("Tender Receipt")
                End If

                ' New and on-account receipts draw a fresh transaction number, sequence number and
                ' header reference. An edit reuses the three numbers shown on the form, so the
                ' replacement records keep the identity of the ones just removed.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Then
                    If ActionType = "" Or ActionType = "On account" Then
                        Receipt_TranNo = Get_RefNum("Receipt Transaction")
                        Accounts_SeqRefNo = Get_RefNum("Receipt_Seq Transaction")
                        ' GetSeqNo is given out_customer with its company, reference and date
                        ' columns, plus the voucher code, book type, company, till and entry date.
                        ' The number is only reserved here and is fixed later by SetSeqNo.
                        Accounts_HdRefNo = GetSeqNo(Con, "out_customer", , "Out_Comp", , , "Out_Ref_No", "Out_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Till_Name, DtpEntryDate.Value, , "Out_Tran_Type")
                    Else
                        Receipt_TranNo = Val(TxtAdjustNo.Text)
                        Accounts_HdRefNo = Val(TxtAdjustRefNo.Text)
                        Accounts_SeqRefNo = Val(TxtAdjustSeqNo.Text)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                    If ActionType = "" Or ActionType = "On account" Then
                        Receipt_TranNo = Get_RefNum("DUERecpt Transaction")
                        Accounts_SeqRefNo = Get_RefNum("DUERecpt_Seq Transaction")
                        ' The collection number is reserved only when collection management is on.
                        ' It is later shared by every row's tracking record and written back with
                        ' Set_RefNum.
                        If Val(Cfg_Collection_Management) = 1 Then
                            Coll_TranNo = Get_RefNum("Collection Transaction")
                        End If
                        Accounts_HdRefNo = GetSeqNo(Con, "due_customer", , "Due_Comp", , , "Due_Ref_No", "Due_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Till_Name, DtpEntryDate.Value, , "Due_Tran_Type")
                    Else
                        Receipt_TranNo = Val(TxtAdjustNo.Text)
                        Accounts_HdRefNo = Val(TxtAdjustRefNo.Text)
                        Accounts_SeqRefNo = Val(TxtAdjustSeqNo.Text)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_ChitReceipt Then
                    ' Chit receipts always draw fresh numbers, even on Edit, and never set a
                    ' sequence number.
                    Receipt_TranNo = Get_RefNum("ChitRcp Transaction")
                    Accounts_HdRefNo = GetSeqNo(Con, "Tran_Chit_Head", , , , , "Chit_RefNo", "Chit_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Till_Name, DtpEntryDate.Value, , "")
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                    If ActionType = "" Or ActionType = "On account" Then
                        Receipt_TranNo = Get_RefNum("Payment Transaction")
                        Accounts_SeqRefNo = Get_RefNum("Payment_Seq Transaction")
                        Accounts_HdRefNo = GetSeqNo(Con, "out_distributor", , "Out_Comp", , , "Out_Ref_No", "Out_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Till_Name, DtpEntryDate.Value, , "Out_Tran_Type")
                    Else
                        Receipt_TranNo = Val(TxtAdjustNo.Text)
                        Accounts_HdRefNo = Val(TxtAdjustRefNo.Text)
                        Accounts_SeqRefNo = Val(TxtAdjustSeqNo.Text)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Then
                    ' Only a blank ActionType draws new numbers for agent payments; "On account"
                    ' and Edit both take the numbers shown on the form.
                    If ActionType = "" Then
                        Receipt_TranNo = Get_RefNum("Agent Payment") : Accounts_SeqRefNo = Get_RefNum("Agent_Seq_Transaction")
                        Accounts_HdRefNo = GetSeqNo(Con, "out_Agent", , "Out_Comp", , , "Out_Ref_No", "Out_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Till_Name, DtpEntryDate.Value, , "Out_Tran_Type")
                    Else
                        Receipt_TranNo = Val(TxtAdjustNo.Text)
                        Accounts_HdRefNo = Val(TxtAdjustRefNo.Text)
                        Accounts_SeqRefNo = Val(TxtAdjustSeqNo.Text)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_ExpenseEntry_out Then
                    ' Expenses and expense outstanding entries get no sequence number, so
                    ' Accounts_SeqRefNo is still 0 when the expense outstanding path later writes
                    ' distributor outstanding.
                    If ActionType = "" Then
                        Receipt_TranNo = Get_RefNum("Voucher Transaction")
                        Accounts_HdRefNo = GetSeqNo(Con, "Tran_Voucher", , , , , "Vouch_Ref_No", "Vouch_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Till_Name, DtpEntryDate.Value, , "Vouch_Tran_Type")
                    Else
                        Receipt_TranNo = Val(TxtAdjustNo.Text)
                        Accounts_HdRefNo = Val(TxtAdjustRefNo.Text)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Income Then
                    ' Income and the cash book, bank book and journal types always draw new
                    ' numbers from the shared "Voucher Transaction" counter and the Tran_Voucher
                    ' sequence, whatever the ActionType.
                    Receipt_TranNo = Get_RefNum("Voucher Transaction")
                    Accounts_HdRefNo = GetSeqNo(Con, "Tran_Voucher", , , , , "Vouch_Ref_No", "Vouch_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Till_Name, DtpEntryDate.Value, , "Vouch_Tran_Type")
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_CashBook_Entry Then
                    Receipt_TranNo = Get_RefNum("Voucher Transaction")
                    Accounts_HdRefNo = GetSeqNo(Con, "Tran_Voucher", , , , , "Vouch_Ref_No", "Vouch_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Till_Name, DtpEntryDate.Value, , "Vouch_Tran_Type")
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_BankBook_Entry Then
                    Receipt_TranNo = Get_RefNum("Voucher Transaction")
                    Accounts_HdRefNo = GetSeqNo(Con, "Tran_Voucher", , , , , "Vouch_Ref_No", "Vouch_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Till_Name, DtpEntryDate.Value, , "Vouch_Tran_Type")
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Journal_Entry Then
                    Receipt_TranNo = Get_RefNum("Voucher Transaction")
                    Accounts_HdRefNo = GetSeqNo(Con, "Tran_Voucher", , , , , "Vouch_Ref_No", "Vouch_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Till_Name, DtpEntryDate.Value, , "Vouch_Tran_Type")
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_voucher_Entry Then
                    If ActionType = "" Then
                        Receipt_TranNo = Get_RefNum("Voucher Transaction")
                        ' Unlike the other Tran_Voucher calls, this one passes the Vouch_Comp
                        ' company column to GetSeqNo.
                        Accounts_HdRefNo = GetSeqNo(Con, "Tran_Voucher", , "Vouch_Comp", , , "Vouch_Ref_No", "Vouch_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Till_Name, DtpEntryDate.Value, , "Vouch_Tran_Type")
                    Else
                        Receipt_TranNo = Val(TxtAdjustNo.Text)
                        Accounts_HdRefNo = Val(TxtAdjustRefNo.Text)
                    End If
                End If

                ' Zero means GetSeqNo found no numbering setup. On an edit, zero also results when
                ' TxtAdjustRefNo is blank or not numeric, because Val returns 0 for such text.
                If Accounts_HdRefNo = 0 Then Throw New Exception("No Master settings for this Transaction")
                ' The form is updated with the number in use, so the field matches what is being
                ' saved.
                TxtAdjustRefNo.Text = Val(Accounts_HdRefNo)

                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_voucher_Entry Then
                    ' Voucher entries write all their lines in this one call and skip the payment,
                    ' outstanding, bank reference and posting steps of the Else branch.
                    ms = Insert_AccVoucher_Transaction_MultiEntry(AccVoucher_Tran, Receipt_TranNo, Accounts_HdRefNo, Receipt_RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                    If ms <> String.Empty Then Throw New Exception(ms)
                Else
                    ' Inside this block, leading-dot references such as .Item and .RowCount refer
                    ' to Bp_Out, the grid of bills being adjusted.
                    With Bp_Out
                        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Journal_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_ExpenseEntry_out Then
                        Else
                            ' Without collection management, a tender-taking type writes its
                            ' payment now; with it, payments are written per row inside the loop
                            ' instead. is_Cash_Out is True only for customer, due and chit
                            ' receipts, and False for distributor and agent payments, expenses and
                            ' income.
                            If Val(Cfg_Collection_Management) = 0 Then
                                Dim is_Cash_Out As Boolean = False
                                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_ChitReceipt Then
                                    is_Cash_Out = True
                                End If
                                ms = Insert_Payment(Receipt_RefNo, Prop_Tran_Type, Receipt_TranNo, Val(Session_Id), Till_Name, Login_Id, is_Cash_Out, Val(TxtCustCode.Text))
                                If ms <> String.Empty Then Throw New Exception(ms)
                            End If
                        End If

                        ' Exactly one header insert runs per type. A due receipt under collection
                        ' management writes none here.
                        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Then
                            ms = Insert_Cust_Outstanding(Cust_Out_Tran, Receipt_TranNo, Accounts_SeqRefNo, Accounts_HdRefNo, Receipt_RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                            ms = Insert_Dist_Outstanding(Dist_Out_Tran, Receipt_TranNo, Accounts_SeqRefNo, Accounts_HdRefNo, Receipt_RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Then
                            ms = Insert_Agent_Outstanding(Agent_Out_Tran, Receipt_TranNo, Accounts_SeqRefNo, Accounts_HdRefNo, Receipt_RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                            If Val(Cfg_Collection_Management) = 0 Then
                                ms = Insert_Due_Outstanding_Head(Due_Out_Tran, Receipt_TranNo, Accounts_SeqRefNo, Accounts_HdRefNo, Receipt_RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                            End If
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_ChitReceipt Then
                            ms = Insert_Chit_Pending(Chit_Out_Tran, Receipt_TranNo, Accounts_HdRefNo, Receipt_RefNo)
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses Then
                            ms = Insert_Voucher_Transaction(Voucher_Tran, Receipt_TranNo, Accounts_HdRefNo, Receipt_RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Income Then
                            ms = Insert_Voucher_Transaction(Voucher_Tran, Receipt_TranNo, Accounts_HdRefNo, Receipt_RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_CashBook_Entry Then
                            ms = Insert_AccVoucher_Transaction(AccVoucher_Tran, Receipt_TranNo, Accounts_HdRefNo, Receipt_RefNo, Val(CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_id), Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_BankBook_Entry Then
                            ms = Insert_AccVoucher_Transaction(AccVoucher_Tran, Receipt_TranNo, Accounts_HdRefNo, Receipt_RefNo, Val(CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_id), Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Journal_Entry Then
                            ms = Insert_AccVoucher_Transaction(AccVoucher_Tran, Receipt_TranNo, Accounts_HdRefNo, Receipt_RefNo, Val(CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_id), Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_ExpenseEntry_out Then
                            ' The distributor outstanding record is written only if the voucher
                            ' insert returned no message, so a voucher failure reaches the throw
                            ' below without writing an outstanding row.
                            ms = Insert_Voucher_Expense_Out_Transaction(Voucher_Tran, Receipt_TranNo, Accounts_HdRefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, Trim(Txt_Invno.Text), Dtp_Invdate.Value)
                            If ms = "" Then
                                ms = Insert_Dist_Outstanding(Dist_Out_Tran, Receipt_TranNo, Accounts_SeqRefNo, Accounts_HdRefNo, Receipt_RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                            End If
                        End If
                        If ms <> String.Empty Then Throw New Exception(ms)

                        ' The order of these branches decides the path: expenses, income and the
                        ' book types write no detail here, then on-account is tried, then cash
                        ' refund, and otherwise the per-row loop runs. Expense outstanding entries
                        ' fall through to the loop, where no branch matches them, so nothing is
                        ' written per row for them.
                        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses Then 'No need to Update Outstanding Details in Expense Entry
                            'Saving done through the Reference Details Grid
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Income Then 'No need to Update Outstanding Details in Expense Entry
                            'Saving done through the Reference Details Grid
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Journal_Entry Then 'No need to Update Outstanding Details in Expense Entry
                        ElseIf is_On_Account = True Then
                            ' An on-account save writes a single detail, and only when the amount
                            ' received is not zero. Chit receipts have no branch here, so they
                            ' write none.
                            If Val(TxtAmtRecd.Text) <> 0 Then
                                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Then
                                    ms = Insert_Cust_Outstanding_Dtl(Cust_Out_Tran, Receipt_TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, mTblAdd)
                                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                                    ms = Insert_Due_Outstanding_Dtl(Due_Out_Tran, Receipt_TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, mTblAdd)
                                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                                    ms = Insert_Dist_Outstanding_Dtl(Dist_Out_Tran, Receipt_TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, mTblAdd)
                                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Then
                                    ms = Insert_Agent_Outstanding_Dtl(Agent_Out_Tran, Receipt_TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, mTblAdd)
                                End If
                                If ms <> String.Empty Then Throw New Exception(ms)
                            End If
                        ElseIf Is_Cash_Refund = True Then
                            ' Cash refunds write a detail only for customer and due receipts;
                            ' other types pass through with ms unchanged.
                            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Then
                                ms = Insert_Cust_Outstanding_Dtl(Cust_Out_Tran, Receipt_TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, mTblAdd)
                            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                                ms = Insert_Due_Outstanding_Dtl(Due_Out_Tran, Receipt_TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, mTblAdd)
                            End If
                            If ms <> String.Empty Then Throw New Exception(ms)
                        Else
                            ' Under collection management, both routines are given Bp_Out and
                            ' Paym_Result once, before the loop starts reading Split_Paym_Result
                            ' row by row.
                            If Val(Cfg_Collection_Management) = 1 Then
                                Set_Multiple_TenderPayment(Bp_Out, Paym_Result)
                                Set_Multiple_ServiceChragePayment(Bp_Out, Paym_Result)
                            End If

                            ' Rows are visited in grid order, and only rows with a non-zero Adjust
                            ' are saved; a blank or non-numeric cell gives Val 0, so the row is
                            ' skipped.
                            For mTblAdd = 0 To .RowCount - 1
                                If Val(.Item("Adjust", mTblAdd).Value) <> 0 Then
                                    If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Then
                                        ms = Insert_Cust_Outstanding_Dtl(Cust_Out_Tran, Receipt_TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, mTblAdd)
                                    ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                                        ms = Insert_Dist_Outstanding_Dtl(Dist_Out_Tran, Receipt_TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, mTblAdd)
                                    ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                                        If Val(Cfg_Collection_Management) = 1 Then
                                            ' Reads the payment already recorded for this row's
                                            ' bill under payment transaction type 15. That is the
                                            ' same type used when the payment is re-inserted
                                            ' below, so a later save finds the new payment the
                                            ' same way. Receipt_TranNo then becomes the row's own
                                            ' bill number, so after the loop it holds the number
                                            ' of the last adjusted row.
                                            Receipt_RefNo = Con.GetValue("Select Bill_Paym_No from Tran_Paym_Dtl where Bill_Paym_Tran_Type = " & 15 & " and Bill_Paym_Tran_No = " & Val(.Item("TranNo", mTblAdd).Value)) & ""
                                            Receipt_TranNo = Val(.Item("TranNo", mTblAdd).Value)
                                            ' The old payment is deleted before a new one is
                                            ' inserted with the same number, so the bill never
                                            ' carries both.
                                            ms = Delete_Payment(Receipt_RefNo)
                                            If ms <> String.Empty Then Throw New Exception(ms)

                                            ' Split_Paym_Result is indexed by grid row, including
                                            ' skipped rows. When it has fewer entries than the
                                            ' grid, the later rows get an empty Paym_Result: with
                                            ' five rows and entries 0 to 2, rows 3 and 4 get "".
                                            If mTblAdd <= UBound(Split_Paym_Result) Then
                                                Paym_Result = Split_Paym_Result(mTblAdd)
                                            Else
                                                Paym_Result = ""
                                            End If
                                            ' Runs after Paym_Result is set for this row and
                                            ' before the payment is inserted for it.
                                            Call Get_Tender_Details(False, 1, , ,)

                                            'Insert one more Payment Header and Details (against Due Receipt)
                                            ms = Insert_Payment(Receipt_RefNo, 15, Receipt_TranNo, Val(Session_Id), Till_Name, Login_Id)
                                            If ms <> String.Empty Then Throw New Exception(ms)

                                            'Update Only Adjusted Amount with Pure Due With Tender (Superceding Method)
                                            Dim Pure_Due_Amt As Double
                                            ' The amount is read from the payment just inserted,
                                            ' so this step must follow Insert_Payment.
                                            ' Update_Sales then receives the Adjust value, the
                                            ' number held in the cell's Tag (0 when the Tag is
                                            ' empty) and this amount.
                                            Pure_Due_Amt = Get_Except_Suspense_Amount(Receipt_RefNo)
                                            ms = Update_Sales(Receipt_TranNo, Val(.Item("Adjust", mTblAdd).Value), Val(.Item("Adjust", mTblAdd).Tag & ""), Pure_Due_Amt)
                                            If ms <> String.Empty Then Throw New Exception(ms)

                                            'Insert New record for Balance of Suspense against Existing Receipt No
                                            ms = Insert_Transaction_Tracking_Dtl(New Cls_Tran_Tracking, mTblAdd, Coll_TranNo, "SUSPEN", "COLLECTION", Receipt_TranNo)
                                            If ms <> String.Empty Then Throw New Exception(ms)

                                            'Insert a new Due bill for the Balance Net Outstanding Amount (against Entered Receipt no) - Only if Tender with Due Found
                                            If PaymTypeDue > 0 Then
                                                Dim Bp_Due_Bill_Paym As New Bp_dataGridViewTotal
                                                is_DueBill = True
                                                Bp_Due_Bill_Paym(1, 110).Value = Login_Id
                                                Bp_Due_Bill_Paym(1, 98).Value = Till_Name
                                                Accounts_HdRefNo = Val(.Item("RefNo", mTblAdd).Value)
                                                Dim mDueVoucher As Integer
                                                mDueVoucher = Val(Con.GetValue("Select Bill_Book_Type from Tran_Sales_Head where Bill_No = " & Receipt_TranNo) & "")
                                                ms = Insert_Due_Outstanding(Due_Out_Tran, Val(.Item("TranType", mTblAdd).Value), mDueVoucher, Bp_Due_Bill_Paym, Receipt_TranNo, Accounts_SeqRefNo, Accounts_HdRefNo, Val(TxtCustCode.Text), Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, DtpBillDt.Value, 1, PaymTypeDue, 1)
                                                If ms <> String.Empty Then Throw New Exception(ms)
                                            End If

                                        Else
                                            ' Without collection management, each adjusted row
                                            ' gets one due detail against the header written
                                            ' earlier.
                                            ms = Insert_Due_Outstanding_Dtl(Due_Out_Tran, Receipt_TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, mTblAdd)
                                        End If
                                    ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_ChitReceipt Then
                                        ms = Insert_Chit_Pending_Dtl(Chit_Out_Tran, Receipt_TranNo, mTblAdd)
                                    ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Then
                                        ms = Insert_Agent_Outstanding_Dtl(Agent_Out_Tran, Receipt_TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, mTblAdd)
                                    End If
                                    If ms <> String.Empty Then Throw New Exception(ms)
                                End If
                            Next
                        End If

                        ' Payment type ids 11, 12 and 14 record a bank reference using the cheque
                        ' number and date from the form, each with its own fixed code; other
                        ' payment types write nothing here. The reference is written through
                        ' Dist_Out_Tran for agent payments and expenses as well. A combo with no
                        ' selection makes Items(-1) throw, which rolls back the save.
                        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses Then
                            If Val(CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id) = 11 Or Val(CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id) = 12 Then
                                ms = Insert_NEFT_RTGS_Reference_dtl(Dist_Out_Tran, Val(CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_id), 999999, Trim(TxtChqNo.Text), DtpChqDt.Value, 0)
                                If ms <> String.Empty Then Throw New Exception(ms)
                            ElseIf Val(CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id) = 14 Then
                                ms = Insert_NEFT_RTGS_Reference_dtl(Dist_Out_Tran, Val(CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_id), 888888, Trim(TxtChqNo.Text), DtpChqDt.Value, 0)
                                If ms <> String.Empty Then Throw New Exception(ms)
                            End If
                        End If

                        ' The listed types are posted to accounts by transaction number and type.
                        ' Chit receipts, the book types and voucher entries are not posted here. A
                        ' non-empty message from the posting rolls back every insert above.
                        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Income Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_ExpenseEntry_out Then
                            If Val(Cfg_Collection_Management) = 1 Then
                                'No need to Post in accounts - This is due to Non Resdex/Not setup in gl_entry_type
                            Else
                                With AccPosting
                                    .Accounts_Tran_No = Receipt_TranNo
                                    .Accounts_Tran_Type = Prop_Tran_Type

                                    ms = .Accounts_Execute(Inst_Module_Integrated_Accounts)
                                    If ms <> String.Empty Then Throw New Exception(ms)
                                End With
                            End If
                        End If
                    End With
                End If
                ' Counters are written back only after every insert and posting has succeeded, so
                ' a save that throws earlier leaves them unchanged. The tender receipt counter is
                ' skipped under collection management, where the per-row path reuses the payment
                ' numbers already recorded.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Journal_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_voucher_Entry Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_ExpenseEntry_out Then
                Else
                    If Val(Cfg_Collection_Management) = 0 Then Call Set_RefNum("Tender Receipt", Receipt_RefNo)
                End If

                ' Each type writes back the counters it drew above, under the same ActionType
                ' conditions. An edit that reused the form's numbers leaves those counters alone.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Then
                    If ActionType = "" Or ActionType = "On account" Then
                        Call Set_RefNum("Receipt Transaction", Receipt_TranNo)
                        Call Set_RefNum("Receipt_Seq Transaction", Accounts_SeqRefNo)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                    If Val(Cfg_Collection_Management) = 0 Then
                        If ActionType = "" Or ActionType = "On account" Then
                            Call Set_RefNum("DUERecpt Transaction", Receipt_TranNo)
                            Call Set_RefNum("DUERecpt_Seq Transaction", Accounts_SeqRefNo)
                        End If
                    Else
                        ' Under collection management, the due sequence counter is written only
                        ' for a new entry that created a due bill. The collection counter is
                        ' written on every save that reaches this point.
                        If ActionType = "" And is_DueBill = True Then Call Set_RefNum("DUERecpt_Seq Transaction", Accounts_SeqRefNo)
                        Call Set_RefNum("Collection Transaction", Coll_TranNo)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_ChitReceipt Then
                    Call Set_RefNum("ChitRcp Transaction", Receipt_TranNo)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                    If ActionType = "" Or ActionType = "On account" Then
                        Call Set_RefNum("Payment Transaction", Receipt_TranNo)
                        Call Set_RefNum("Payment_Seq Transaction", Accounts_SeqRefNo)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Then
                    If ActionType = "" Or ActionType = "On account" Then
                        Call Set_RefNum("Agent Payment", Receipt_TranNo)
                        Call Set_RefNum("Agent_Seq_Transaction", Accounts_SeqRefNo)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_ExpenseEntry_out Then
                    ' Expense counters are written back only for new entries with the GST claim
                    ' box unchecked.
                    If ActionType = "" And Chk_GstClaim.CheckState = 0 Then
                        Call Set_RefNum("Voucher Transaction", Receipt_TranNo)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Income Then
                    Call Set_RefNum("Voucher Transaction", Receipt_TranNo)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_CashBook_Entry Then
                    Call Set_RefNum("Voucher Transaction", Receipt_TranNo)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_BankBook_Entry Then
                    Call Set_RefNum("Voucher Transaction", Receipt_TranNo)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Journal_Entry Then
                    Call Set_RefNum("Voucher Transaction", Receipt_TranNo)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_voucher_Entry Then
                    If ActionType = "" Then
                        Call Set_RefNum("Voucher Transaction", Receipt_TranNo)
                    End If
                End If
                ' The header sequence is written back for new and on-account saves outside
                ' collection management. The number SetSeqNo returns replaces Accounts_HdRefNo and
                ' is the one shown to the user after the commit; a zero return rolls back
                ' everything.
                If ActionType = "" Or ActionType = "On account" Then
                    If Val(Cfg_Collection_Management) = 0 Then
                        Accounts_HdRefNo = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, , Accounts_HdRefNo, DtpEntryDate.Value, Till_Name)
                        If Accounts_HdRefNo = 0 Then Throw New Exception("No Master settings for this Transaction")
                    End If
                End If
            End If

            ' Nothing written above is permanent until this call.
            Con.CommitTransaction()

        Catch ex As Exception
            ' Rolls back, reports the error under the method name and returns False. The Finally
            ' block still runs and closes Con a second time.
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Name, "UpdateData", ex, , MsgBoxStyle.Critical)
            UpdateData = False
            Exit Function
        Finally
            Con.Close()
        End Try
        ' Runs only after a successful commit, so it covers messages, printing and notifications
        ' without touching the saved data.
        Try

            ' A cancel never drew a number, so the message uses the number in TxtAdjustRefNo. Chit
            ' and agent cancellations show no message.
            If ActionType.ToUpper = "Cancel".ToUpper Then
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                    Call Show_RefNo("Payment no " & Val(TxtAdjustRefNo.Text) & " is Cancelled")
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses Then
                    Call Show_RefNo("Expense Entry no " & Val(TxtAdjustRefNo.Text) & " is Cancelled")
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Income Then
                    Call Show_RefNo("Income Entry no " & Val(TxtAdjustRefNo.Text) & " is Cancelled")
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_voucher_Entry Then
                    Call Show_RefNo("Voucher Entry no " & Val(TxtAdjustRefNo.Text) & " is Cancelled")
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                    Call Show_RefNo("Receipt no " & Val(TxtAdjustRefNo.Text) & " is Cancelled")
                End If
            Else
                ' For an edit of a type that reuses the form's numbers, Accounts_HdRefNo is the
                ' value read from TxtAdjustRefNo, since no new number was drawn.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Then
                    Call Show_RefNo("Please note the Receipt no :" & Accounts_HdRefNo)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                    Call Show_RefNo("Please note the Payment no :" & Accounts_HdRefNo)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                    If Val(Cfg_Collection_Management) = 0 Then
                        Call Show_RefNo("Please note the Due Receipt no :" & Accounts_HdRefNo)
                    Else
                        Call Show_RefNo("Collection entry saved")
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_ChitReceipt Then
                    Call Show_RefNo("Please note the Chit Receipt no :" & Accounts_HdRefNo)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses Then
                    Call Show_RefNo("Please note the Expenses Reference no :" & Accounts_HdRefNo)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Income Then
                    Call Show_RefNo("Please note the Income Reference no :" & Accounts_HdRefNo)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_voucher_Entry Then
                    Call Show_RefNo("Please note the Voucher Reference no :" & Accounts_HdRefNo)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Then
                    Call Show_RefNo("Please note the AgentPayment Reference no :" & Accounts_HdRefNo)
                End If

                ' Distributor payments and expenses print with their own print settings, agent
                ' payments are not printed, and every other type uses the receipt settings.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                    Call PrintReceipt(Receipt_TranNo, , , Payment_Print_Ini.Dos_Mode)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses Then
                    Call PrintReceipt(Receipt_TranNo, , , Expense_Print_Ini.Dos_Mode)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Then
                    'Do not print here
                Else
                    If Val(Cfg_Collection_Management) = 1 And Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                        ' A new or on-account collection prints the collection number; when none
                        ' was drawn, as on an edit, the original transaction number from
                        ' TxtAdjustNo is printed.
                        If Coll_TranNo <> 0 Then
                            Call PrintReceipt(Coll_TranNo, , , Receipt_Print_Ini.Dos_Mode)
                        Else
                            Call PrintReceipt(Val(TxtAdjustNo.Text), , , Receipt_Print_Ini.Dos_Mode)
                        End If
                    Else
                        Call PrintReceipt(Receipt_TranNo, , , Receipt_Print_Ini.Dos_Mode)
                    End If
                End If
            End If

            ' Notifications are queued only for new entries, and only when the EasyReach module is
            ' installed.
            If Inst_Module_EasyReach = True And ActionType = "" Then
                Dim IntNum As Integer
                Dim CustMob As String

                If Val(Cfg_Collection_Management) = 0 Then
                    ' Receipt notices go out only outside collection management, and only for due
                    ' and customer receipts. The customer's mobile must be exactly ten characters;
                    ' a missing number reads as empty, so nothing is queued. SMS and WhatsApp are
                    ' checked separately, so both can be queued for one receipt.
                    If (Cfg_Sms_Receipt = True Or Cfg_WhatsApp_Receipt = True) And (Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt) Then
                        Sql = "Select Cust_Mobile from Mast_Customer with (nolock) where Cust_Code = " & Val(TxtCustCode.Text)
                        CustMob = Con.GetValue(Sql) & ""
                        If Len(CustMob) = 10 Then
                            If Cfg_Sms_Receipt = True Then
                                ' Picks the notice id by receipt type; the same Receipt_TranNo is
                                ' passed for both channels.
                                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                                    IntNum = 2005
                                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Then
                                    IntNum = 2006
                                End If
                                ms = Insert_SMS_Notify(IntNum, Receipt_TranNo, , Till_Name, Login_Id)
                                If ms <> String.Empty Then Throw New Exception(ms)
                            End If
                            If Cfg_WhatsApp_Receipt = True Then
                                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then
                                    IntNum = 4005
                                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Then
                                    IntNum = 4006
                                End If
                                ms = Insert_SMS_Notify(IntNum, Receipt_TranNo, , Till_Name, Login_Id)
                                If ms <> String.Empty Then Throw New Exception(ms)
                            End If
                        End If
                    End If
                End If

                ' Distributor payment notices use the distributor's first mobile, looked up by the
                ' code in TxtCustCode. They are queued whether or not collection management is on.
                If (Cfg_Sms_Payment = True Or Cfg_WhatsApp_Payment = True) And Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                    Sql = "Select Dist_Mobile_1 from Mast_Distributor with (nolock) where Dist_Code = " & Val(TxtCustCode.Text)
                    CustMob = Con.GetValue(Sql) & ""
                    If Len(CustMob) = 10 Then
                        If Cfg_Sms_Payment = True Then
                            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                                IntNum = 2012
                            End If
                            ms = Insert_SMS_Notify(IntNum, Receipt_TranNo, , Till_Name, Login_Id)
                            If ms <> String.Empty Then Throw New Exception(ms)
                        End If
                        If Cfg_WhatsApp_Payment = True Then
                            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                                IntNum = 4012
                            End If
                            ms = Insert_SMS_Notify(IntNum, Receipt_TranNo, , Till_Name, Login_Id)
                            If ms <> String.Empty Then Throw New Exception(ms)
                        End If
                    End If
                End If

            End If


            UpdateData = True

        Catch ex As Exception
            Call ShowErrorMsg(Name, "After UpdateData", ex, , MsgBoxStyle.Critical)
            ' A failure in this block is reported but still returns True, because the data was
            ' already committed above.
            UpdateData = True
            Exit Function
        End Try

    End Function

End Class
