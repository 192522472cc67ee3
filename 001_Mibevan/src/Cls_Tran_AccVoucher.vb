''' <summary>
''' Writes accounting voucher rows into the Acc_Voucher table by building literal SQL INSERT text
''' and running it on a connection that the caller passes in. The properties hold the values of one
''' row, and Insert_AccVoucher combines the column list from GetSql_Vou with those current values.
''' Post_AccVoucher takes paired comma-separated lists of ledger codes and amounts. For each pair it
''' overwrites the serial number, ledger, amount, opposite ledger and default-entry fields, inserts
''' one row, and at the end checks that the positive and negative totals balance. Every other field
''' must be set before calling it, and it reuses those fields for each row. Failures come back as a
''' message string rather than an exception, and an empty string means success.
''' </summary>
Public Class Cls_Tran_AccVoucher

    ' Accounts Voucher
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    ''' <summary>
    ''' Rebuilt from scratch on every insert, so it only ever holds the statement for the most
    ''' recent row.
    ''' </summary>
    Private Sql_FullQuery As String

    ' Accounts Voucher
    Private Prop_Vou_Ledger_Code_List As String
    ''' <summary>
    ''' Read position by position alongside the ledger code list; if this list has fewer entries,
    ''' indexing past its end throws inside the Try and the error text is returned.
    ''' </summary>
    Private Prop_Vou_Amt_List As String
    ''' <summary>
    ''' Used as the opposite ledger for every row whose amount is zero or more.
    ''' </summary>
    Private Prop_Vou_opp_Ledger_Code_Plus As Long
    ''' <summary>
    ''' Used as the opposite ledger for every row whose amount is below zero.
    ''' </summary>
    Private Prop_Vou_opp_Ledger_Code_Minus As Long
    ''' <summary>
    ''' -1 clears the default flag on negative rows, 1 clears it on non-negative rows, and any other
    ''' value leaves every row flagged 1.
    ''' </summary>
    Private Prop_Vou_DefEntry_Status As Integer

    Public Property Voucher_Ledger_Code_List() As String
        Get
            Voucher_Ledger_Code_List = Prop_Vou_Ledger_Code_List
        End Get
        Set(ByVal value As String)
            Prop_Vou_Ledger_Code_List = value
        End Set
    End Property
    Public Property Voucher_Amt_List() As String
        Get
            Voucher_Amt_List = Prop_Vou_Amt_List
        End Get
        Set(ByVal value As String)
            Prop_Vou_Amt_List = value
        End Set
    End Property

    Public Property Voucher_Opp_Ledger_Code_Plus() As Long
        Get
            Voucher_Opp_Ledger_Code_Plus = Prop_Vou_opp_Ledger_Code_Plus
        End Get
        Set(ByVal value As Long)
            Prop_Vou_opp_Ledger_Code_Plus = value
        End Set
    End Property
    Public Property Voucher_Opp_Ledger_Code_Minus() As Long
        Get
            Voucher_Opp_Ledger_Code_Minus = Prop_Vou_opp_Ledger_Code_Minus
        End Get
        Set(ByVal value As Long)
            Prop_Vou_opp_Ledger_Code_Minus = value
        End Set
    End Property
    Public Property Voucher_DefEntry_Status() As Integer
        Get
            Voucher_DefEntry_Status = Prop_Vou_DefEntry_Status
        End Get
        Set(ByVal value As Integer)
            Prop_Vou_DefEntry_Status = value
        End Set
    End Property

    ' Accounts Voucher
    Private Prop_Vou_Ledger_Code As Long
    Private Prop_Vou_opp_Ledger_Code As Long
    Private Prop_Vou_Tran_Type As Integer
    Private Prop_Vou_Tran_No As Integer
    Private Prop_Vou_Date As Date
    Private Prop_Vou_No As Long
    ''' <summary>
    ''' Stored as Integer while Voucher_SNo takes a Long, so a value outside the Integer range
    ''' throws an overflow when set.
    ''' </summary>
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

    Public Property Voucher_Ledger_Code() As Long
        Get
            Voucher_Ledger_Code = Prop_Vou_Ledger_Code
        End Get
        Set(ByVal value As Long)
            Prop_Vou_Ledger_Code = value
        End Set
    End Property
    Public Property Voucher_Opp_Ledger_Code() As Long
        Get
            Voucher_Opp_Ledger_Code = Prop_Vou_opp_Ledger_Code
        End Get
        Set(ByVal value As Long)
            Prop_Vou_opp_Ledger_Code = value
        End Set
    End Property
    Public Property Voucher_Tran_Type() As Integer
        Get
            Voucher_Tran_Type = Prop_Vou_Tran_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Vou_Tran_Type = value
        End Set
    End Property
    Public Property Voucher_Tran_No() As Integer
        Get
            Voucher_Tran_No = Prop_Vou_Tran_No
        End Get
        Set(ByVal value As Integer)
            Prop_Vou_Tran_No = value
        End Set
    End Property
    Public Property Voucher_Date() As Date
        Get
            Voucher_Date = Prop_Vou_Date
        End Get
        Set(ByVal value As Date)
            Prop_Vou_Date = value
        End Set
    End Property
    Public Property Voucher_No() As Long
        Get
            Voucher_No = Prop_Vou_No
        End Get
        Set(ByVal value As Long)
            Prop_Vou_No = value
        End Set
    End Property
    Public Property Voucher_SNo() As Long
        Get
            Voucher_SNo = Prop_Vou_Sno
        End Get
        Set(ByVal value As Long)
            Prop_Vou_Sno = value
        End Set
    End Property
    Public Property Voucher_RefNo() As Long
        Get
            Voucher_RefNo = Prop_Vou_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Vou_RefNo = value
        End Set
    End Property
    Public Property Voucher_Amt() As Double
        Get
            Voucher_Amt = Prop_Vou_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Vou_Amt = value
        End Set
    End Property
    Public Property Voucher_Remarks() As String
        Get
            Voucher_Remarks = Prop_Vou_Remarks
        End Get
        Set(ByVal value As String)
            Prop_Vou_Remarks = value
        End Set
    End Property
    Public Property Voucher_ChequeDate() As Date
        Get
            Voucher_ChequeDate = Prop_Vou_ChequeDate
        End Get
        Set(ByVal value As Date)
            Prop_Vou_ChequeDate = value
        End Set
    End Property
    Public Property Voucher_ChequeNumber() As String
        Get
            Voucher_ChequeNumber = Prop_Vou_ChequeNumber
        End Get
        Set(ByVal value As String)
            Prop_Vou_ChequeNumber = value
        End Set
    End Property
    Public Property Voucher_Comp_Code() As Integer
        Get
            Voucher_Comp_Code = Prop_Vou_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Vou_Comp_Code = value
        End Set
    End Property
    Public Property Voucher_Loca_Code() As Integer
        Get
            Voucher_Loca_Code = Prop_Vou_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Vou_Loca_Code = value
        End Set
    End Property
    Public Property Voucher_DefEntry() As Integer
        Get
            Voucher_DefEntry = Prop_Vou_DefEntry
        End Get
        Set(ByVal value As Integer)
            Prop_Vou_DefEntry = value
        End Set
    End Property
    Public Property Voucher_User_ID() As String
        Get
            Voucher_User_ID = Prop_Vou_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Vou_User_ID = value
        End Set
    End Property
    Public Property Voucher_Ctr_Code() As String
        Get
            Voucher_Ctr_Code = Prop_Vou_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Vou_Ctr_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string on success, or the exception message; the caller must test the
    ''' result, because nothing is rethrown.
    ''' </summary>
    Public Function Insert_AccVoucher(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ReturnValue As String
        ReturnValue = String.Empty

        Try

            Sql_FullQuery = GetSql_Vou()
            ' The values must follow exactly the 18-column order that GetSql_Vou lists, since the
            ' columns are matched by position.
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Vou_No)
            Sql_FullQuery += ", " & Val(Prop_Vou_Sno)
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Vou_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Vou_Tran_Type)
            Sql_FullQuery += ", " & Val(Prop_Vou_Tran_No)
            Sql_FullQuery += ", " & Val(Prop_Vou_RefNo)
            Sql_FullQuery += ", " & Val(Prop_Vou_Ledger_Code)
            Sql_FullQuery += ", " & Val(Prop_Vou_opp_Ledger_Code)
            Sql_FullQuery += ", " & Val(Prop_Vou_Amt)
            Sql_FullQuery += ", " & Val(Prop_Vou_DefEntry)
            ' Single quotes are doubled so that text such as it's becomes 'it''s' and stays inside
            ' the SQL literal.
            Sql_FullQuery += ", '" & Replace(Prop_Vou_Remarks, "'", "''") & "'"
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Vou_ChequeDate) & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Vou_ChequeNumber, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Vou_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Vou_Loca_Code)
            Sql_FullQuery += ", '" & Replace(Prop_Vou_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Vou_Ctr_Code, "'", "''") & "'"
            ' Ts is stamped with the database server's clock, not the client's.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            ReturnValue = ""
        Catch ex As Exception
            ReturnValue = ex.Message
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Produces the column-list half of the INSERT and also leaves it in Sql_InsertQuery; its 18
    ''' names pair by position with the values that Insert_AccVoucher appends.
    ''' </summary>
    Private Function GetSql_Vou() As String
        Sql_InsertQuery = "Insert into Acc_Voucher"
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Vouch_No, Vouch_Sno, Vouch_Date, Vouch_Tran_Type, Vouch_Tran_No, Vouch_Ref_No, Vouch_Ledger_Code, Vouch_Opp_Ledger_Code, Vouch_Amt"
        Sql_InsertQuery += ", Vouch_DefaultEntry, Vouch_Remarks"
        Sql_InsertQuery += ", Vouch_Chq_Date, Vouch_Chq_No"
        Sql_InsertQuery += ", Vouch_Comp, Vouch_Loca"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Returns an empty string when every row is inserted and the totals balance; otherwise it
    ''' returns the first error or the mismatch message.
    ''' </summary>
    Public Function Post_AccVoucher(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ReturnValue As String
        ReturnValue = String.Empty

        Try
            Dim Ledger_Code() As String
            Dim Amt() As String

            ' A list set to Nothing fails here and is returned as an error; an empty string splits
            ' to one blank item, which Val turns into a single row with ledger 0 and amount 0.
            Ledger_Code = Prop_Vou_Ledger_Code_List.Split(","c).ToArray()
            Amt = Prop_Vou_Amt_List.Split(","c).ToArray()

            Dim Plus_Total As Double
            Dim Minus_Total As Double
            ' Assigning Nothing to a Double gives 0, so both running totals start from zero.
            Plus_Total = Nothing
            Minus_Total = Nothing

            ' Serial numbers run from 1 in list order, so amounts "100,-100" become serial numbers
            ' 1 and 2.
            For j As Integer = 0 To Ledger_Code.Count - 1
                Prop_Vou_Sno = j + 1
                Prop_Vou_Ledger_Code = CLng(Val(Ledger_Code(j)))
                Prop_Vou_Amt = Val(Amt(j))

                ' Zero counts as a positive amount, so it takes the plus-side opposite ledger and
                ' adds to Plus_Total.
                If Prop_Vou_Amt >= 0 Then
                    Prop_Vou_opp_Ledger_Code = Prop_Vou_opp_Ledger_Code_Plus
                    Plus_Total += Prop_Vou_Amt
                Else
                    Prop_Vou_opp_Ledger_Code = Prop_Vou_opp_Ledger_Code_Minus
                    Minus_Total += Prop_Vou_Amt
                End If

                ' Worked case: with status -1 and amounts "500,-500", the first row keeps DefEntry
                ' 1 and the second gets 0.
                Prop_Vou_DefEntry = 1
                If Prop_Vou_DefEntry_Status = -1 And Prop_Vou_Amt < 0 Then
                    Prop_Vou_DefEntry = 0
                ElseIf Prop_Vou_DefEntry_Status = 1 And Prop_Vou_Amt >= 0 Then
                    Prop_Vou_DefEntry = 0
                End If

                ' A failed row ends the loop, and rows already sent stay executed on Con_Tran;
                ' undoing them is left to the caller's connection handling.
                ReturnValue = Insert_AccVoucher(Con_Tran)
                If ReturnValue <> "" Then
                    Throw New Exception(ReturnValue)
                End If

            Next

            ' The balance check runs only after all rows are inserted, and it compares absolute
            ' values rounded to 2 places: "100,50,-150" gives 150 against 150 and passes, while
            ' "100,-90" gives 100 against 90 and fails.
            If Math.Abs(Math.Round(Val(Plus_Total), 2)) <> Math.Abs(Math.Round(Val(Minus_Total), 2)) Then
                ' With totals 100 and -90 the middle line reads "100 - -90", and the ref number is
                ' taken from Prop_Vou_RefNo.
                ReturnValue = "Mismatch found between Credit and Debit amount" & vbLf &
                Val(Plus_Total) & " - " & Val(Minus_Total) & vbLf & vbLf &
                "for the ref number : " & Prop_Vou_RefNo
                ' Thrown only to reach the Catch below, which turns it back into the returned
                ' string.
                Throw New Exception(ReturnValue)
            End If

        Catch ex As Exception
            ReturnValue = ex.Message
        End Try
        Return ReturnValue
    End Function

End Class
