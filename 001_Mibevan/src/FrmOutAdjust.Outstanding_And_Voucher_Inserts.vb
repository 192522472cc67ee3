' Checks, removes and writes the rows of one adjustment entry on this screen: customer, due, chit,
' distributor and agent receipts or payments, expense and income vouchers, and cash, bank, journal
' and voucher entries. Every figure comes from the form, mostly from the Bp_Out grid through
' Voucher_Lines, Grid_Total and Entry_Amount, and is read with commas stripped. The branch is
' picked by Prop_Tran_Type, is_On_Account and Is_Cash_Refund. The writers return an empty string
' on success or an error message, and the loops stop at the first message. A head insert fills a
' Cls_* object that the matching detail insert then reads, so the head must be written on that
' same object first.
Imports Bpartner.ClsTransaction

Partial Public Class FrmOutAdjust
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    ''' <summary>The outstanding tables a chit receipt writes: Chit_Customer (head) and Chit_Customer_Dtl, read back by Fill_Outstanding.</summary>
    Private Const Chit_Out_Tran As String = "Chit_Customer"
#End Region

#Region "Validation"
    ''' <summary>
    ''' The entry can be saved: a party (or ledger) chosen, an amount, and for bill-wise entries an
    ''' adjusted amount not above the amount received; a voucher entry must balance.
    ''' </summary>
    Private Function Validate_Adjust() As Boolean
        ' Msg holds the first failure only: every later check is guarded by Msg = "", so the order
        ' of the checks sets which message the user sees.
        Dim Msg As String = ""
        ' A cancel only removes rows, so none of the entry checks apply to it.
        If ActionType.ToUpper = "CANCEL" Then Return True
        If Prop_Tran_Type = Transaction.Nt_voucher_Entry Then
            ' The totals are parsed from formatted text: "12,500.00" loses its commas and Val
            ' gives 12500; empty text gives 0.
            If Val(Replace(TxtAdjust.Text, ",", "")) = 0 Then Msg = "Enter the voucher lines"
            ' Rounding to two decimals allows for float drift: totals 1000.004 and 1000 differ by
            ' 0.004, which rounds to 0 and passes; 1000.01 against 1000 fails.
            If Msg = "" And Math.Round(Val(Replace(TxtAdjust.Text, ",", "")) - Val(Replace(TxtPending.Text, ",", "")), 2) <> 0 Then Msg = "Debit and credit totals must be equal"
        ElseIf Val(Cfg_Collection_Management) = 1 And Prop_Tran_Type = Transaction.Nt_DueReceipt Then
            ' With collection management on, a due receipt is checked only on the Adjust column:
            ' no party, amount-received or ledger check runs for it.
            If Grid_Total("Adjust") = 0 Then Msg = "Select the bills to collect"
        Else
            ' Cash, bank and journal entries are checked only for ledger lines; the party and
            ' amount checks in the ElseIf branches below are skipped for them.
            If Is_Book_Type() Then
                If Voucher_Lines().Count = 0 Then Msg = "Enter the ledger lines"
            ElseIf Val(TxtCustCode.Text) = 0 Then
                Msg = "Select the " & LblCustname.Text
            ElseIf Is_Voucher_Type() And Entry_Amount() = 0 Then
                Msg = "Enter the amount"
            End If
            ' The bill-wise checks apply only when the amount is spread over bills. Voucher types
            ' post to ledgers, and on-account or refund entries post against themselves, so they
            ' skip these checks.
            If Msg = "" And Not Is_Voucher_Type() And Not is_On_Account And Not Is_Cash_Refund Then
                If Grid_Total("Adjust") = 0 Then Msg = "Enter the amount to adjust against the bills"
                ' An empty or zero amount received skips the comparison. Example: received 1000
                ' with 1200 adjusted gives 200 > 0 and is rejected; 900 adjusted passes.
                If Msg = "" And Val(TxtAmtRecd.Text) <> 0 And Math.Round(Grid_Total("Adjust") - Val(TxtAmtRecd.Text), 2) > 0 Then Msg = "Adjusted amount is more than the amount entered"
            End If
            ' These payment types post against a chosen payment type and ledger, so both combos
            ' must have a selection (SelectedIndex -1 means none).
            If Msg = "" And (Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Agent_Payment) Then
                If CmbPaymType.SelectedIndex < 0 Or CmbBookEntry.SelectedIndex < 0 Then Msg = "Select the payment type and ledger"
            End If
            If Msg = "" And (Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry) And CmbBookEntry.SelectedIndex < 0 Then Msg = "Select the " & LblBookEntry.Text
        End If
        If Msg = "" Then Return True
        ' The message is shown here, so callers only need the Boolean result.
        Bp_Confirm(Msg, "Validation", MessageBoxIcon.Exclamation)
        Return False
    End Function

    ''' <summary>Expense, income, cash, bank and journal entries: their lines are ledgers, not bills.</summary>
    Private Function Is_Voucher_Type() As Boolean
        ' Each test in this list also covers every type in Is_Book_Type, so a book entry always
        ' counts as a voucher type here.
        Return Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Or Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out Or _
               Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry
    End Function

    ''' <summary>Cash, bank and journal entries: several ledger lines entered into Bp_Out.</summary>
    Private Function Is_Book_Type() As Boolean
        ' These three types take their lines only from Bp_Out: Voucher_Lines never adds the single
        ' on-screen fallback line for them.
        Return Prop_Tran_Type = Transaction.Nt_CashBook_Entry Or Prop_Tran_Type = Transaction.Nt_BankBook_Entry Or Prop_Tran_Type = Transaction.Nt_Journal_Entry
    End Function

    ''' <summary>
    ''' The ledger lines of a voucher (code, debit, credit, remark, cheque date, cheque number): the
    ''' rows of Bp_Out that name a ledger, or else the one ledger and amount on screen.
    ''' </summary>
    Private Function Voucher_Lines() As List(Of Object())
        ' Each line is an Object array: 0 ledger code, 1 debit (Pending column), 2 credit (0 when
        ' there is no Credit column), 3 remark (Adjust column text), 4 cheque date, 5 cheque
        ' number.
        Dim Lines As New List(Of Object())
        With Bp_Out
            For R As Integer = 0 To .RowCount - 1
                ' Rows with no ledger code are skipped, including blank rows, so they never become
                ' lines.
                If Not .Columns.Contains("LedgerCode") OrElse Val(.Item("LedgerCode", R).Value & "") = 0 Then Continue For
                ' The Adjust column holds the remark text here, not an amount.
                Lines.Add(New Object() {Val(.Item("LedgerCode", R).Value), Val(Replace(.Item("Pending", R).Value & "", ",", "")), _
                          If(.Columns.Contains("Credit"), Val(Replace(.Item("Credit", R).Value & "", ",", "")), 0), .Item("Adjust", R).Value & "", _
                          If(.Columns.Contains("ChqDt") AndAlso IsDate(.Item("ChqDt", R).Value), CDate(.Item("ChqDt", R).Value), DtpChqDt.Value), _
                          If(.Columns.Contains("ChqNo"), .Item("ChqNo", R).Value & "", "")})
            Next
        End With
        ' A single-ledger entry keeps its ledger and amount in the text boxes, so when the grid
        ' gives no lines one line is built from them; it has no credit.
        If Lines.Count = 0 And Not Is_Book_Type() And Val(TxtCustCode.Text) <> 0 And Val(TxtAmtRecd.Text) <> 0 Then
            Lines.Add(New Object() {Val(TxtCustCode.Text), Val(TxtAmtRecd.Text), 0.0, Trim(TxtRemark.Text), DtpChqDt.Value, Trim(TxtChqNo.Text)})
        End If
        Return Lines
    End Function

    ''' <summary>The sum of a Bp_Out column over all rows.</summary>
    Private Function Grid_Total(ByVal Column As String) As Double
        ' Total starts at 0, so an empty grid gives 0.
        Dim Total As Double
        ' A missing column counts as 0, so callers can test "= 0" whatever layout the grid has.
        If Not Bp_Out.Columns.Contains(Column) Then Return 0
        For R As Integer = 0 To Bp_Out.RowCount - 1
            ' Each cell is read as text with its commas removed, so "1,250.50" adds 1250.5 and an
            ' empty cell adds 0.
            Total += Val(Replace(Bp_Out.Item(Column, R).Value & "", ",", ""))
        Next
        Return Total
    End Function

    ''' <summary>The amount the head row carries: the amount received when on account or refunding, else the adjusted total.</summary>
    Private Function Entry_Amount() As Double
        ' On-account and refund entries are not spread over bills, so the head carries the amount
        ' typed in.
        If is_On_Account Or Is_Cash_Refund Then Return Val(TxtAmtRecd.Text)
        ' Example: lines with debit 1000 / credit 0 and debit 0 / credit 200 give 1000 + (-200) =
        ' 800.
        If Is_Voucher_Type() Then Return Voucher_Lines().Sum(Function(L) CDbl(L(1)) - CDbl(L(2)))
        Return Grid_Total("Adjust")
    End Function

    ''' <summary>Field Index of the first tender line of Paym_Result ("" when there is none).</summary>
    Private Function Paym_Field(ByVal Index As Integer) As String
        ' Tender lines are split by the first delimiter and only the first line is kept; its
        ' fields are then split by the second. Example: "a!#%&b!#%&c@$^*d" keeps "a!#%&b!#%&c", so
        ' Paym_Field(2) = "c".
        Dim F() As String = Split(Split(Paym_Result & "", "@$^*")(0), "!#%&")
        ' An index past the last field returns "", and Val("") gives 0 to the callers that read
        ' the payment type.
        If Index > UBound(F) Then Return ""
        Return F(Index)
    End Function
