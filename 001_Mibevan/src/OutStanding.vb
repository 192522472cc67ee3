' Builds and runs SQL insert statements for outstanding-balance entries of customers and
' distributors. Each class collects one entry's values through plain properties.
' Insert_Outstanding then joins the column list from GetSql_Out with a values list built from
' those fields and runs it on the passed connection. When the detail flag is set, it points the
' reference fields at the entry itself and calls Insert_Outstanding_Dtl for the matching detail
' table. The distributor class can also write a cheque-book detail row from its cheque properties.
' Every public insert method returns an empty string on success and the exception message on
' failure, so callers must check the result instead of catching.
Imports System.Data.SqlClient
Imports System.Windows.Forms.Control
Imports sysWinForms = System.Windows.Forms

''' <summary>
''' Holds one customer outstanding entry keyed by customer code; a caller sets the properties and
''' then calls Insert_Outstanding. Fields persist between calls, so a reused instance carries over
''' every value not reset, including the reference fields that Insert_Outstanding rewrites when the
''' detail flag is on.
''' </summary>
Public Class Cls_Out_Customer
#Region "InValid Variable"
    ''' <summary>
    ''' Scratch text for the GetSql_ builders; each builder reassigns it from scratch and returns
    ''' it, and the insert methods copy that result into Sql_FullQuery before appending values.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    ''' <summary>
    ''' Holds the complete statement being built; each insert method starts by assigning the column
    ''' list to it, so text from an earlier statement does not carry into the next.
    ''' </summary>
    Dim Sql_FullQuery As String
#End Region
#Region "Property Declare"
    ''' <summary>
    ''' Written as the first value of both the master and the detail row, matching the Out_Cust_Code
    ''' column in each list.
    ''' </summary>
    Private Prop_Out_Cust_Code As Integer

    Private Prop_Out_Tran_Type As Integer
    Private Prop_Out_Date As Date
    ''' <summary>
    ''' Transaction number of the entry; when the detail flag is on it is also copied into the
    ''' reference number for the detail row.
    ''' </summary>
    Private Prop_Out_No As Long
    Private Prop_Out_Seq_No As Long
    Private Prop_Out_Amt As Double

    Private Prop_Out_RefTranType As Integer
    Private Prop_Out_RefDt As Date
    ''' <summary>
    ''' A Long here, unlike the String in the distributor class; the master insert writes it inside
    ''' quotes, while the detail insert passes it through Val as a bare number.
    ''' </summary>
    Private Prop_Out_RefNo As Long
    Private Prop_Out_RefAmt As Double

    Private Prop_Out_Paym_Type As Integer
    Private Prop_Out_Paym_RefNo As String
    Private Prop_Out_Paym_RefDt As Date
    Private Prop_Out_Paym_RefName As String

    Private Prop_Out_BookType As Integer

    ''' <summary>
    ''' Company and location default to 1, so an instance that never sets them writes 1 for both
    ''' into the master and detail rows.
    ''' </summary>
    Private Prop_Out_Comp_Code As Integer = 1
    Private Prop_Out_Loca_Code As Integer = 1
    Private Prop_Out_User_ID As String
    Private Prop_Out_Ctr_Code As String
    ''' <summary>
    ''' Defaults to True: unless a caller clears it, Insert_Outstanding also writes a detail row and
    ''' overwrites the three reference fields.
    ''' </summary>
    Private Prop_Out_Insert_Dtl As Boolean = True
    ''' <summary>
    ''' Written only to the master row, in the Out_Dis_Amt column just before the timestamp.
    ''' </summary>
    Private Prop_Out_Dis_Amt As Double

