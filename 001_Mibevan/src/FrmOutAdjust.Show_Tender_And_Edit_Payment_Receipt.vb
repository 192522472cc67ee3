' Builds the payment tender for an adjustment voucher and clears the stored rows of a voucher
' being edited. Show_Tender reads the amount from the form and sets the PaymCreditAllowed and
' PaymDueAllowed flags. It then either writes a delimited Paym_Result string itself or opens
' FrmTender, and calls Get_Tender_Details only when Paym_Result is non-empty. Each of the three
' UpdateEdit* methods removes the header and detail rows and, with integrated accounts, the
' voucher and cheque-book links for the voucher number in TxtAdjustNo and type Prop_Voucher_Code,
' in the distributor, agent or customer tables respectively. They return an empty string on
' success or the exception message.
Imports Bpartner.ModCommon_Variables
Imports Bpartner.ModTender_Variables

Partial Public Class FrmOutAdjust
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Voucher type code matched against Out_Tran_Type and Vouch_Tran_Type in every delete and
    ''' update below, so it must be set before any UpdateEdit* call.
    ''' </summary>
    Dim Prop_Voucher_Code As Integer


    ''' <summary>
    ''' Only the value 1 turns on PaymDueAllowed in Show_Tender; any other value leaves it False.
    ''' </summary>
    Dim Cfg_Collection_Management As Integer
    ''' <summary>
    ''' For a zero-amount customer or due receipt, chooses between asking to save zero and building
    ''' a cash entry from Result.
    ''' </summary>
    Dim Is_Cash_Refund As Boolean
    ''' <summary>
    ''' Customer code compared with TxtCustCode; a match hides tender 6 just as having no customer
    ''' does.
    ''' </summary>
    Dim Def_Due_Cust_Code As Long

    ''' <summary>
    ''' Returns True only when Paym_Result ends up non-empty and Get_Tender_Details has run; any
    ''' exception yields False with no message shown.
    ''' </summary>
    Private Function Show_Tender() As Boolean
        Try


            ' Commas are stripped because Val stops at the first non-numeric character: "1,250.50"
            ' would give 1, while "1250.50" gives 1250.5. Empty text gives 0.
            PaymTotalAmt = Val(Replace(TxtAdjust.Text, ",", String.Empty))

            ' Expenses and income take the amount received instead of the adjustment total.
            If (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses) Or (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Income) Then
                PaymTotalAmt = Val(TxtAmtRecd.Text)
            End If
            If (Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment) Or _
                (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment) Or _
                (Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt) Or _
                (Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt) Then
                ' For these types the credit amount is subtracted: an adjustment of 1,000 and a
                ' credit of 200 give a total of 800.
                PaymTotalAmt = Val(Replace(TxtAdjust.Text, ",", String.Empty)) - Val(TxtAmtCredit.Text)
            End If
            PaymCreditAllowed = True
            PaymDueAllowed = False
            If (Val(Cfg_Collection_Management) = 1) Then
                PaymDueAllowed = True
            End If

            ' For these types the tender string is built here without a dialog, keyed on the
            ' selected payment type's itemdata_id; a type other than 1, 2, 11, 12 or 14 leaves
            ' Paym_Result unchanged. If no payment type or book entry is selected, SelectedIndex
            ' is -1, Items throws, and the method returns False.
            If (Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment) Or (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses) Or _
                (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment) Then
                If Val(CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id) = 1 Then
                    ' Fields are separated by "!#%&" at fixed positions, so adding or removing a
                    ' separator shifts every later field; the total appears twice.
                    Paym_Result = "A. Cash!#%&" & PaymTotalAmt & "!#%&" & CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id & _
                                  "!#%&" & CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_id & "!#%&1" & _
                                  "!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&!#%&!#%&!#%&!#%&!#%&!#%&" & PaymTotalAmt & "!#%&!#%&1!#%&0" & _
                                  "!#%&0!#%&!#%&!#%&!#%&!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&1!#%&0!#%&0!#%&"
                ElseIf Val(CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id) = 2 Then
                    ' The cheque, RTGS, NEFT and wallet strings differ only in their label and in
                    ' one code field near the end; each carries the first 50 characters of the
                    ' book entry text, the cheque date and the cheque number.
                    Paym_Result = "B. Cheque!#%&" & PaymTotalAmt & "!#%&" & CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id & _
                                  "!#%&" & CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_id & "!#%&1" & _
                                  "!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&" & Mid(CmbBookEntry.Text, 1, 50) & "!#%&" & DtpChqDt.Value & "!#%&" & TxtChqNo.Text & "!#%&!#%&!#%&!#%&" & PaymTotalAmt & _
                                  "!#%&!#%&2!#%&" & _
                                  "0!#%&0!#%&!#%&!#%&!#%&!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&1!#%&0!#%&0!#%&"
                ElseIf Val(CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id) = 11 Then
                    Paym_Result = "C. RTGS!#%&" & PaymTotalAmt & "!#%&" & CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id & _
                                  "!#%&" & CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_id & "!#%&1" & _
                                  "!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&" & Mid(CmbBookEntry.Text, 1, 50) & "!#%&" & DtpChqDt.Value & "!#%&" & TxtChqNo.Text & "!#%&!#%&!#%&!#%&" & PaymTotalAmt & _
                                  "!#%&!#%&12!#%&" & _
                                  "0!#%&0!#%&!#%&!#%&!#%&!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&1!#%&0!#%&0!#%&"
                ElseIf Val(CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id) = 12 Then
                    Paym_Result = "D. NEFT!#%&" & PaymTotalAmt & "!#%&" & CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id & _
                                  "!#%&" & CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_id & "!#%&1" & _
                                  "!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&" & Mid(CmbBookEntry.Text, 1, 50) & "!#%&" & DtpChqDt.Value & "!#%&" & TxtChqNo.Text & "!#%&!#%&!#%&!#%&" & PaymTotalAmt & _
                                  "!#%&!#%&13!#%&" & _
                                  "0!#%&0!#%&!#%&!#%&!#%&!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&1!#%&0!#%&0!#%&"
                ElseIf Val(CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id) = 14 Then
                    Paym_Result = "E. WALLET!#%&" & PaymTotalAmt & "!#%&" & CmbPaymType.Items(CmbPaymType.SelectedIndex).itemdata_id & _
                                  "!#%&" & CmbBookEntry.Items(CmbBookEntry.SelectedIndex).itemdata_id & "!#%&1" & _
                                  "!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&" & Mid(CmbBookEntry.Text, 1, 50) & "!#%&" & DtpChqDt.Value & "!#%&" & TxtChqNo.Text & "!#%&!#%&!#%&!#%&" & PaymTotalAmt & _
                                  "!#%&!#%&16!#%&" & _
                                  "0!#%&0!#%&!#%&!#%&!#%&!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&1!#%&0!#%&0!#%&"
                End If
            Else
                ' A zero total on a customer or due receipt never opens the tender dialog.
                If PaymTotalAmt = 0 And ((Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt) Or (Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt)) Then
                    If Is_Cash_Refund = False Then
                        ' Answering No cancels before Paym_Result is touched.
                        If Bp_Confirm("Do you want to save as ZERO amount ?", "ZERO Amount", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then
                            Return False
                        End If
                        Paym_Result = "A. Cash!#%&" & 0 & "!#%&1" & "!#%&10000001!#%&1" & _
                                     "!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&!#%&!#%&!#%&!#%&!#%&!#%&" & 0 & "!#%&!#%&1!#%&0" & _
                                     "!#%&0!#%&!#%&!#%&!#%&!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&1!#%&0!#%&0!#%&"
                    Else
                        ' In the refund form the amount comes from Result and the later amount
                        ' field is negated, so a Result of "150" writes 150 and -150.
                        Paym_Result = "A. Cash!#%&" & Val(Result) & "!#%&1" & "!#%&10000001!#%&1" & _
                                    "!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&!#%&!#%&!#%&!#%&!#%&!#%&" & Val(Result) * -1 & "!#%&!#%&1!#%&0" & _
                                    "!#%&0!#%&!#%&!#%&!#%&!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&1!#%&0!#%&0!#%&"
                    End If
                Else
                    ' All remaining cases open the tender dialog modally; success then depends
                    ' only on Paym_Result afterwards.
                    Dim objTender As New FrmTender
                    objTender.Width = 767
                    objTender.Height = 441
                    objTender.StartPosition = FormStartPosition.CenterParent
                    objTender.Tender_Hide_Tender_List = "3,7,8,9,10"
                    ' Val of empty text is 0, so a blank customer code also hides tender 6.
                    If (Val(TxtCustCode.Text) = 0) Or (Val(Def_Due_Cust_Code) = Val(TxtCustCode.Text)) Then
                        objTender.Tender_Hide_Tender_List += ",6"
                    End If
                    ' CInt rounds the Val result and throws for values beyond the Int32 range,
                    ' which the Catch turns into False.
                    objTender.Tender_Customer_Code = CInt(Val(TxtCustCode.Text))


                    If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Expenses Then
                        objTender.Tender_Hide_Tender_List += ",2,4,5"
                    End If
                    objTender.ShowDialog(Me)
                    ' Disposed right after ShowDialog returns, because a form shown modally is not
                    ' disposed when it closes.
                    objTender.Dispose()
                    objTender = Nothing
                End If
            End If
            ' An empty Paym_Result, whether after the dialog or after an unmatched payment type,
            ' means there is no tender, so the method returns False.
            If Paym_Result = String.Empty Then
                Return False
            End If
            Get_Tender_Details(False, 1, 0, 0, 0)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Removes the stored rows of a distributor voucher so it can be saved again. The statements
    ''' run one by one, so if one throws, those before it stay applied and the message is returned.
    ''' </summary>
    Private Function UpdateEditPaymentData() As String
        Dim Err_msg As String = String.Empty
        Try
            ' Payment details go first because this subquery reads Out_Distributor, which the next
            ' statement empties; in the reverse order nothing would match.
            Sql = "Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select out_Paym_Ref_No from Out_Distributor where Out_No = " & Val(TxtAdjustNo.Text) & " and Out_Tran_Type = " & Prop_Voucher_Code & ")"
            Con.Execute(Sql)
            Sql = "Delete from Out_Distributor where Out_No = " & Val(TxtAdjustNo.Text) & " and Out_Tran_Type = " & Prop_Voucher_Code
            Con.Execute(Sql)
            Sql = "Delete from Out_Distributor_Dtl where Out_Tran_No = " & Val(TxtAdjustNo.Text) & " and Out_Tran_Type = " & Prop_Voucher_Code
            Con.Execute(Sql)
            If Inst_Module_Integrated_Accounts = True Then
                ' Cheque-book rows with book number 999999 that are linked to this voucher's
                ' accounting vouchers are deleted; the remaining linked rows are reset by the next
                ' statement.
                Sql = "Delete From Tran_ChqBook_Dtl Where Chq_vouch_No in ("
                Sql += "Select Vouch_No from Acc_voucher where Vouch_Tran_No = " & Val(TxtAdjustNo.Text) & " and Vouch_Tran_Type = " & Prop_Voucher_Code
                Sql += ")"
                Sql += "And Chq_Book_No=999999 "
                Con.Execute(Sql)

                Sql = "Update Tran_ChqBook_Dtl Set Chq_Status = " & 0
                Sql += ", Chq_Vouch_No = 0, Chq_Party_code=0"
                Sql += " where Chq_Vouch_No in ("
                Sql += "Select Vouch_No from Acc_voucher where Vouch_Tran_No = " & Val(TxtAdjustNo.Text) & " and Vouch_Tran_Type = " & Prop_Voucher_Code
                Sql += ")"
                Con.Execute(Sql)

                ' Acc_voucher is deleted last because both cheque-book statements find their rows
                ' through it.
                Sql = "Delete from Acc_voucher where Vouch_Tran_No = " & Val(TxtAdjustNo.Text) & " and Vouch_Tran_Type = " & Prop_Voucher_Code
                Con.Execute(Sql)
            End If
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Follows the same sequence as the distributor version against the Out_Agent tables, without
    ''' the 999999 cheque-book delete and without clearing Chq_Party_code.
    ''' </summary>
    Private Function UpdateEditAgentPaymentData() As String
        Dim Err_msg As String = String.Empty
        Try
            Sql = "Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select out_Paym_Ref_No from Out_Agent where Out_No = " & Val(TxtAdjustNo.Text) & " and Out_Tran_Type = " & Prop_Voucher_Code & ")"
            Con.Execute(Sql)
            Sql = "Delete from Out_Agent where Out_No = " & Val(TxtAdjustNo.Text) & " and Out_Tran_Type = " & Prop_Voucher_Code
            Con.Execute(Sql)
            Sql = "Delete from Out_Agent_Dtl where Out_Tran_No = " & Val(TxtAdjustNo.Text) & " and Out_Tran_Type = " & Prop_Voucher_Code
            Con.Execute(Sql)
            If Inst_Module_Integrated_Accounts = True Then
                Sql = "Update Tran_ChqBook_Dtl Set Chq_Status = " & 0
                Sql += ", Chq_Vouch_No = 0"
                Sql += " where Chq_Vouch_No in ("
                Sql += "Select Vouch_No from Acc_voucher where Vouch_Tran_No = " & Val(TxtAdjustNo.Text) & " and Vouch_Tran_Type = " & Prop_Voucher_Code
                Sql += ")"
                Con.Execute(Sql)

                Sql = "Delete from Acc_voucher where Vouch_Tran_No = " & Val(TxtAdjustNo.Text) & " and Vouch_Tran_Type = " & Prop_Voucher_Code
                Con.Execute(Sql)
            End If
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Customer receipt version: it also deletes cheque-deposit rows and, like the agent version,
    ''' skips the 999999 cheque-book delete.
    ''' </summary>
    Private Function UpdateEditReceiptData() As String
        Dim Err_msg As String = String.Empty
        Try
            ' Runs before Out_Customer is deleted, since this subquery depends on those rows.
            Sql = "Delete From Tran_ChqDeposit_dtl Where Tran_no in ("
            Sql += "Select out_Paym_Ref_No from Out_Customer where Out_No = " & Val(TxtAdjustNo.Text) & " and Out_Tran_Type = " & Prop_Voucher_Code
            Sql += ")"
            Con.Execute(Sql)

            Sql = "Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select out_Paym_Ref_No from Out_Customer where Out_No = " & Val(TxtAdjustNo.Text) & " and Out_Tran_Type = " & Prop_Voucher_Code & ")"
            Con.Execute(Sql)
            Sql = "Delete from Out_Customer where Out_No = " & Val(TxtAdjustNo.Text) & " and Out_Tran_Type = " & Prop_Voucher_Code
            Con.Execute(Sql)
            Sql = "Delete from Out_Customer_Dtl where Out_Tran_No = " & Val(TxtAdjustNo.Text) & " and Out_Tran_Type = " & Prop_Voucher_Code
            Con.Execute(Sql)
            If Inst_Module_Integrated_Accounts = True Then
                Sql = "Update Tran_ChqBook_Dtl Set Chq_Status = " & 0
                Sql += ", Chq_Vouch_No = 0,Chq_Party_code=0"
                Sql += " where Chq_Vouch_No in ("
                Sql += "Select Vouch_No from Acc_voucher where Vouch_Tran_No = " & Val(TxtAdjustNo.Text) & " and Vouch_Tran_Type = " & Prop_Voucher_Code
                Sql += ")"
                Con.Execute(Sql)

                Sql = "Delete from Acc_voucher where Vouch_Tran_No = " & Val(TxtAdjustNo.Text) & " and Vouch_Tran_Type = " & Prop_Voucher_Code
                Con.Execute(Sql)
            End If
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
