' Reverses a bounced cheque in the accounts. Process_cheque_Bounce reads the cheque rows matched
' to the current outgoing transaction and hands Cls_Tran_AccVoucher two parallel comma-separated
' lists: ledger codes and signed amounts. Post_AccVoucher walks those lists, loads each pair into
' the object's per-row fields, picks the opposite ledger by the amount's sign and calls
' Insert_AccVoucher, which turns those fields into one Acc_Voucher insert. All properties must be
' set before Post_AccVoucher runs, because the per-row fields are shared and overwritten entry by
' entry. Cls_Tran_Tracking writes one Tran_Track_Transaction row linking a source line to a target
' line, and ItemData pairs a display name with an ID for list controls.
Imports ZendeNo
Partial Public Class Cls_Accounts
    Public Delegate Sub StatusEventHandler(From_Date As Date, To_Date As Date, Cur_Date As Date, Total_Count As Integer, Current_Number As Integer, Message As String)
    Public Delegate Sub Process_CompletedEventHandler(Status As Boolean)

    ''' <summary>
    ''' Returns an empty string when nothing needed posting or the voucher posted, and otherwise the
    ''' message from posting or from any exception.
    ''' </summary>
    Private Function Process_cheque_Bounce() As String
        Dim Return_Msg As String = String.Empty
        Dim Cheque_No As Long, Credit_RefNo As Long
        Dim cheque_Dt As New DataView
        Try

            ' A cheque row matches only if its number equals the outgoing reference, its party
            ' equals the outgoing customer and its amount plus bounce amount equals the outgoing
            ' amount. A partial or differing amount therefore yields no rows, and nothing is
            ' posted.
            Sql = "select chq_ledger,chq_Party_code,Chq_no,(Chq_Amt+Chq_Bounce_Amt) As Chq_Amt,Chq_date,Out_Ref_No,Out_Date from out_customer With (nolock)"
            Sql = Sql & " inner join tran_chqbook_dtl With (nolock) on chq_no=out_ref_no and chq_party_code=out_cust_code and (chq_amt+Chq_Bounce_Amt)=Out_Amt"
            Sql = Sql & " where out_no=" & Val(Prop_Acc_Tran_No) & " and out_tran_type=50"
            ' Any table left under this name by an earlier run is dropped before filling, and the
            ' Finally block drops it again, so each call sees only its own rows.
            Con.Remove_DataTable("Acc_Chq_bounce", False)
            Con.Fill_DataSet(Sql, "Acc_Chq_bounce", False)
            cheque_Dt = New DataView(Con_DataSet.Tables("Acc_Chq_bounce"), "", "", DataViewRowState.CurrentRows)

            ' With no matching rows the function returns the empty message and posts nothing.
            If cheque_Dt.Count > 0 Then

                Dim Tran_SNo As Integer
                ' Party, ledger and dates all come from the first row; later rows only add ledger
                ' and amount entries in the loop below.
                Dim Tran_Par_Code As Long = Val(cheque_Dt.Item(0).Item("Chq_Party_code") & "")
                Dim Tran_Ledcode As Long = Val(cheque_Dt.Item(0).Item("Chq_Ledger") & "")
                Dim Tran_Cur_Date As Date = Accounts_Ledger_Posting_Date
                Dim Tran_tran_type As Integer = 50
                Dim Tran_DefEntry_Status As Integer = 1
                Dim Tran_Credit_Date As String, Tran_Cheq_No As String
                Dim Tran_Comp_Code As Integer = Multiple_Company_Code
                Dim Tran_Loca_Code As Integer = Multiple_Location_Code
                Dim Tran_User_ID As String = Login_Id
                Dim Tran_Ctr_Code As String = Till_Name
                Tran_Credit_Date = cheque_Dt.Item(0).Item("chq_date") & ""
                ' This replaces the posting date assigned above with the outgoing date. The text
                ' is converted to Date implicitly, so an empty or unparseable value throws and the
                ' Catch returns its message.
                Tran_Cur_Date = (cheque_Dt.Item(0).Item("Out_Date") & "")
                ' An empty cheque date falls back to 1900-01-01 so the CDate call further down
                ' always gets a parseable value.
                If Tran_Credit_Date = "" Then Tran_Credit_Date = "1900-01-01"
                Tran_Cheq_No = cheque_Dt.Item(0).Item("Chq_No") & ""

                Tran_SNo = 1

                ' This number is the voucher number shared by every row posted. It is written back
                ' through Set_RefNum only after posting returns no message.
                Cheque_No = Get_RefNum("Voucher Transaction", True)
                Credit_RefNo = Val(cheque_Dt.Item(0).Item("Out_Ref_No") & "")

                Dim List_Pos_LedCode = "", List_Minus_Amt = ""
                ' The list starts with the party code carrying the first row's amount negated,
                ' then the loop appends each row's ledger with its positive amount. Example: one
                ' row with party 501, ledger 20 and amount 1000 gives ledgers "501,20" and amounts
                ' "-1000,1000", which balances in Post_AccVoucher.
                List_Pos_LedCode = Val(Tran_Par_Code) : List_Minus_Amt = Val(cheque_Dt.Item(0).Item("Chq_Amt") & "") * -1
                For CreditEntry = 0 To cheque_Dt.Count - 1
                    ' A comma is added only when the list already holds something, so positions in
                    ' the two lists stay paired.
                    If List_Pos_LedCode <> "" Then List_Pos_LedCode = List_Pos_LedCode & ","
                    If List_Minus_Amt <> "" Then List_Minus_Amt = List_Minus_Amt & ","
                    List_Pos_LedCode = List_Pos_LedCode & Val(cheque_Dt.Item(CreditEntry).Item("Chq_Ledger") & "")
                    List_Minus_Amt = List_Minus_Amt & Val(cheque_Dt.Item(CreditEntry).Item("Chq_Amt") & "")
                Next

                With Voucher_Tran
                    .Voucher_No = Cheque_No
                    .Voucher_SNo = Tran_SNo
                    .Voucher_Date = Tran_Cur_Date
                    .Voucher_Tran_Type = Tran_tran_type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Credit_RefNo

                    .Voucher_Ledger_Code_List = List_Pos_LedCode
                    .Voucher_Amt_List = List_Minus_Amt

                    ' Post_AccVoucher uses Plus as the opposite ledger for non-negative amounts
                    ' and Minus for negative ones. In the example, the party row (-1000) points at
                    ' ledger 20 and the ledger row (1000) points at party 501.
                    .Voucher_Opp_Ledger_Code_Plus = Val(Tran_Par_Code)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Tran_Ledcode)
                    ' With status 1, Post_AccVoucher gives non-negative rows default entry 0 and
                    ' negative rows 1.
                    .Voucher_DefEntry_Status = Tran_DefEntry_Status

                    ' Login_Date is recorded as the bounce date in the remarks, while the voucher
                    ' itself is dated from Out_Date.
                    .Voucher_Remarks = "Deposit Date: " & cheque_Dt.Item(0).Item("Chq_Date") & " , Bounce Date: " & Login_Date & ""
                    ' Without a cheque number, the cheque date is forced to 1900-01-01 and the
                    ' number is left empty, so the insert always gets a valid date and non-null
                    ' text.
                    If Tran_Cheq_No <> "" Then
                        .Voucher_ChequeDate = CDate(Tran_Credit_Date)
                        .Voucher_ChequeNumber = Tran_Cheq_No
                    Else
                        .Voucher_ChequeDate = CDate("1900-01-01")
                        .Voucher_ChequeNumber = ""
                    End If

                    .Voucher_Comp_Code = Tran_Comp_Code
                    .Voucher_Loca_Code = Tran_Loca_Code
                    .Voucher_User_ID = Tran_User_ID
                    .Voucher_Ctr_Code = Tran_Ctr_Code

                    ' A non-empty message returns at once and skips Set_RefNum, so the voucher
                    ' number is not recorded as used.
                    Return_Msg = .Post_AccVoucher(Con)
                    If Return_Msg <> "" Then Return Return_Msg

                End With
                Set_RefNum("Voucher Transaction", Cheque_No)

            End If

            Return Return_Msg

        Catch ex As Exception
            Return ex.Message
        Finally
            ' Runs on every exit path, including the early return after a failed post.
            cheque_Dt.Dispose()
            Con.Remove_DataTable("Acc_Chq_bounce", False)

        End Try

    End Function