#End Region
#Region "Property Defined"

    Public Property Cust_Out_Cust_Code() As Integer
        Get
            Return Prop_Out_Cust_Code
        End Get
        Set(ByVal value As Integer)

            Prop_Out_Cust_Code = value
        End Set
    End Property


    Public Property Cust_Out_Tran_Type() As Integer
        Get
            Return Prop_Out_Tran_Type
        End Get
        Set(ByVal value As Integer)

            Prop_Out_Tran_Type = value
        End Set
    End Property


    Public Property Cust_Out_Date() As Date
        Get
            Return Prop_Out_Date
        End Get
        Set(ByVal value As Date)

            Prop_Out_Date = value
        End Set
    End Property


    Public Property Cust_Out_No() As Long
        Get
            Return Prop_Out_No
        End Get
        Set(ByVal value As Long)

            Prop_Out_No = value
        End Set
    End Property


    Public Property Cust_Out_Seq_No() As Long
        Get
            Return Prop_Out_Seq_No
        End Get
        Set(ByVal value As Long)

            Prop_Out_Seq_No = value
        End Set
    End Property


    Public Property Cust_Out_Amt() As Double
        Get
            Return Prop_Out_Amt
        End Get
        Set(ByVal value As Double)

            Prop_Out_Amt = value
        End Set
    End Property

    Public Property Cust_Out_RefTranType() As Integer
        Get
            Return Prop_Out_RefTranType
        End Get
        Set(ByVal value As Integer)

            Prop_Out_RefTranType = value
        End Set
    End Property


    Public Property Cust_Out_RefDt() As Date
        Get
            Return Prop_Out_RefDt
        End Get
        Set(ByVal value As Date)

            Prop_Out_RefDt = value
        End Set
    End Property


    Public Property Cust_Out_RefNo() As Long
        Get
            Return Prop_Out_RefNo
        End Get
        Set(ByVal value As Long)

            Prop_Out_RefNo = value
        End Set
    End Property


    Public Property Cust_Out_RefAmt() As Double
        Get
            Return Prop_Out_RefAmt
        End Get
        Set(ByVal value As Double)

            Prop_Out_RefAmt = value
        End Set
    End Property

    Public Property Cust_Out_Paym_Type() As Integer
        Get
            Return Prop_Out_Paym_Type
        End Get
        Set(ByVal value As Integer)

            Prop_Out_Paym_Type = value
        End Set
    End Property


    Public Property Cust_Out_Paym_RefNo() As String
        Get
            Return Prop_Out_Paym_RefNo
        End Get
        Set(ByVal value As String)

            Prop_Out_Paym_RefNo = value
        End Set
    End Property


    Public Property Cust_Out_Paym_RefDt() As Date
        Get
            Return Prop_Out_Paym_RefDt
        End Get
        Set(ByVal value As Date)

            Prop_Out_Paym_RefDt = value
        End Set
    End Property


    Public Property Cust_Out_Paym_RefName() As String
        Get
            Return Prop_Out_Paym_RefName
        End Get
        Set(ByVal value As String)

            Prop_Out_Paym_RefName = value
        End Set
    End Property


    Public Property Cust_Out_BookType() As Integer
        Get
            Return Prop_Out_BookType
        End Get
        Set(ByVal value As Integer)

            Prop_Out_BookType = value
        End Set
    End Property


    Public Property Cust_Out_Comp_Code() As Integer
        Get
            Return Prop_Out_Comp_Code
        End Get
        Set(ByVal value As Integer)

            Prop_Out_Comp_Code = value
        End Set
    End Property


    Public Property Cust_Out_Loca_Code() As Integer
        Get
            Return Prop_Out_Loca_Code
        End Get
        Set(ByVal value As Integer)

            Prop_Out_Loca_Code = value
        End Set
    End Property


    Public Property Cust_Out_User_ID() As String
        Get
            Return Prop_Out_User_ID
        End Get
        Set(ByVal value As String)

            Prop_Out_User_ID = value
        End Set
    End Property


    Public Property Cust_Out_Ctr_Code() As String
        Get
            Return Prop_Out_Ctr_Code
        End Get
        Set(ByVal value As String)

            Prop_Out_Ctr_Code = value
        End Set
    End Property


    ''' <summary>
    ''' Set to False to write only the master row and keep the reference type, number and amount
    ''' exactly as the caller set them.
    ''' </summary>
    Public Property Cust_Out_Insert_Dtl() As Boolean
        Get
            Return Prop_Out_Insert_Dtl
        End Get
        Set(ByVal value As Boolean)

            Prop_Out_Insert_Dtl = value
        End Set
    End Property

    Public Property Cust_Out_Dis_Amt() As Double
        Get
            Return Prop_Out_Dis_Amt
        End Get
        Set(ByVal value As Double)

            Prop_Out_Dis_Amt = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' This Function is to call for insert Outstanding Record in to Outstanding Table
    ''' </summary>
    ''' <param name="Con_Tran">Current Connection</param>
    ''' <returns>Return Error Message as string </returns>
    ''' <remarks></remarks>
    Public Function Insert_Outstanding(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' Stays empty on success; it changes only if the detail insert hands back a message.
        Dim re As String = String.Empty

        Try

            ' Values are appended in exactly the order of GetSql_Out's column list, 21 in all; the
            ' statement names its columns, so values match by position, and adding or moving a
            ' column means changing both places together.
            Sql_FullQuery = GetSql_Out()
            Sql_FullQuery += " values "
            ' Val turns each numeric field into a Double before concatenation, so codes, numbers
            ' and amounts go in as unquoted numeric literals.
            Sql_FullQuery += "( " & Val(Prop_Out_Cust_Code) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Tran_Type) & ""
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture. A
            ' Date property never set is sent as the year-1 default.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Out_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Out_No) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Seq_No) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Amt) & ""
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Out_RefDt) & "'"
            ' The reference number is written as a quoted literal here, not through Val like the
            ' other numbers.
            Sql_FullQuery += ", '" & Prop_Out_RefNo & "'"
            Sql_FullQuery += ", " & Val(Prop_Out_RefAmt) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Paym_Type) & ""
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Out_Paym_RefDt) & "'"
            ' Doubling each single quote keeps text such as Shop's inside its SQL string literal
            ' instead of ending it early.
            Sql_FullQuery += ", '" & Replace(Prop_Out_Paym_RefNo, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Out_Paym_RefName, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Out_BookType) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Comp_Code) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Loca_Code) & ""
            ' The Out_AccVouc_No column always receives 0 for customers; this class has no
            ' property that feeds it.
            Sql_FullQuery += ", " & Val(0) & ""
            Sql_FullQuery += ", '" & Replace(Prop_Out_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Out_Ctr_Code, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Out_Dis_Amt) & ""
            ' Ts takes the database server's current time from getdate(), not the client clock.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            ' The master row is executed before any detail row; if building or executing throws,
            ' the Catch returns the message and no detail insert is attempted.
            Con_Tran.Execute(Sql_FullQuery)

            ' The reference fields are copied only after the master statement has run, so the
            ' master row keeps whatever reference values the caller set, while the detail row
            ' refers to the entry itself. Example: type 2, number 1045, amount 2500 gives a detail
            ' row for transaction 2/1045 that references 2/1045 for 2500. The reference date is
            ' not touched.
            If Prop_Out_Insert_Dtl Then
                Prop_Out_RefTranType = Prop_Out_Tran_Type
                Prop_Out_RefNo = Prop_Out_No
                Prop_Out_RefAmt = Prop_Out_Amt
                ' The detail method catches its own errors and returns them as text, so a detail
                ' failure arrives here as the return value rather than through this Catch, after
                ' the master statement has already been executed.
                re = Insert_Outstanding_Dtl(Con_Tran)
            End If

            Return re

        Catch ex As Exception
            ' Any exception is turned into its message text and returned instead of being
            ' rethrown.
            Return ex.Message
        End Try

    End Function


    ''' <summary>
    ''' This Function is to call for insert Outstanding Detail Record in to Outstanding_Dtl Table
    ''' </summary>
    ''' <param name="Con_Tran">Current Connection</param>
    ''' <returns>Return Error Message as string</returns>
    ''' <remarks></remarks>
    Public Function Insert_Outstanding_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' Can also be called on its own to add a further reference line: the reference fields must
        ' first be set to the entry being settled, because this method reads them as they stand.
        Dim re As String = String.Empty
       
        Try

            ' Nine values to match the nine columns of GetSql_Out_Dtl. Dates and payment details
            ' are not part of a detail row; only codes, transaction and reference identity, and
            ' the reference amount are.
            Sql_FullQuery = GetSql_Out_Dtl()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Out_Cust_Code) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Tran_Type) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_No) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_RefTranType) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_RefNo) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_RefAmt) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Comp_Code) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Loca_Code) & ""
            ' The detail row is timestamped by the server separately, so its Ts can differ
            ' slightly from the master row's.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            Return re

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function


    ''' <summary>
    ''' This Function is to call for get Insert Query for Outstanding Master Table
    ''' </summary>

    ''' <returns>Return Insert Query as String</returns>
    ''' <remarks></remarks>
    Private Function GetSql_Out() As String
        ' Returns only the table name and column list; the caller appends " values (" plus the
        ' values and the closing parenthesis. This column order is the contract that
        ' Insert_Outstanding's value list follows.
        Sql_InsertQuery = "Insert into Out_Customer" 'Query for Outsatnding table
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Out_Cust_Code, Out_Tran_Type, Out_Date, Out_No, Out_Seq_No"
        Sql_InsertQuery += ", Out_Amt, Out_Ref_Date, Out_Ref_No, Out_Ref_Amt"
        Sql_InsertQuery += ", Out_Paym_Type, Out_Paym_Ref_Dt, Out_Paym_Ref_No"
        Sql_InsertQuery += ", Out_Paym_Ref_Name, Out_Book_Type"
        ' Out_AccVouc_No sits between location and user, which is why Insert_Outstanding writes
        ' its fixed 0 at that position.
        Sql_InsertQuery += ", Out_Comp, Out_Loca, Out_AccVouc_No"
        Sql_InsertQuery += ", User_Id, Ctr_Code, Out_Dis_Amt"
        Sql_InsertQuery += ", Ts)"

        GetSql_Out = Sql_InsertQuery
    End Function


    ''' <summary>
    ''' This Function is to call for get Insert Query for Outstanding Detail Table
    ''' </summary>

    ''' <returns>Return Insert Query as String</returns>
    ''' <remarks></remarks>
    Private Function GetSql_Out_Dtl() As String
        ' Nine columns, matched one for one by the values in Insert_Outstanding_Dtl; Out_Tran_No
        ' takes the entry's own number.
        Sql_InsertQuery = "Insert into Out_Customer_Dtl" 'Query for Outsatnding Dtl table
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Out_Cust_Code, Out_Tran_Type, Out_Tran_No"
        Sql_InsertQuery += ", Out_Ref_Type, Out_Ref_No, Out_Ref_Amt"
        Sql_InsertQuery += ", Out_Comp, Out_Loca"
        Sql_InsertQuery += ", Ts)"

        GetSql_Out_Dtl = Sql_InsertQuery
    End Function