#End Region

#Region "Edit / cancel"
    ''' <summary>Removes the due receipt being edited: its payment, head and detail rows and its account vouchers.</summary>
    Private Function UpdateEditDueReceiptData() As String
        Try
            ' The tender lines go first: the subquery finds their payment number through the
            ' Due_Customer head, which the next statement deletes.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Due_Paym_Ref_No from Due_Customer where Due_No = @P0 and Due_Tran_Type = @P1)", Val(TxtAdjustNo.Text), Prop_Voucher_Code)
            Con.Execute_Params("Delete from Due_Customer where Due_No = @P0 and Due_Tran_Type = @P1", Val(TxtAdjustNo.Text), Prop_Voucher_Code)
            Con.Execute_Params("Delete from Due_Customer_Dtl where Due_Tran_No = @P0 and Due_Tran_Type = @P1", Val(TxtAdjustNo.Text), Prop_Voucher_Code)
            ' The account vouchers and cheque leaves go last, and their result (empty or an error)
            ' becomes this function's result.
            Return Delete_Acc_Voucher()
        Catch ex As Exception
            ' Any database error comes back as text; statements that already ran stay done.
            Return ex.Message
        End Try
    End Function

    ''' <summary>Removes the expense or income voucher being edited: its payment, voucher and GST rows, account vouchers and cheque entries.</summary>
    Private Function UpdateEditExpenseEntryData() As String
        Try
            ' As in the due receipt, the tender lines go before the Tran_Voucher rows that name
            ' their payment number.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Vouch_Paym_Ref_No from Tran_Voucher where Vouch_No = @P0 and Vouch_Tran_Type = @P1)", Val(TxtAdjustNo.Text), Prop_Voucher_Code)
            Con.Execute_Params("Delete from Tran_Voucher where Vouch_No = @P0 and Vouch_Tran_Type = @P1", Val(TxtAdjustNo.Text), Prop_Voucher_Code)
            ' GST rows are matched on the voucher number only, with no transaction type.
            Con.Execute_Params("Delete from Tran_Voucher_Gst_Dtl where Voucher_No = @P0", Val(TxtAdjustNo.Text))
            Return Delete_Acc_Voucher()
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>Removes the outstanding expense being edited: its voucher rows and the outstanding it raised.</summary>
    Private Function UpdateEditExpenseEntryData_Outstanding() As String
        Try
            ' The voucher rows are matched on number only; the distributor outstanding head and
            ' detail rows are matched on number and type.
            Con.Execute_Params("Delete from Tran_Voucher_Outstanding where Vouch_No = @P0", Val(TxtAdjustNo.Text))
            Con.Execute_Params("Delete from Out_Distributor where Out_No = @P0 and Out_Tran_Type = @P1", Val(TxtAdjustNo.Text), Prop_Voucher_Code)
            Con.Execute_Params("Delete from Out_Distributor_Dtl where Out_Tran_No = @P0 and Out_Tran_Type = @P1", Val(TxtAdjustNo.Text), Prop_Voucher_Code)
            Return Delete_Acc_Voucher()
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>Removes the voucher entry being edited (its Acc_Voucher lines).</summary>
    Private Function UpdateEditVoucherEntryData() As String
        ' True makes the removal run even when accounts are not integrated, since a voucher entry
        ' lives only in Acc_Voucher.
        Return Delete_Acc_Voucher(True)
    End Function

    ''' <summary>
    ''' Frees the cheque leaves and deletes the account vouchers of this entry (TxtAdjustNo,
    ''' Prop_Voucher_Code), when accounts are integrated or Always is set.
    ''' </summary>
    Private Function Delete_Acc_Voucher(Optional ByVal Always As Boolean = False) As String
        Try
            ' Unless forced, nothing is deleted when integrated accounts are off, and the result
            ' is an empty string, which callers treat as success.
            If Not (Inst_Module_Integrated_Accounts Or Always) Then Return String.Empty
            ' The cheque leaves are freed first (status, voucher and party reset to 0), because
            ' the subquery finds them through the Acc_voucher rows deleted next.
            Con.Execute_Params("Update Tran_ChqBook_Dtl Set Chq_Status = 0, Chq_Vouch_No = 0, Chq_Party_code = 0 where Chq_Vouch_No in (Select Vouch_No from Acc_voucher where Vouch_Tran_No = @P0 and Vouch_Tran_Type = @P1)", Val(TxtAdjustNo.Text), Prop_Voucher_Code)
            Con.Execute_Params("Delete from Acc_voucher where Vouch_Tran_No = @P0 and Vouch_Tran_Type = @P1", Val(TxtAdjustNo.Text), Prop_Voucher_Code)
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>Deletes the tender lines of payment number Paym_No.</summary>
    Private Function Delete_Payment(ByVal Paym_No As Long) As String
        Try
            ' All tender lines of the payment number are removed, whatever their type.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No = @P0", Paym_No)
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
#End Region

#Region "Outstanding heads"
    ''' <summary>The receipt's head in Out_Customer (amount received as a minus); details follow per bill.</summary>
    Private Function Insert_Cust_Outstanding(ByVal Tran As Cls_Out_Customer, ByVal Tran_No As Long, ByVal Seq_No As Long, ByVal Ref_No As Long, ByVal Paym_No As Long, ByVal Comp As Integer, ByVal Loca As Integer) As String
        With Tran
            ' The party code, date and type here are what Insert_Cust_Outstanding_Dtl later reads
            ' back from this same object.
            .Cust_Out_Cust_Code = Val(TxtCustCode.Text) : .Cust_Out_Tran_Type = Prop_Voucher_Code : .Cust_Out_Date = DtpEntryDate.Value
            ' A receipt lowers what the customer owes, so the amount is stored negative: receiving
            ' 2500 writes -2500.
            .Cust_Out_No = Tran_No : .Cust_Out_Seq_No = Seq_No : .Cust_Out_Amt = -Entry_Amount() : .Cust_Out_RefDt = DtpEntryDate.Value
            ' The payment type is field 2 of the first tender line, or 0 when there is no tender.
            .Cust_Out_RefNo = Ref_No : .Cust_Out_RefAmt = .Cust_Out_Amt : .Cust_Out_Paym_Type = Val(Paym_Field(2)) : .Cust_Out_Paym_RefNo = Paym_No
            .Cust_Out_Paym_RefDt = DtpEntryDate.Value : .Cust_Out_Paym_RefName = Trim(TxtRemark.Text) : .Cust_Out_BookType = Prop_BookTypeCode
            .Cust_Out_Comp_Code = Comp : .Cust_Out_Loca_Code = Loca : .Cust_Out_User_ID = Login_Id : .Cust_Out_Ctr_Code = Till_Name
            ' Insert_Dtl is False, so the bill-wise details are written one grid row at a time by
            ' Insert_Cust_Outstanding_Dtl.
            .Cust_Out_Dis_Amt = Val(TxtAmtCredit.Text) : .Cust_Out_Insert_Dtl = False
            Return .Insert_Outstanding(Con)
        End With
    End Function

    ''' <summary>The due receipt's head in Due_Customer; details follow per bill.</summary>
    Private Function Insert_Due_Outstanding_Head(ByVal Tran As Cls_Due_Customer, ByVal Tran_No As Long, ByVal Seq_No As Long, ByVal Ref_No As Long, ByVal Paym_No As Long, ByVal Comp As Integer, ByVal Loca As Integer) As String
        With Tran
            ' The same fields are filled as in the Out_Customer head; only the writer call
            ' differs.
            .Cust_Out_Cust_Code = Val(TxtCustCode.Text) : .Cust_Out_Tran_Type = Prop_Voucher_Code : .Cust_Out_Date = DtpEntryDate.Value
            .Cust_Out_No = Tran_No : .Cust_Out_Seq_No = Seq_No : .Cust_Out_Amt = -Entry_Amount() : .Cust_Out_RefDt = DtpEntryDate.Value
            .Cust_Out_RefNo = Ref_No : .Cust_Out_RefAmt = .Cust_Out_Amt : .Cust_Out_Paym_Type = Val(Paym_Field(2)) : .Cust_Out_Paym_RefNo = Paym_No
            .Cust_Out_Paym_RefDt = DtpEntryDate.Value : .Cust_Out_Paym_RefName = Trim(TxtRemark.Text) : .Cust_Out_BookType = Prop_BookTypeCode
            .Cust_Out_Comp_Code = Comp : .Cust_Out_Loca_Code = Loca : .Cust_Out_User_ID = Login_Id : .Cust_Out_Ctr_Code = Till_Name
            .Cust_Out_Dis_Amt = Val(TxtAmtCredit.Text) : .Cust_Out_Insert_Dtl = False
            Return .Insert_Due_Outstanding(Con)
        End With
    End Function

    ''' <summary>The payment's head in Out_Distributor (amount paid as a minus; an outstanding expense raises a plus).</summary>
    Private Function Insert_Dist_Outstanding(ByVal Tran As Cls_Out_Distributor, ByVal Tran_No As Long, ByVal Seq_No As Long, ByVal Ref_No As Long, ByVal Paym_No As Long, ByVal Comp As Integer, ByVal Loca As Integer) As String
        With Tran
            .Purc_Out_Dist_Code = Val(TxtCustCode.Text) : .Purc_Out_Tran_Type = Prop_Voucher_Code : .Purc_Out_Date = DtpEntryDate.Value
            .Purc_Out_No = Tran_No : .Purc_Out_Seq_No = Seq_No
            ' An outstanding expense raises what is owed to the distributor (+Entry_Amount()),
            ' while a payment lowers it (-Entry_Amount()); paying 800 writes -800.
            .Purc_Out_Amt = If(Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out, Entry_Amount(), -Entry_Amount())
            .Purc_Out_Dis_Amt = Val(TxtAmtCredit.Text) : .Purc_Out_RefDt = DtpEntryDate.Value : .Purc_Out_RefNo = Ref_No : .Purc_Out_RefAmt = .Purc_Out_Amt
            ' Unlike the customer heads, the payment reference date comes from the cheque date
            ' picker.
            .Purc_Out_Paym_Type = Val(Paym_Field(2)) : .Purc_Out_Paym_RefNo = Paym_No : .Purc_Out_Paym_RefDt = DtpChqDt.Value
            ' For an outstanding expense the reference name is the supplier invoice number;
            ' otherwise it is the cheque number.
            .Purc_Out_Paym_RefName = If(Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out, Trim(Txt_Invno.Text), Trim(TxtChqNo.Text))
            .Purc_Out_BookType = Prop_BookTypeCode : .Purc_Out_Comp_Code = Comp : .Purc_Out_Loca_Code = Loca
            .Purc_Out_User_ID = Login_Id : .Purc_Out_Ctr_Code = Till_Name
            ' Only an outstanding expense has the writer add its own detail; payments add theirs
            ' through Insert_Dist_Outstanding_Dtl.
            .Purc_Out_Insert_Dtl = (Prop_Tran_Type = Transaction.Nt_ExpenseEntry_out)
            Return .Insert_Outstanding(Con)
        End With
    End Function

    ''' <summary>The agent payment's head in Out_Agent (amount paid as a minus).</summary>
    Private Function Insert_Agent_Outstanding(ByVal Tran As Cls_Out_Agent, ByVal Tran_No As Long, ByVal Seq_No As Long, ByVal Ref_No As Long, ByVal Paym_No As Long, ByVal Comp As Integer, ByVal Loca As Integer) As String
        With Tran
            .Agent_Out_Agent_Code = Val(TxtCustCode.Text) : .Agent_Out_Tran_Type = Prop_Voucher_Code : .Agent_Out_Date = DtpEntryDate.Value
            ' The agent's amount is negative, as in a customer receipt; the head and reference
            ' amounts are the same value.
            .Agent_Out_No = Tran_No : .Agent_Out_Seq_No = Seq_No : .Agent_Out_Amt = -Entry_Amount() : .Agent_Out_RefDt = DtpEntryDate.Value
            .Agent_Out_RefNo = Ref_No : .Agent_Out_RefAmt = .Agent_Out_Amt : .Agent_Out_Paym_Type = Val(Paym_Field(2)) : .Agent_Out_Paym_RefNo = Paym_No
            .Agent_Out_Paym_RefDt = DtpChqDt.Value : .Agent_Out_Paym_RefName = Trim(TxtChqNo.Text) : .Agent_Out_BookType = Prop_BookTypeCode
            .Agent_Out_Comp_Code = Comp : .Agent_Out_Loca_Code = Loca : .Agent_Out_User_ID = Login_Id : .Agent_Out_Ctr_Code = Till_Name
            .Agent_Out_Insert_Dtl = False
            Return .Insert_AgentOutstanding(Con)
        End With
    End Function

    ''' <summary>The chit receipt's head: Tran_Chit_Head and the Chit_Customer outstanding row.</summary>
    Private Function Insert_Chit_Pending(ByVal Table As String, ByVal Tran_No As Long, ByVal Ref_No As Long, ByVal Paym_No As Long) As String
        Try
            ' The chit head keeps the amount positive, and the reference number is written as
            ' text.
            Con.Execute_Params("Insert into Tran_Chit_Head (Chit_No, Chit_Code, Chit_Cust_Code, Chit_Date, Chit_RefNo, Chit_Paym_Ref_No, Chit_Amount, User_Id, Ctr_Code, TS) values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, getdate())", _
                               Tran_No, Val(CmbChit.SelectedValue & ""), Val(TxtCustCode.Text), DtpEntryDate.Value, Ref_No & "", Paym_No, Entry_Amount(), Login_Id, Till_Name)
            ' The date is written into three columns from @P2, and the outstanding amount is the
            ' negative of the head's amount.
            Con.Execute_Params("Insert into " & Table & " (Chit_Cust_Code, Chit_Tran_Type, Chit_Date, Chit_No, Chit_Ref_Date, Chit_Ref_No, Chit_Ref_Amt, Chit_Paym_Ref_Dt, Chit_Paym_Ref_No, User_Id, Ctr_Code, TS) values (@P0, @P1, @P2, @P3, @P2, @P4, @P5, @P2, @P6, @P7, @P8, getdate())", _
                               Val(TxtCustCode.Text), Prop_Voucher_Code, DtpEntryDate.Value, Tran_No, Ref_No, -Entry_Amount(), Paym_No, Login_Id, Till_Name)
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
#End Region

#Region "Outstanding details"
    ''' <summary>
    ''' The detail row of grid row Row (Adjust against its TranType / TranNo, as a minus), or, on
    ''' account or for a refund, against the entry itself with the head's amount.
    ''' </summary>
    Private Function Insert_Cust_Outstanding_Dtl(ByVal Tran As Cls_Out_Customer, ByVal Tran_No As Long, ByVal Comp As Integer, ByVal Loca As Integer, ByVal Row As Integer) As String
        With Tran
            ' Only the number, company and location are reset; the type, party and amount stay as
            ' the head insert left them on this object.
            .Cust_Out_No = Tran_No : .Cust_Out_Comp_Code = Comp : .Cust_Out_Loca_Code = Loca
            If is_On_Account Or Is_Cash_Refund Then
                ' On account or for a refund, the detail points at the entry itself with the
                ' head's (negative) amount, so the head must have been inserted on this object
                ' first.
                .Cust_Out_RefTranType = .Cust_Out_Tran_Type : .Cust_Out_RefNo = Tran_No : .Cust_Out_RefAmt = .Cust_Out_Amt
            Else
                .Cust_Out_RefTranType = Val(Bp_Out.Item("TranType", Row).Value) : .Cust_Out_RefNo = Val(Bp_Out.Item("TranNo", Row).Value)
                ' The adjusted amount becomes a negative reference amount: "1,500" adjusted
                ' against a bill writes -1500 against that bill's type and number.
                .Cust_Out_RefAmt = -Val(Replace(Bp_Out.Item("Adjust", Row).Value & "", ",", ""))
            End If
            Return .Insert_Outstanding_Dtl(Con)
        End With
    End Function

    ''' <summary>As Insert_Cust_Outstanding_Dtl, into Due_Customer_Dtl.</summary>
    Private Function Insert_Due_Outstanding_Dtl(ByVal Tran As Cls_Due_Customer, ByVal Tran_No As Long, ByVal Comp As Integer, ByVal Loca As Integer, ByVal Row As Integer) As String
        With Tran
            .Cust_Out_No = Tran_No : .Cust_Out_Comp_Code = Comp : .Cust_Out_Loca_Code = Loca
            If is_On_Account Or Is_Cash_Refund Then
                ' This relies on the Due_Customer head already set on this object, as in the
                ' customer version.
                .Cust_Out_RefTranType = .Cust_Out_Tran_Type : .Cust_Out_RefNo = Tran_No : .Cust_Out_RefAmt = .Cust_Out_Amt
            Else
                .Cust_Out_RefTranType = Val(Bp_Out.Item("TranType", Row).Value) : .Cust_Out_RefNo = Val(Bp_Out.Item("TranNo", Row).Value)
                .Cust_Out_RefAmt = -Val(Replace(Bp_Out.Item("Adjust", Row).Value & "", ",", ""))
            End If
            Return .Insert_Due_Outstanding_Dtl(Con)
        End With
    End Function

    ''' <summary>As Insert_Cust_Outstanding_Dtl, into Out_Distributor_Dtl.</summary>
    Private Function Insert_Dist_Outstanding_Dtl(ByVal Tran As Cls_Out_Distributor, ByVal Tran_No As Long, ByVal Comp As Integer, ByVal Loca As Integer, ByVal Row As Integer) As String
        With Tran
            .Purc_Out_No = Tran_No : .Purc_Out_Comp_Code = Comp : .Purc_Out_Loca_Code = Loca
            ' Only on-account payments point at themselves here; a refund still reads the bill
            ' columns of row Row.
            If is_On_Account Then
                .Purc_Out_RefTranType = .Purc_Out_Tran_Type : .Purc_Out_RefNo = Tran_No : .Purc_Out_RefAmt = .Purc_Out_Amt
            Else
                .Purc_Out_RefTranType = Val(Bp_Out.Item("TranType", Row).Value) : .Purc_Out_RefNo = Val(Bp_Out.Item("TranNo", Row).Value)
                .Purc_Out_RefAmt = -Val(Replace(Bp_Out.Item("Adjust", Row).Value & "", ",", ""))
            End If
            Return .Insert_Outstanding_Dtl(Con)
        End With
    End Function

    ''' <summary>As Insert_Cust_Outstanding_Dtl, into Out_Agent_Dtl.</summary>
    Private Function Insert_Agent_Outstanding_Dtl(ByVal Tran As Cls_Out_Agent, ByVal Tran_No As Long, ByVal Comp As Integer, ByVal Loca As Integer, ByVal Row As Integer) As String
        With Tran
            .Agent_Out_No = Tran_No : .Agent_Out_Comp_Code = Comp : .Agent_Out_Loca_Code = Loca
            ' As for distributors, only is_On_Account selects the self-reference.
            If is_On_Account Then
                .Agent_Out_RefTranType = .Agent_Out_Tran_Type : .Agent_Out_RefNo = Tran_No : .Agent_Out_RefAmt = .Agent_Out_Amt
            Else
                .Agent_Out_RefTranType = Val(Bp_Out.Item("TranType", Row).Value) : .Agent_Out_RefNo = Val(Bp_Out.Item("TranNo", Row).Value)
                .Agent_Out_RefAmt = -Val(Replace(Bp_Out.Item("Adjust", Row).Value & "", ",", ""))
            End If
            Return .Insert_AgentOutstanding_Dtl(Con)
        End With
    End Function

    ''' <summary>The chit instalment of grid row Row paid by this receipt (Chit_Customer_Dtl, as a minus).</summary>
    Private Function Insert_Chit_Pending_Dtl(ByVal Table As String, ByVal Tran_No As Long, ByVal Row As Integer) As String
        Try
            ' The table name gets "_Dtl" added, so Chit_Customer writes Chit_Customer_Dtl, which
            ' Chit_Out_Tran names.
            Con.Execute_Params("Insert into " & Table & "_Dtl (Chit_Cust_Code, Chit_Tran_Type, Chit_Tran_No, Chit_Ref_Type, Chit_Ref_No, Chit_Ref_Amt, TS) values (@P0, @P1, @P2, @P3, @P4, @P5, getdate())", _
                               Val(TxtCustCode.Text), Prop_Voucher_Code, Tran_No, Val(Bp_Out.Item("TranType", Row).Value), Val(Bp_Out.Item("TranNo", Row).Value), -Val(Replace(Bp_Out.Item("Adjust", Row).Value & "", ",", "")))
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>The NEFT / RTGS / wallet reference of a payment as a leaf of cheque book Book_No of bank ledger Ledger.</summary>
    Private Function Insert_NEFT_RTGS_Reference_dtl(ByVal Tran As Cls_Out_Distributor, ByVal Ledger As Integer, ByVal Book_No As Integer, ByVal Ref_No As String, ByVal Ref_Date As Date, ByVal Status As Integer) As String
        With Tran
            ' The transfer reference takes the place of the cheque number in the cheque book
            ' detail.
            .Purc_Out_Chq_Ledger = Ledger : .Purc_Out_Chq_book = Book_No : .Purc_Out_Chq_No = Ref_No : .Purc_Out_chq_Date = Ref_Date
            ' The leaf carries the whole entry amount; its voucher number starts at 0.
            .Purc_Out_Chq_Status = Status : .Purc_Out_Chq_Amt = Entry_Amount() : .Purc_Out_Chq_vouch_No = 0
            ' The party code is passed on to the cheque book writer.
            Return .Insert_NEFT_Chq_book_Dtl(Con, Val(TxtCustCode.Text))
        End With
    End Function
#End Region

#Region "Vouchers"
    ''' <summary>One Tran_Voucher row per ledger line of Bp_Out (amount in Pending, remark in Adjust), with the GST claim when checked.</summary>
    Private Function Insert_Voucher_Transaction(ByVal Tran As Cls_Tran_Voucher, ByVal Tran_No As Long, ByVal Ref_No As Long, ByVal Paym_No As Long, ByVal Comp As Integer, ByVal Loca As Integer) As String
        ' With no lines, nothing is written and an empty result is returned.
        Dim Ms As String = String.Empty
        With Tran
            ' One Tran object is reused for every line, so fields not set in the loop carry over
            ' from the previous line.
            For Each L As Object() In Voucher_Lines()
                .Voucher_Ledger_Code = L(0) : .Voucher_Tran_Type = Prop_Voucher_Code : .Voucher_Date = DtpEntryDate.Value
                .Voucher_No = Tran_No : .Voucher_RefNo = Ref_No : .Voucher_Amt = L(1)
                ' The remark comes from the line's Adjust text; the payment fields come from the
                ' first tender line.
                .Voucher_Remarks = L(3) : .Voucher_Paym_Type = Val(Paym_Field(2)) : .Voucher_Paym_RefNo = Paym_No
                .Voucher_Paym_RefDt = DtpChqDt.Value : .Voucher_Paym_RefName = Trim(TxtChqNo.Text) : .Voucher_Book_Type = Prop_BookTypeCode
                .Voucher_Comp_Code = Comp : .Voucher_Loca_Code = Loca : .Voucher_User_ID = Login_Id : .Voucher_Ctr_Code = Till_Name
                Ms = .Insert_Voucher(Con)
                ' The GST row is written only after the plain voucher row succeeded, with rates
                ' and amounts taken from the GST boxes.
                If Ms = "" And Chk_GstClaim.Checked Then
                    .Voucher_Ledger_Gstnum = Trim(Txt_GstNum.Text) : .Voucher_Gst_Perc = Val(Txt_GstPerc.Text)
                    .Voucher_Exp_SgstAmt = Val(Txt_Sgst.Text) : .Voucher_Exp_cgstAmt = Val(Txt_cgst.Text) : .Voucher_Exp_IgstAmt = Val(Txt_Igst.Text)
                    Ms = .Insert_Tran_voucher_With_Gst(Con)
                End If
                ' The loop stops at the first failure, so rows already written for earlier lines
                ' are left in place.
                If Ms <> "" Then Return Ms
            Next
        End With
        Return Ms
    End Function

    ''' <summary>One Tran_Voucher_Outstanding row per ledger line of an outstanding expense, with its invoice number and date.</summary>
    Private Function Insert_Voucher_Expense_Out_Transaction(ByVal Tran As Cls_Tran_Voucher, ByVal Tran_No As Long, ByVal Ref_No As Long, ByVal Comp As Integer, ByVal Loca As Integer, ByVal Inv_No As String, ByVal Inv_Date As Date) As String
        Dim Ms As String = String.Empty
        With Tran
            ' Each row takes the invoice number and date passed in, not the cheque fields.
            For Each L As Object() In Voucher_Lines()
                .Voucher_Ledger_Code = L(0) : .Voucher_No = Tran_No : .Voucher_RefNo = Ref_No : .Voucher_Date = DtpEntryDate.Value
                .Voucher_Invoice_Number = Inv_No : .Voucher_Invoice_Date = Inv_Date : .Voucher_Amt = L(1)
                .Voucher_Comp_Code = Comp : .Voucher_Loca_Code = Loca : .Voucher_Ctr_Code = Till_Name : .Voucher_User_ID = Login_Id
                .Voucher_Remarks = L(3) : .Voucher_Book_Type = Prop_BookTypeCode
                Ms = .Insert_Tran_voucher_Expense_Outstanding(Con)
                If Ms <> "" Then Return Ms
            Next
        End With
        Return Ms
    End Function

    ''' <summary>
    ''' Cash, bank and journal entries: one Acc_Voucher line per ledger row (credit less debit: a debit is negative, as the ledger reports read it)
    ''' against the book ledger, then the book's own line for the balance.
    ''' </summary>
    Private Function Insert_AccVoucher_Transaction(ByVal Tran As Cls_Tran_AccVoucher, ByVal Tran_No As Long, ByVal Ref_No As Long, ByVal Paym_No As Long, ByVal Book_Ledger As Long, ByVal Comp As Integer, ByVal Loca As Integer) As String
        ' Sno numbers the lines from 1; Total adds up the signed line amounts so the book line can
        ' balance them.
        Dim Ms As String = String.Empty, Sno As Integer, Total As Double
        With Tran
            ' The header fields are set once and shared by every line, since the object is reused.
            .Voucher_Tran_Type = Prop_Voucher_Code : .Voucher_Tran_No = Tran_No : .Voucher_Date = DtpEntryDate.Value : .Voucher_No = Tran_No
            .Voucher_RefNo = Ref_No : .Voucher_Comp_Code = Comp : .Voucher_Loca_Code = Loca : .Voucher_User_ID = Login_Id : .Voucher_Ctr_Code = Till_Name
            For Each L As Object() In Voucher_Lines()
                Sno += 1
                .Voucher_SNo = Sno : .Voucher_Ledger_Code = L(0) : .Voucher_Opp_Ledger_Code = Book_Ledger
                ' Credit minus debit: a line with debit 500 writes -500, and one with credit 200
                ' writes +200.
                .Voucher_Amt = CDbl(L(2)) - CDbl(L(1)) : .Voucher_Remarks = L(3) : .Voucher_DefEntry = 0
                .Voucher_ChequeDate = L(4) : .Voucher_ChequeNumber = L(5)
                Total += .Voucher_Amt
                Ms = .Insert_AccVoucher(Con)
                If Ms <> "" Then Return Ms
            Next
            ' The book ledger gets the balancing amount: lines of -500 and -300 give Total -800,
            ' so the book line writes +800 and the voucher sums to zero.
            .Voucher_SNo = Sno + 1 : .Voucher_Ledger_Code = Book_Ledger : .Voucher_Opp_Ledger_Code = 0 : .Voucher_Amt = -Total
            ' DefEntry 1 marks the book's own line; the ledger lines carry 0.
            .Voucher_Remarks = Trim(TxtRemark.Text) : .Voucher_DefEntry = 1 : .Voucher_ChequeDate = DtpChqDt.Value : .Voucher_ChequeNumber = Trim(TxtChqNo.Text)
            Return .Insert_AccVoucher(Con)
        End With
    End Function

    ''' <summary>Voucher entry: the lines of Bp_Voucher (ledger, debit as minus, credit as plus) posted as one balanced voucher.</summary>
    Private Function Insert_AccVoucher_Transaction_MultiEntry(ByVal Tran As Cls_Tran_AccVoucher, ByVal Tran_No As Long, ByVal Ref_No As Long, ByVal Paym_No As Long, ByVal Comp As Integer, ByVal Loca As Integer) As String
        Dim Ms As String = String.Empty, Sno As Integer
        With Tran
            .Voucher_Tran_Type = Prop_Voucher_Code : .Voucher_Tran_No = Tran_No : .Voucher_Date = DtpEntryDate.Value : .Voucher_No = Tran_No
            .Voucher_RefNo = Ref_No : .Voucher_Comp_Code = Comp : .Voucher_Loca_Code = Loca : .Voucher_User_ID = Login_Id : .Voucher_Ctr_Code = Till_Name
            .Voucher_Remarks = Trim(TxtRemark.Text) : .Voucher_ChequeDate = DtpEntryDate.Value : .Voucher_ChequeNumber = ""
            For R As Integer = 0 To Bp_Voucher.RowCount - 1
                ' Rows with no ledger code are skipped and do not take a serial number.
                If Val(Bp_Voucher.Item(FlexVou_LedgerCode, R).Value & "") = 0 Then Continue For
                Sno += 1
                .Voucher_SNo = Sno : .Voucher_Ledger_Code = Val(Bp_Voucher.Item(FlexVou_LedgerCode, R).Value) : .Voucher_Opp_Ledger_Code = 0
                ' Each line is the credit cell minus the debit cell, with commas stripped. The
                ' lines sum to zero only when the debit and credit totals match, which
                ' Validate_Adjust checks before saving.
                .Voucher_Amt = Val(Replace(Bp_Voucher.Item(FlexVou_Credit, R).Value & "", ",", "")) - Val(Replace(Bp_Voucher.Item(FlexVou_Debit, R).Value & "", ",", ""))
                ' The first line written is flagged as the default entry.
                .Voucher_DefEntry = If(Sno = 1, 1, 0)
                Ms = .Insert_AccVoucher(Con)
                If Ms <> "" Then Return Ms
            Next
        End With
        Return Ms
    End Function
#End Region

#Region "Collection management"
    ''' <summary>The part of payment Paym_No not paid in suspense (tender 16).</summary>
    Private Function Get_Except_Suspense_Amount(ByVal Paym_No As Long) As Double
        ' isnull turns a payment with no other tender lines into 0 rather than a null value.
        Return Val(Con.GetValue_Params("Select isnull(sum(Bill_Paym_Amount), 0) from Tran_Paym_Dtl where Bill_Paym_No = @P0 and Bill_Paym_TenderType <> @P1", Paym_No, TenderType.Suspense) & "")
    End Function

    ''' <summary>
    ''' The collected bill Bill_No: its service charge and the amount now due (the collected amount
    ''' less what was paid other than in suspense).
    ''' </summary>
    Private Function Update_Sales(ByVal Bill_No As Long, ByVal Collected As Double, ByVal Srv_Chrg As Double, ByVal Paid_Amt As Double) As String
        Try
            ' The amount due is Collected minus Paid_Amt: collected 1000 with 600 paid other than
            ' in suspense leaves 400 due.
            Con.Execute_Params("Update Tran_Sales_Head set Bill_Paym_SrvChrg_Amt = @P1, Bill_Due_Amt = @P2 where Bill_No = @P0", Bill_No, Srv_Chrg, Collected - Paid_Amt)
            Return String.Empty
        Catch ex As Exception
            ' A failure comes back as text; no other rows are touched here.
            Return ex.Message
        End Try
    End Function

    ''' <summary>Links the collection Target_No to the bill of grid row Row (Source_No) in Tran_Track_Transaction.</summary>
    Private Function Insert_Transaction_Tracking_Dtl(ByVal Tracking_Tran As Cls_Tran_Tracking, ByVal Row As Integer, ByVal Target_No As Long, ByVal Source_Type As String, ByVal Target_Type As String, ByVal Source_No As Long) As String
        With Tracking_Tran
            .Track_Dtl_Source_Type = Source_Type : .Track_Dtl_Source_No = Source_No : .Track_Dtl_Source_Sno = Row + 1
            .Track_Dtl_Target_Type = Target_Type : .Track_Dtl_Target_No = Target_No : .Track_Dtl_Target_Sno = Row + 1
            .Track_Dtl_Target_Qty = Val(Replace(Bp_Out.Item("Adjust", Row).Value & "", ",", ""))
            ' Rows with nothing adjusted return success without writing a link.
            If .Track_Dtl_Target_Qty = 0 Then Return String.Empty
            Return .Insert_TranTracking_Detail(Con)
        End With
    End Function