End Class

''' <summary>
''' Holds one voucher header plus the fields of the row currently being written. Post_AccVoucher
''' fills the row fields from the lists and Insert_AccVoucher reads them, so a row's values travel
''' through the object's fields rather than through parameters.
''' </summary>
Public Class Cls_Tran_AccVoucher
    Private Sql_InsertQuery, Sql_ValueQuery, Sql_FullQuery As String 'Sql Query String Declaration

    ''' <summary>
    ''' Comma-separated ledger codes. Each position pairs with the same position in
    ''' Prop_Vou_Amt_List; if the amount list has fewer items, indexing throws and the message is
    ''' returned.
    ''' </summary>
    Private Prop_Vou_Ledger_Code_List As String
    Private Prop_Vou_Amt_List As String
    ''' <summary>
    ''' Opposite ledgers chosen by the amount's sign: Plus for zero or positive amounts, Minus for
    ''' negative ones.
    ''' </summary>
    Private Prop_Vou_opp_Ledger_Code_Plus As Long
    Private Prop_Vou_opp_Ledger_Code_Minus As Long
    ''' <summary>
    ''' Selects which sign gets default entry 0: -1 for negative amounts, 1 for non-negative ones.
    ''' Any other value leaves every row at 1.
    ''' </summary>
    Private Prop_Vou_DefEntry_Status As Integer

    ''' <summary>
    ''' The fields from here down describe the single row being inserted. Post_AccVoucher overwrites
    ''' the ledger, opposite ledger, amount, serial number and default entry for each list entry.
    ''' </summary>
    Private Prop_Vou_Ledger_Code As Long
    Private Prop_Vou_opp_Ledger_Code As Long
    Private Prop_Vou_Tran_Type As Integer
    Private Prop_Vou_Tran_No As Integer
    Private Prop_Vou_Date As Date
    Private Prop_Vou_No As Long
    Private Prop_Vou_Sno As Integer
    Private Prop_Vou_RefNo As Long
    Private Prop_Vou_Amt As Double
    Private Prop_Vou_Remarks As String
    Private Prop_Vou_ChequeDate As Date
    Private Prop_Vou_ChequeNumber As String
    Private Prop_Vou_Comp_Code As Integer
    Private Prop_Vou_Loca_Code As Integer
    Private Prop_Vou_DefEntry As Integer
    Private Prop_Vou_User_ID As String
    Private Prop_Vou_Ctr_Code As String

    Public Property Voucher_Ledger_Code_List As String
        Set(value As String)
            Prop_Vou_Ledger_Code_List = value
        End Set
        Get
            Return Prop_Vou_Ledger_Code_List
        End Get
    End Property
    Public Property Voucher_Amt_List As String
        Set(value As String)
            Prop_Vou_Amt_List = value
        End Set
        Get
            Return Prop_Vou_Amt_List
        End Get
    End Property
    Public Property Voucher_Opp_Ledger_Code_Plus As Long
        Set(value As Long)
            Prop_Vou_opp_Ledger_Code_Plus = value
        End Set
        Get
            Return Prop_Vou_opp_Ledger_Code_Plus
        End Get
    End Property
    Public Property Voucher_Opp_Ledger_Code_Minus As Long
        Set(value As Long)
            Prop_Vou_opp_Ledger_Code_Minus = value
        End Set
        Get
            Return Prop_Vou_opp_Ledger_Code_Minus
        End Get
    End Property
    Public Property Voucher_DefEntry_Status As Integer
        Set(value As Integer)
            Prop_Vou_DefEntry_Status = value
        End Set
        Get
            Return Prop_Vou_DefEntry_Status
        End Get
    End Property

    Public Property Voucher_Ledger_Code As Long
        Set(value As Long)
            Prop_Vou_Ledger_Code = value
        End Set
        Get
            Return Prop_Vou_Ledger_Code
        End Get
    End Property
    Public Property Voucher_Opp_Ledger_Code As Long
        Set(value As Long)
            Prop_Vou_opp_Ledger_Code = value
        End Set
        Get
            Return Prop_Vou_opp_Ledger_Code
        End Get
    End Property
    Public Property Voucher_Tran_Type As Integer
        Set(value As Integer)
            Prop_Vou_Tran_Type = value
        End Set
        Get
            Return Prop_Vou_Tran_Type
        End Get
    End Property
    Public Property Voucher_Tran_No As Integer
        Set(value As Integer)
            Prop_Vou_Tran_No = value
        End Set
        Get
            Return Prop_Vou_Tran_No
        End Get
    End Property
    Public Property Voucher_Date As Date
        Set(value As Date)
            Prop_Vou_Date = value
        End Set
        Get
            Return Prop_Vou_Date
        End Get
    End Property
    Public Property Voucher_No As Long
        Set(value As Long)
            Prop_Vou_No = value
        End Set
        Get
            Return Prop_Vou_No
        End Get
    End Property
    Public Property Voucher_SNo As Long
        Set(value As Long)
            Prop_Vou_Sno = value
        End Set
        Get
            Return Prop_Vou_Sno
        End Get
    End Property
    Public Property Voucher_RefNo As Long
        Set(value As Long)
            Prop_Vou_RefNo = value
        End Set
        Get
            Return Prop_Vou_RefNo
        End Get
    End Property
    Public Property Voucher_Amt As Double
        Set(value As Double)
            Prop_Vou_Amt = value
        End Set
        Get
            Return Prop_Vou_Amt
        End Get
    End Property
    Public Property Voucher_Remarks As String
        Set(value As String)
            Prop_Vou_Remarks = value
        End Set
        Get
            Return Prop_Vou_Remarks
        End Get
    End Property
    Public Property Voucher_ChequeDate As Date
        Set(value As Date)
            Prop_Vou_ChequeDate = value
        End Set
        Get
            Return Prop_Vou_ChequeDate
        End Get
    End Property
    Public Property Voucher_ChequeNumber As String
        Set(value As String)
            Prop_Vou_ChequeNumber = value
        End Set
        Get
            Return Prop_Vou_ChequeNumber
        End Get
    End Property
    Public Property Voucher_Comp_Code As Integer
        Set(value As Integer)
            Prop_Vou_Comp_Code = value
        End Set
        Get
            Return Prop_Vou_Comp_Code
        End Get
    End Property
    Public Property Voucher_Loca_Code As Integer
        Set(value As Integer)
            Prop_Vou_Loca_Code = value
        End Set
        Get
            Return Prop_Vou_Loca_Code
        End Get
    End Property
    Public Property Voucher_DefEntry As Integer
        Set(value As Integer)
            Prop_Vou_DefEntry = value
        End Set
        Get
            Return Prop_Vou_DefEntry
        End Get
    End Property
    Public Property Voucher_User_ID As String
        Set(value As String)
            Prop_Vou_User_ID = value
        End Set
        Get
            Return Prop_Vou_User_ID
        End Get
    End Property
    Public Property Voucher_Ctr_Code As String
        Set(value As String)
            Prop_Vou_Ctr_Code = value
        End Set
        Get
            Return Prop_Vou_Ctr_Code
        End Get
    End Property


    ''' <summary>
    ''' Inserts one Acc_Voucher row from the current field values. Returns an empty string on
    ''' success or the exception message.
    ''' </summary>
    Public Function Insert_AccVoucher(ByVal Con_Tran As ClsConnection) As String
        Dim Return_Msg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_Vou()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' Numeric values pass through Val and text values have single quotes doubled, so each
            ' value is inlined as literal SQL text.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Vou_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Vou_Sno)
            ' Dates go in as invariant yyyyMMdd HH:mm:ss text, whatever the client's culture.
            Sql_FullQuery = Sql_FullQuery & ", '" & Prop_Vou_Date.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Vou_Tran_Type)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Vou_Tran_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Vou_RefNo)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Vou_Ledger_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Vou_opp_Ledger_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Vou_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Vou_DefEntry)
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Vou_Remarks, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Prop_Vou_ChequeDate.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Vou_ChequeNumber, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Vou_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Vou_Loca_Code)
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Vou_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Vou_Ctr_Code, "'", "''") & "'"
            ' The timestamp column takes the database server's current time, not the client clock.
            Sql_FullQuery = Sql_FullQuery & ", " & "getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return Return_Msg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' The column order here must match the value order built in Insert_AccVoucher, ending with Ts.
    ''' </summary>
    Private Function GetSql_Vou() As String
        Sql_InsertQuery = "Insert into Acc_Voucher"
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Vouch_No, Vouch_Sno, Vouch_Date, Vouch_Tran_Type, Vouch_Tran_No, Vouch_Ref_No, Vouch_Ledger_Code, Vouch_Opp_Ledger_Code, Vouch_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Vouch_DefaultEntry, Vouch_Remarks"
        Sql_InsertQuery = Sql_InsertQuery & ", Vouch_Chq_Date, Vouch_Chq_No"
        Sql_InsertQuery = Sql_InsertQuery & ", Vouch_Comp, Vouch_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", User_Id, Ctr_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one Acc_Voucher row per list entry, numbered from 1 upward, then checks that the
    ''' non-negative and negative totals balance. Rows are inserted as the loop goes, before the
    ''' balance check runs.
    ''' </summary>
    Public Function Post_AccVoucher(ByVal Con_Tran As ClsConnection) As String
        Dim Return_Msg As String = String.Empty
        Dim Arr_Det_1(), Arr_Det_2() As String
        Dim Total_Create_Amount As Double, Total_Opposite_Amount As Double
        Try

            ' Splitting an empty ledger list gives one empty item, which Val turns into ledger 0;
            ' the matching empty amount becomes 0.
            Arr_Det_1 = Prop_Vou_Ledger_Code_List.Split(CChar(",")).ToArray()
            Arr_Det_2 = Prop_Vou_Amt_List.Split(CChar(",")).ToArray()
            Dim Count As Integer
            For Count = 0 To Arr_Det_1.Count - 1
                Prop_Vou_Sno = Count + 1
                Prop_Vou_Ledger_Code = Val(Arr_Det_1(Count))
                Prop_Vou_Amt = Val(Arr_Det_2(Count))

                ' Zero counts as non-negative, so it takes the Plus ledger and adds nothing to the
                ' credit total.
                If Prop_Vou_Amt >= 0 Then
                    Prop_Vou_opp_Ledger_Code = Prop_Vou_opp_Ledger_Code_Plus
                    Total_Create_Amount = Total_Create_Amount + Prop_Vou_Amt
                Else
                    Prop_Vou_opp_Ledger_Code = Prop_Vou_opp_Ledger_Code_Minus
                    Total_Opposite_Amount = Total_Opposite_Amount + Prop_Vou_Amt
                End If

                ' Default entry starts at 1 and drops to 0 only for the sign named by
                ' Prop_Vou_DefEntry_Status. Example with status 1: amount 1000 gets 0 and amount
                ' -1000 gets 1.
                Prop_Vou_DefEntry = 1
                If Prop_Vou_DefEntry_Status = -1 And Prop_Vou_Amt < 0 Then
                    Prop_Vou_DefEntry = 0
                ElseIf Prop_Vou_DefEntry_Status = 1 And Prop_Vou_Amt >= 0 Then
                    Prop_Vou_DefEntry = 0
                End If

                ' A failed insert is rethrown, so the loop stops at that entry and the Catch
                ' returns its message.
                Return_Msg = Insert_AccVoucher(Con_Tran)
                If Return_Msg <> "" Then Throw New Exception(Return_Msg)
            Next

            ' Totals are rounded to two decimals and compared by absolute value. So 1000 against
            ' -1000 passes, while 1000 against -999.99 fails with both totals and the reference
            ' number in the message.
            If Math.Abs(Math.Round(Val(Total_Create_Amount), 2)) <> Math.Abs(Math.Round(Val(Total_Opposite_Amount), 2)) Then
                Return_Msg = "Mismatch found between Credit and Debit amount" & vbLf & Val(Total_Create_Amount) & " - " & Val(Total_Opposite_Amount) & vbLf & vbLf & "for the ref number : " & Prop_Vou_RefNo
                Throw New Exception(Return_Msg)
            End If


            Return Return_Msg

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class

