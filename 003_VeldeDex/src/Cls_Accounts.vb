' Converts a finished business transaction into an accounting voucher. Callers set
' Accounts_Tran_Type and Accounts_Tran_No, then call Accounts_Execute, which picks a processing
' routine by transaction type. The distributor-payment routine loads the transaction through a
' stored procedure into a dataset table that is also read elsewhere. It builds comma-separated
' ledger and amount lists and posts them through a reused Cls_Tran_AccVoucher object. It then
' writes the new voucher number back to the distributor and cheque-book rows and stores the
' voucher counter.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports Bp_Panel

Partial Public Class Cls_Accounts

#Region "Declarations"
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    ''' <summary>
    ''' Holds the stored procedure name and each UPDATE statement in turn within a routine.
    ''' </summary>
    Private Sql_FullQuery As String
    ''' <summary>
    ''' One voucher object, created with this instance and reused by every posting it makes.
    ''' </summary>
    Dim Voucher_Tran As Cls_Tran_AccVoucher = New Cls_Tran_AccVoucher


    Dim Prop_Acc_Tran_Type As ClsTransaction.Transaction
    Dim Prop_Acc_Tran_No As Long
    Dim Prop_Acc_Ledger_Code As Long
    Dim Prop_Acc_Ledger_Name As String
    Dim Prop_Acc_Ledger_Parent_Code As Long
    Dim Prop_Acc_Ledger_Parent As String
    Dim Prop_Acc_Ledger_Type As Int32
    Dim Prop_Acc_Ledger_Division As String
    Dim Prop_Acc_Ledger_Status As Int32
    Dim Prop_Acc_Ledger_PayableName As String
    Dim Prop_Acc_Ledger_Post_date As Date

#End Region

#Region "Properties"
    Public Property Accounts_Tran_No() As Long
        Get
            Accounts_Tran_No = Prop_Acc_Tran_No
        End Get
        Set(ByVal value As Long)
            Prop_Acc_Tran_No = value
        End Set
    End Property

    Public Property Accounts_Tran_Type() As ClsTransaction.Transaction
        Get
            Accounts_Tran_Type = Prop_Acc_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Acc_Tran_Type = value
        End Set
    End Property


    Public Property Accounts_Ledger_Code() As Long
        Get
            Accounts_Ledger_Code = Prop_Acc_Ledger_Code
        End Get
        Set(ByVal value As Long)
            Prop_Acc_Ledger_Code = value
        End Set
    End Property

    Public Property Accounts_Ledger_Name() As String
        Get
            Accounts_Ledger_Name = Prop_Acc_Ledger_Name
        End Get
        Set(ByVal value As String)
            Prop_Acc_Ledger_Name = value
        End Set
    End Property

    Public Property Accounts_Payable_Name() As String
        Get
            Accounts_Payable_Name = Prop_Acc_Ledger_PayableName
        End Get
        Set(ByVal value As String)
            Prop_Acc_Ledger_PayableName = value
        End Set
    End Property


    Public Property Accounts_Ledger_Parent_Code() As Long
        Get
            Accounts_Ledger_Parent_Code = Prop_Acc_Ledger_Parent_Code
        End Get
        Set(ByVal value As Long)
            Prop_Acc_Ledger_Parent_Code = value
        End Set
    End Property

    Public Property Accounts_Ledger_Parent() As String
        Get
            Accounts_Ledger_Parent = Prop_Acc_Ledger_Parent
        End Get
        Set(ByVal value As String)
            Prop_Acc_Ledger_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' The property is typed String but the field is Int32; with Option Strict Off the value is
    ''' converted implicitly, so only numeric text such as "3" can be assigned.
    ''' </summary>
    Public Property Accounts_Ledger_Type() As String
        Get
            Accounts_Ledger_Type = Prop_Acc_Ledger_Type
        End Get
        Set(ByVal value As String)
            Prop_Acc_Ledger_Type = value
        End Set
    End Property

    Public Property Accounts_Ledger_Division() As String
        Get
            Accounts_Ledger_Division = Prop_Acc_Ledger_Division
        End Get
        Set(ByVal value As String)
            Prop_Acc_Ledger_Division = value
        End Set
    End Property

    Public Property Accounts_Ledger_Status() As Int32
        Get
            Accounts_Ledger_Status = Prop_Acc_Ledger_Status
        End Get
        Set(ByVal value As Int32)
            Prop_Acc_Ledger_Status = value
        End Set
    End Property

    Public Property Accounts_Ledger_Posting_Date() As Date
        Get
            Accounts_Ledger_Posting_Date = Prop_Acc_Ledger_Post_date
        End Get
        Set(ByVal value As Date)
            Prop_Acc_Ledger_Post_date = value
        End Set
    End Property