#End Region

#Region "Printing"
    ''' <summary>The entry just saved, printed as its own document: a chit receipt from Tran_Chit_Head, a distributor payment from Out_Distributor, a due receipt from Due_Customer, an expense or income from Tran_Voucher, a customer receipt (Out_Customer) by ModPrintJobs.PrintReceipt; the vouchers (Acc_Voucher) have no receipt layout and print nothing.</summary>
    Private Sub PrintReceipt(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        ' The entry type picks the layout; any type not listed below falls through and prints
        ' nothing.
        If Prop_Tran_Type = Transaction.Nt_ChitReceipt Then
            PrintChitReceipt(Tran_No, Print_Duplicate, Print_Preview, Dos_Mode)
        ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Then
            PrintPayment(Tran_No, Print_Duplicate, Print_Preview, Dos_Mode)
        ElseIf Prop_Tran_Type = Transaction.Nt_DueReceipt Then
            PrintDueReceipt(Tran_No, Print_Duplicate, Print_Preview, Dos_Mode)
        ElseIf Prop_Tran_Type = Transaction.Nt_Expenses Or Prop_Tran_Type = Transaction.Nt_Income Then
            ' The first argument is True for an expense and False for an income voucher, so both
            ' share one layout.
            PrintVoucher(Prop_Tran_Type = Transaction.Nt_Expenses, Tran_No, Print_Duplicate, Print_Preview, Dos_Mode)
        ElseIf Prop_Tran_Type = Transaction.Nt_CustomerReceipt Then
            ModPrintJobs.PrintReceipt(Tran_No, Print_Duplicate, Print_Preview, Dos_Mode)
        End If
    End Sub
#End Region

End Class