End Class

''' <summary>
''' Distributor counterpart of the customer class, keyed by distributor code, with a settable
''' account voucher number, a text reference number and a separate group of cheque fields used only
''' by Insert_NEFT_Chq_book_Dtl.
''' </summary>
Public Class Cls_Out_Distributor
#Region "InValid Variable"
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String
#End Region
#Region "Property Declare"
    Private Prop_Out_Dist_Code As Integer

    Private Prop_Out_Tran_Type As Integer
    Private Prop_Out_Date As Date
    Private Prop_Out_No As Long
    Private Prop_Out_Seq_No As Long
    Private Prop_Out_Amt As Double
    ''' <summary>
    ''' Written into the Out_Dis_Amt column directly after the amount, which is an earlier position
    ''' than in the customer statement.
    ''' </summary>
    Private Prop_Out_Dis_Amt As Double

    Private Prop_Out_RefTranType As Integer
    Private Prop_Out_RefDt As Date
    ''' <summary>
    ''' Text rather than a number: the master row writes it quoted with quotes doubled, while the
    ''' detail row passes it through Val.
    ''' </summary>
    Private Prop_Out_RefNo As String
    Private Prop_Out_RefAmt As Double

    Private Prop_Out_Paym_Type As Integer
    Private Prop_Out_Paym_RefNo As String
    Private Prop_Out_Paym_RefDt As Date
    Private Prop_Out_Paym_RefName As String

    Private Prop_Out_BookType As Integer
    ''' <summary>
    ''' Defaults to 0 and fills the Out_AccVouc_No column of the master row.
    ''' </summary>
    Private Prop_Out_Account_No As Integer = 0

    Private Prop_Out_Comp_Code As Integer = 1
    Private Prop_Out_Loca_Code As Integer = 1
    Private Prop_Out_User_ID As String
    Private Prop_Out_Ctr_Code As String
    Private Prop_Out_Insert_Dtl As Boolean = True

    ''' <summary>
    ''' These cheque fields are read only by Insert_NEFT_Chq_book_Dtl; the outstanding inserts
    ''' ignore them.
    ''' </summary>
    Private Prop_chq_Ledger_code As Integer
    Private Prop_Chq_Book_No As Integer
    Private Prop_Chq_No As String
    Private Prop_Chq_Date As Date
    Private Prop_Chq_vouch_No As Integer
    Private Prop_Chq_Status As Integer
    Private Prop_Chq_Amt As Double