#End Region

#Region "Events"
    Public Event Status As StatusEventHandler
    Public Event Process_Completed As Process_CompletedEventHandler

#End Region

#Region "Functions"
    ''' <summary>
    ''' Returns an empty string when the posting succeeds, when Integrated_Accounts is False, or
    ''' when the type matches no case below. Otherwise it returns the error text from the chosen
    ''' routine. Start_Date and End_Date are passed on only for sales.
    ''' </summary>
    Public Function Accounts_Execute(ByVal Integrated_Accounts As Boolean, Optional ByVal Start_Date As String = "", Optional ByVal End_Date As String = "") As String
        Accounts_Execute = String.Empty
        If Integrated_Accounts = False Then Exit Function
        ' The routines read Prop_Acc_Tran_No themselves, so the transaction number must be set
        ' before this call as well as the type.
        Select Case Prop_Acc_Tran_Type
            Case ClsTransaction.Transaction.Nt_DistributorPayment
                Accounts_Execute = Process_Dist_Payment()
            Case ClsTransaction.Transaction.Nt_Agent_Payment
                Accounts_Execute = Process_Agent_Payment()
            Case ClsTransaction.Transaction.Nt_CustomerReceipt
                Accounts_Execute = Process_Cust_Receipt()
            Case ClsTransaction.Transaction.Nt_DueReceipt
                Accounts_Execute = Process_Cust_DueReceipt()
            Case ClsTransaction.Transaction.Nt_Expenses
                Accounts_Execute = Process_Expenses()
            Case ClsTransaction.Transaction.Nt_Income
                Accounts_Execute = Process_Income()
            Case ClsTransaction.Transaction.Nt_Purchase
                Accounts_Execute = Process_Purchase()
            Case ClsTransaction.Transaction.Nt_Purchase_Return
                Accounts_Execute = Process_Purchase_Return()
            Case ClsTransaction.Transaction.nt_sales
                Accounts_Execute = Process_Sales(True, Start_Date, End_Date)
            Case ClsTransaction.Transaction.Nt_Sales_Return
                Accounts_Execute = Process_Sales_Return()
            Case ClsTransaction.Transaction.Nt_Scrap_Return
                Accounts_Execute = Process_Scrap_Return()
            Case ClsTransaction.Transaction.Nt_Cheque_Deposit
                Accounts_Execute = Process_cheque_deposit()
            Case ClsTransaction.Transaction.Nt_Sales_Order
                Accounts_Execute = Process_Sales_Order()
            Case ClsTransaction.Transaction.Nt_ExpenseEntry_out
                Accounts_Execute = Process_ExpensesWith_Outstanding()
            Case ClsTransaction.Transaction.Nt_Cheque_Bounce
                Accounts_Execute = Process_cheque_Bounce()

        End Select
    End Function

    ''' <summary>
    ''' Returns a String through the Object result: empty when nothing was posted or posting
    ''' succeeded, otherwise an error message.
    ''' </summary>
    Private Function Process_Dist_Payment() As Object
        Dim MyDataView As DataView = New DataView
        Dim ErrorMsg As String = String.Empty
        Try

            Sql_FullQuery = "sp_acc_payment"

            ' The same table name is dropped before the fill and again in Finally, bracketing the
            ' rows this call works on.
            Con.Remove_DataTable("Acc_Dist_Payment", False)
            ' The stored procedure takes only the transaction number, as an int parameter.
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Dist_Payment", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)

            ' The view is unfiltered and unsorted, so row 0 is whichever row the procedure
            ' returned first. The header fields below are read from that row.
            MyDataView = New DataView(Con_DataSet.Tables("Acc_Dist_Payment"), "", "", DataViewRowState.CurrentRows)
            Dim Cash_Ledger As Long, Party_Ledger As Long, VDate As Date, VType As Integer, BType As Integer, VChqDate As String, VChqNumber As String, VCompCode As Integer, VLocaCode As Integer, VUserId As String, VCtrCode As String
            Dim VNo As Long
            Dim VRefNo As Long
            ' With no rows, nothing is posted and the empty ErrorMsg is returned as success.
            If MyDataView.Count > 0 Then
                Dim VSno As Integer
                ' Appending "" turns a DBNull field into an empty string, and Val of that gives 0.
                Party_Ledger = Val(MyDataView.Item(0).Item("out_dist_code") & "")
                Cash_Ledger = Val(MyDataView.Item(0).Item("bill_paym_ledger") & "")
                VDate = MyDataView.Item(0).Item("Out_Date")
                VType = Val(MyDataView.Item(0).Item("Out_Tran_Type") & "")
                BType = Val(MyDataView.Item(0).Item("Out_Book_Type") & "")

                VCompCode = Val(MyDataView.Item(0).Item("Out_Comp") & "")
                VLocaCode = Val(MyDataView.Item(0).Item("Out_Loca") & "")
                VUserId = MyDataView.Item(0).Item("User_Id") & ""
                VCtrCode = MyDataView.Item(0).Item("Ctr_Code") & ""
                VChqDate = MyDataView.Item(0).Item("Bill_Paym_Ref_Date")
                ' An empty reference date falls back to 1900-01-01, so the CDate call further down
                ' can parse it.
                If VChqDate = "" Then VChqDate = "1900-01-01"
                VChqNumber = MyDataView.Item(0).Item("Bill_Paym_Ref_Number") & ""
                VSno = 1
                ' The new voucher number is stored back with Set_RefNum only after posting and
                ' both updates have run. An early return or exception skips that step.
                VNo = Get_RefNum("Voucher Transaction", True)
                VRefNo = Val(MyDataView.Item(0).Item("Out_Ref_No") & "")
                Dim Ledger_List As String = ""
                Dim Amt_List As String = ""
                ' The lists start with the party ledger and the header amount, then gain one entry
                ' per row. For example, party 501 with Out_Ref_Amt 1000 and rows (201, 600) and
                ' (202, 400) give Ledger_List "501,201,202" and Amt_List "1000,600,400".
                Ledger_List = Val(Party_Ledger)
                Amt_List = Val(MyDataView.Item(0).Item("Out_Ref_Amt") & "")
                Dim i As Integer
                For i = 0 To MyDataView.Count - 1
                    ' Both lists are already non-empty from the lines above, so each row is always
                    ' preceded by a comma.
                    If Ledger_List <> "" Then Ledger_List = Ledger_List & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    Ledger_List = Ledger_List & Val(MyDataView.Item(i).Item("bill_paym_ledger") & "")
                    Amt_List = Amt_List & Val(MyDataView.Item(i).Item("Bill_Paym_Amount") & "")
                Next
                ' A non-zero Out_Dis_Amt adds one more pair, the fixed ledger code 10000006 with
                ' that amount. In the example above, a value of 50 gives "501,201,202,10000006"
                ' and "1000,600,400,50".
                If Val(MyDataView.Item(0).Item("Out_Dis_Amt") & "") <> 0 Then
                    If Ledger_List <> "" Then Ledger_List = Ledger_List & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    Ledger_List = Ledger_List & Val(10000006)
                    Amt_List = Amt_List & Val(MyDataView.Item(0).Item("Out_Dis_Amt") & "")
                End If
                ' The plus side is the party ledger and the minus side is the first row's payment
                ' ledger. Voucher_Amt is the header amount, not the sum of the row amounts.
                With Voucher_Tran
                    .Voucher_No = VNo
                    .Voucher_SNo = VSno
                    .Voucher_Date = VDate
                    .Voucher_Tran_Type = VType
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = VRefNo
                    .Voucher_Ledger_Code_List = Ledger_List
                    .Voucher_Amt_List = Amt_List
                    .Voucher_Opp_Ledger_Code_Plus = Val(Party_Ledger)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Cash_Ledger)
                    .Voucher_DefEntry_Status = -1
                    .Voucher_Ledger_Code = Val(Party_Ledger)
                    .Voucher_Opp_Ledger_Code = Val(Cash_Ledger)
                    .Voucher_Amt = Val(MyDataView.Item(0).Item("Out_Ref_Amt") & "")
                    .Voucher_DefEntry = 0
                    .Voucher_Remarks = MyDataView.Item(0).Item("Out_Paym_Ref_Name") & ""
                    ' Cheque details are sent only when a reference number exists. Otherwise the
                    ' 1900-01-01 date and an empty number are posted.
                    If VChqNumber <> "" Then
                        .Voucher_ChequeDate = CDate(VChqDate)
                        .Voucher_ChequeNumber = VChqNumber
                    Else
                        .Voucher_ChequeDate = CDate("1900-01-01")
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = VCompCode
                    .Voucher_Loca_Code = VLocaCode
                    .Voucher_User_ID = VUserId
                    .Voucher_Ctr_Code = VCtrCode
                    ' A non-empty result returns at once. The Finally block still disposes the
                    ' view and drops the table.
                    ErrorMsg = .Post_AccVoucher(Con)
                    If ErrorMsg <> "" Then
                        Return ErrorMsg
                    End If
                End With

                ' Links the voucher to the distributor rows with this number, but only those whose
                ' Out_Tran_Type is 10 or 32.
                Sql_FullQuery = "Update Out_Distributor set Out_AccVouc_No = " & VNo & " where Out_No = " & Prop_Acc_Tran_No & " and (Out_Tran_Type = 10 or Out_Tran_Type = 32)"
                Con.Execute(Sql_FullQuery)

                ' Marks the cheque leaf for this payment ledger and number with the voucher
                ' number, date, status 1 and party. Single quotes in text values are doubled, and
                ' only rows with Chq_Book_No > 0 are touched. An empty cheque number matches rows
                ' whose Chq_No is ''.
                Sql_FullQuery = "Update Tran_ChqBook_Dtl set Chq_Vouch_No = " & VNo & ", Chq_Date = '" & Replace(VChqDate, "'", "''") & "', Chq_Status = " & 1 & ", Chq_Party_code=" & Party_Ledger & " where Chq_Ledger = " & Cash_Ledger & " and Chq_No = '" & Replace(VChqNumber, "'", "''") & "' and Chq_Book_No > 0"
                Con.Execute(Sql_FullQuery)
                ' Stores the reserved number so the next Get_RefNum call continues from it.
                Set_RefNum("Voucher Transaction", VNo)
            End If
            Return ErrorMsg
        Catch ex As Exception

            ' Any exception, including a failed CDate or a failed update, is reported as its
            ' message text instead of being thrown to the caller.
            Return (ex.Message)
        Finally
            ' Runs on every path, including the early return after a failed posting.
            MyDataView.Dispose()
            Con.Remove_DataTable("Acc_Dist_Payment", False)
        End Try
    End Function

#End Region


End Class