''' <summary>
''' Builds and runs one insert linking a source transaction line to a target transaction line, with
''' a quantity.
''' </summary>
Public Class Cls_Tran_Tracking
    Private Sql_InsertQuery, Sql_ValueQuery, Sql_FullQuery As String 'Sql Query String Declaration

    ''' <summary>
    ''' Source and target are each identified by a type text, a transaction number and a serial
    ''' number.
    ''' </summary>
    Private Prop_Dtl_Source_Type As String
    Private Prop_Dtl_Source_No As Long
    Private Prop_Dtl_Source_Sno As Integer
    Private Prop_Dtl_Target_Type As String
    Private Prop_Dtl_Target_No As Long
    Private Prop_Dtl_Target_Sno As Integer
    Private Prop_Dtl_Target_Qty As Double

    Public Property Track_Dtl_Source_Type As String
        Set(value As String)
            Prop_Dtl_Source_Type = value
        End Set
        Get
            Return Prop_Dtl_Source_Type
        End Get
    End Property
    Public Property Track_Dtl_Source_No As Long
        Set(value As Long)
            Prop_Dtl_Source_No = value
        End Set
        Get
            Return Prop_Dtl_Source_No
        End Get
    End Property
    Public Property Track_Dtl_Source_Sno As Integer
        Set(value As Integer)
            Prop_Dtl_Source_Sno = value
        End Set
        Get
            Return Prop_Dtl_Source_Sno
        End Get
    End Property
    Public Property Track_Dtl_Target_Type As String
        Set(value As String)
            Prop_Dtl_Target_Type = value
        End Set
        Get
            Return Prop_Dtl_Target_Type
        End Get
    End Property
    Public Property Track_Dtl_Target_No As Long
        Set(value As Long)
            Prop_Dtl_Target_No = value
        End Set
        Get
            Return Prop_Dtl_Target_No
        End Get
    End Property
    Public Property Track_Dtl_Target_Sno As Integer
        Set(value As Integer)
            Prop_Dtl_Target_Sno = value
        End Set
        Get
            Return Prop_Dtl_Target_Sno
        End Get
    End Property
    Public Property Track_Dtl_Target_Qty As Double
        Set(value As Double)
            Prop_Dtl_Target_Qty = value
        End Set
        Get
            Return Prop_Dtl_Target_Qty
        End Get
    End Property

    ''' <summary>
    ''' Text fields have single quotes doubled and numbers pass through Val. An empty string means
    ''' the insert executed; otherwise the exception message is returned.
    ''' </summary>
    Public Function Insert_TranTracking_Detail(ByVal Con_Tran As ClsConnection) As String
        Dim Return_Msg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_TranTrackDtl()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( '" & Replace(Prop_Dtl_Source_Type, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Source_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Source_Sno)
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_Target_Type, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Target_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Target_Sno)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Target_Qty)
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return Return_Msg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' The column order must match the value order in Insert_TranTracking_Detail.
    ''' </summary>
    Private Function GetSql_TranTrackDtl() As String
        Sql_InsertQuery = "Insert into Tran_Track_Transaction "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Source_Type, Source_Tran_No, Source_Tran_Sno"
        Sql_InsertQuery = Sql_InsertQuery & ", Target_Type, Target_Tran_No, Target_Tran_Sno, Target_Tran_Qty"
        Sql_InsertQuery = Sql_InsertQuery & ")"
        Return Sql_InsertQuery
    End Function
End Class

''' <summary>
''' Combobox Item with name and id data store
''' </summary>
Public Class ItemData

    ''' <summary>
    ''' Both fields start set, so ToString and the ID property return text rather than Nothing on a
    ''' default instance; the ID starts as "0" through conversion of the numeric literal.
    ''' </summary>
    Private sName As String = ""
    Private iID As String = 0

    Public Sub New()
    End Sub

    Public Sub New(ByVal Name As String, ByVal ID As String)
        sName = Name
        iID = ID
    End Sub

    Public Property ItemData_Name() As String
        Get
            Return sName
        End Get

        Set(ByVal Value As String)
            sName = Value
        End Set
    End Property

    Public Property ItemData_Id() As String
        Get
            Return iID
        End Get

        Set(ByVal Value As String)
            iID = Value
        End Set
    End Property

    ''' <summary>
    ''' List controls display ToString, so the name is shown while the ID stays available through
    ''' ItemData_Id.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return sName
    End Function
End Class