#End Region
#Region "Property Defined"

    Public Property Purc_Out_Dist_Code() As Integer
        Get
            Return Prop_Out_Dist_Code
        End Get
        Set(ByVal value As Integer)

            Prop_Out_Dist_Code = value
        End Set
    End Property


    Public Property Purc_Out_Tran_Type() As Integer
        Get
            Return Prop_Out_Tran_Type
        End Get
        Set(ByVal value As Integer)

            Prop_Out_Tran_Type = value
        End Set
    End Property


    Public Property Purc_Out_Date() As Date
        Get
            Return Prop_Out_Date
        End Get
        Set(ByVal value As Date)

            Prop_Out_Date = value
        End Set
    End Property


    Public Property Purc_Out_No() As Long
        Get
            Return Prop_Out_No
        End Get
        Set(ByVal value As Long)

            Prop_Out_No = value
        End Set
    End Property


    Public Property Purc_Out_Seq_No() As Long
        Get
            Return Prop_Out_Seq_No
        End Get
        Set(ByVal value As Long)

            Prop_Out_Seq_No = value
        End Set
    End Property


    Public Property Purc_Out_Amt() As Double
        Get
            Return Prop_Out_Amt
        End Get
        Set(ByVal value As Double)

            Prop_Out_Amt = value
        End Set
    End Property

    Public Property Purc_Out_Dis_Amt() As Double
        Get
            Return Prop_Out_Dis_Amt
        End Get
        Set(ByVal value As Double)

            Prop_Out_Dis_Amt = value
        End Set
    End Property

    Public Property Purc_Out_RefTranType() As Integer
        Get
            Return Prop_Out_RefTranType
        End Get
        Set(ByVal value As Integer)

            Prop_Out_RefTranType = value
        End Set
    End Property


    Public Property Purc_Out_RefDt() As Date
        Get
            Return Prop_Out_RefDt
        End Get
        Set(ByVal value As Date)

            Prop_Out_RefDt = value
        End Set
    End Property


    ''' <summary>
    ''' Set this directly for a standalone detail call; Insert_Outstanding replaces it with the
    ''' entry number's text when the detail flag is on.
    ''' </summary>
    Public Property Purc_Out_RefNo() As String
        Get
            Return Prop_Out_RefNo
        End Get
        Set(ByVal value As String)

            Prop_Out_RefNo = value
        End Set
    End Property


    Public Property Purc_Out_RefAmt() As Double
        Get
            Return Prop_Out_RefAmt
        End Get
        Set(ByVal value As Double)

            Prop_Out_RefAmt = value
        End Set
    End Property

    Public Property Purc_Out_Paym_Type() As Integer
        Get
            Return Prop_Out_Paym_Type
        End Get
        Set(ByVal value As Integer)

            Prop_Out_Paym_Type = value
        End Set
    End Property


    Public Property Purc_Out_Paym_RefNo() As String
        Get
            Return Prop_Out_Paym_RefNo
        End Get
        Set(ByVal value As String)

            Prop_Out_Paym_RefNo = value
        End Set
    End Property


    Public Property Purc_Out_Paym_RefDt() As Date
        Get
            Return Prop_Out_Paym_RefDt
        End Get
        Set(ByVal value As Date)

            Prop_Out_Paym_RefDt = value
        End Set
    End Property


    Public Property Purc_Out_Paym_RefName() As String
        Get
            Return Prop_Out_Paym_RefName
        End Get
        Set(ByVal value As String)

            Prop_Out_Paym_RefName = value
        End Set
    End Property


    Public Property Purc_Out_BookType() As Integer
        Get
            Return Prop_Out_BookType
        End Get
        Set(ByVal value As Integer)

            Prop_Out_BookType = value
        End Set
    End Property

    ''' <summary>
    ''' Feeds Out_AccVouc_No in the master row; unlike the customer class, the value here can be
    ''' set.
    ''' </summary>
    Public Property Purc_Out_Account_No() As Integer
        Get
            Return Prop_Out_Account_No
        End Get
        Set(ByVal value As Integer)

            Prop_Out_Account_No = value
        End Set
    End Property


    Public Property Purc_Out_Comp_Code() As Integer
        Get
            Return Prop_Out_Comp_Code
        End Get
        Set(ByVal value As Integer)

            Prop_Out_Comp_Code = value
        End Set
    End Property


    Public Property Purc_Out_Loca_Code() As Integer
        Get
            Return Prop_Out_Loca_Code
        End Get
        Set(ByVal value As Integer)

            Prop_Out_Loca_Code = value
        End Set
    End Property


    Public Property Purc_Out_User_ID() As String
        Get
            Return Prop_Out_User_ID
        End Get
        Set(ByVal value As String)

            Prop_Out_User_ID = value
        End Set
    End Property


    Public Property Purc_Out_Ctr_Code() As String
        Get
            Return Prop_Out_Ctr_Code
        End Get
        Set(ByVal value As String)

            Prop_Out_Ctr_Code = value
        End Set
    End Property


    Public Property Purc_Out_Insert_Dtl() As Boolean
        Get
            Return Prop_Out_Insert_Dtl
        End Get
        Set(ByVal value As Boolean)

            Prop_Out_Insert_Dtl = value
        End Set
    End Property


    ''' <summary>
    ''' Cheque ledger code, written as the first value of the cheque-book row.
    ''' </summary>
    Public Property Purc_Out_Chq_Ledger() As Integer
        Get
            Return Prop_chq_Ledger_code
        End Get
        Set(ByVal value As Integer)

            Prop_chq_Ledger_code = value
        End Set
    End Property


    Public Property Purc_Out_Chq_book() As Integer
        Get
            Return Prop_Chq_Book_No
        End Get
        Set(ByVal value As Integer)

            Prop_Chq_Book_No = value
        End Set
    End Property


    Public Property Purc_Out_Chq_No() As String
        Get
            Return Prop_Chq_No
        End Get
        Set(ByVal value As String)

            Prop_Chq_No = value
        End Set
    End Property

    Public Property Purc_Out_chq_Date() As Date
        Get
            Return Prop_Chq_Date
        End Get
        Set(ByVal value As Date)

            Prop_Chq_Date = value
        End Set
    End Property


    Public Property Purc_Out_Chq_vouch_No() As Integer
        Get
            Return Prop_Chq_vouch_No
        End Get
        Set(ByVal value As Integer)

            Prop_Chq_vouch_No = value
        End Set
    End Property


    Public Property Purc_Out_Chq_Status() As Integer
        Get
            Return Prop_Chq_Status
        End Get
        Set(ByVal value As Integer)

            Prop_Chq_Status = value
        End Set
    End Property


    Public Property Purc_Out_Chq_Amt() As Double
        Get
            Return Prop_Chq_Amt
        End Get
        Set(ByVal value As Double)

            Prop_Chq_Amt = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' This Function is to call for insert Outstanding Record in to Outstanding Table
    ''' </summary>
    ''' <param name="Con_Tran">Current Connection</param>
    ''' <returns>Return Error Message as string </returns>
    ''' <remarks></remarks>
    Public Function Insert_Outstanding(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim re As String = String.Empty

        Try

            Sql_FullQuery = GetSql_Out()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Out_Dist_Code) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Tran_Type) & ""
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Out_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Out_No) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Seq_No) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Amt) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Dis_Amt) & ""
            ' The date goes in as invariant text, the same as the other date values. A Date property
            ' never set is sent as the year-1 default.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Out_RefDt) & "'"
            ' The text reference number gets its quotes doubled like the other string values.
            Sql_FullQuery += ", '" & Replace(Prop_Out_RefNo, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Out_RefAmt) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Paym_Type) & ""
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Out_Paym_RefDt) & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Out_Paym_RefNo, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Out_Paym_RefName, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Out_BookType) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Comp_Code) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Loca_Code) & ""
            ' The account number fills the Out_AccVouc_No position in the column list.
            Sql_FullQuery += ", " & Val(Prop_Out_Account_No) & ""
            Sql_FullQuery += ", '" & Replace(Prop_Out_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Out_Ctr_Code, "'", "''") & "'"
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            If Prop_Out_Insert_Dtl Then
                Prop_Out_RefTranType = Prop_Out_Tran_Type
                ' Assigning the Long entry number to the String field stores its digits as text,
                ' for example 1045 becomes "1045".
                Prop_Out_RefNo = Prop_Out_No
                Prop_Out_RefAmt = Prop_Out_Amt
                ' As in the customer class, a failure inside the detail insert comes back as the
                ' returned text after the master row has already been executed.
                re = Insert_Outstanding_Dtl(Con_Tran)
            End If

            Return re

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' This Function is to call for insert Outstanding Detail Record in to Outstanding_Dtl Table
    ''' </summary>
    ''' <param name="Con_Tran">Current Connection</param>
    ''' <returns>Return Error Message as string</returns>
    ''' <remarks></remarks>
    Public Function Insert_Outstanding_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim re As String = String.Empty

        Try

            Sql_FullQuery = GetSql_Out_Dtl()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Out_Dist_Code) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Tran_Type) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_No) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_RefTranType) & ""
            ' Val reads only the leading numeric part of the text reference: "1045" gives 1045,
            ' and text with no leading digits gives 0.
            Sql_FullQuery += ", " & Val(Prop_Out_RefNo) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_RefAmt) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Comp_Code) & ""
            Sql_FullQuery += ", " & Val(Prop_Out_Loca_Code) & ""
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            Return re

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' This Function is to call for insert Cheque / NEFT Record in to Cheque Book Detail Table
    ''' </summary>
    ''' <param name="Con_Tran">Current Connection</param>
    ''' <param name="Chq_Party">Party Code</param>
    ''' <returns>Return Error Message as string</returns>
    ''' <remarks></remarks>
    Public Function Insert_NEFT_Chq_book_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection, ByVal Chq_Party As Integer) As String
        ' Empty on success; set only through the Catch.
        Dim re As String = String.Empty

        Try

            ' Independent of the outstanding inserts: it reads only the cheque fields and the
            ' party code passed in and changes no field, so it can run before or after
            ' Insert_Outstanding on the same instance.
            Sql_FullQuery = GetSql_ChqBook_Dtl()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_chq_Ledger_code) & ""
            Sql_FullQuery += ", " & Val(Prop_Chq_Book_No) & ""
            ' Leading and trailing spaces are trimmed from the cheque number before quotes are
            ' doubled, so " 000123 " is written as '000123'.
            Sql_FullQuery += ", '" & Replace(Trim(Prop_Chq_No), "'", "''") & "'"
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Chq_Date) & "'"
            ' The clear date and the remarks columns are written as empty string literals; no
            ' property supplies them.
            Sql_FullQuery += ", ''"
            ' The cheque amount goes in unquoted through Val, like the other amounts.
            Sql_FullQuery += ", " & Val(Prop_Chq_Amt) & "" & ""
            Sql_FullQuery += ", ''"
            Sql_FullQuery += ", " & Val(Prop_Chq_vouch_No) & ""
            Sql_FullQuery += ", " & Val(Prop_Chq_Status) & ""
            ' The party code comes from the parameter, not from a field, so each call can name a
            ' different party.
            Sql_FullQuery += ", " & Val(Chq_Party) & ""
            ' The bounce amount always starts at 0 for a new cheque row.
            Sql_FullQuery += ", 0"
            ' The server time from getdate() fills the Ts column, the last of the twelve.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)


            Return re

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' This Function is to call for get Insert Query for Outstanding Master Table
    ''' </summary>

    ''' <returns>Return Insert Query as String</returns>
    ''' <remarks></remarks>
    Private Function GetSql_Out() As String
        ' Returns the distributor master table name and its 21 columns; Insert_Outstanding writes
        ' values in this exact order.
        Sql_InsertQuery = "Insert into Out_Distributor" 'Query for Outsatnding table
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Out_Dist_Code, Out_Tran_Type, Out_Date, Out_No, Out_Seq_No"
        Sql_InsertQuery += ", Out_Amt, Out_Dis_Amt, Out_Ref_Date, Out_Ref_No, Out_Ref_Amt"
        Sql_InsertQuery += ", Out_Paym_Type, Out_Paym_Ref_Dt, Out_Paym_Ref_No"
        Sql_InsertQuery += ", Out_Paym_Ref_Name, Out_Book_Type"
        Sql_InsertQuery += ", Out_Comp, Out_Loca"
        Sql_InsertQuery += ", Out_AccVouc_No"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"

        GetSql_Out = Sql_InsertQuery
    End Function


    ''' <summary>
    ''' This Function is to call for get Insert Query for Outstanding Detail Table
    ''' </summary>

    ''' <returns>Return Insert Query as String</returns>
    ''' <remarks></remarks>
    Private Function GetSql_Out_Dtl() As String
        ' Nine detail columns, matched one for one by Insert_Outstanding_Dtl.
        Sql_InsertQuery = "Insert into Out_Distributor_Dtl" 'Query for Outsatnding Dtl table
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Out_Dist_Code, Out_Tran_Type, Out_Tran_No"
        Sql_InsertQuery += ", Out_Ref_Type, Out_Ref_No, Out_Ref_Amt"
        Sql_InsertQuery += ", Out_Comp, Out_Loca"
        Sql_InsertQuery += ", Ts)"

        GetSql_Out_Dtl = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Returns the cheque-book detail column list, twelve columns in the order
    ''' Insert_NEFT_Chq_book_Dtl writes its values.
    ''' </summary>
    Private Function GetSql_ChqBook_Dtl() As String
        Sql_InsertQuery = "Insert Into Tran_ChqBook_Dtl"
        Sql_InsertQuery += "("
        Sql_InsertQuery += "Chq_Ledger,Chq_Book_No,Chq_No,Chq_Date,"
        Sql_InsertQuery += "Chq_Clear_Date,Chq_Amt,Chq_Remarks,"
        Sql_InsertQuery += "Chq_Vouch_No,Chq_Status,Chq_Party_code,Chq_Bounce_Amt"
        Sql_InsertQuery += ", Ts)"

        GetSql_ChqBook_Dtl = Sql_InsertQuery
    End Function
End Class
