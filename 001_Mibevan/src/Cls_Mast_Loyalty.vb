' Saves loyalty-program setup and customer loyalty activity to the database. It builds SQL
' statement text from the values held in its properties and runs it through the
' ZendeNo.ClsConnection passed to each call. A caller fills one group of properties (program
' header, program row, customer totals or customer transaction line) and then calls the matching
' Insert, Update, Delete or Find method. Each Private GetSql_ helper supplies the column list, and
' its Insert method follows that list with values in the same order. Each Public method catches
' its own exceptions and returns an empty string on success or the exception message on failure;
' Find_LoylatyPrg_Tran_Head treats a non-empty result from its nested calls as an error.
Imports System.Data.SqlClient

''' <summary>
''' Each instance holds one set of values. Each method reads only its own property group, except
''' that the gift and salesman-commission inserts reuse the program-row fields.
''' </summary>
Public Class Cls_Mast_Loyalty

    ''' <summary>
    ''' Holds the column-list prefix of an INSERT and is rebuilt by whichever GetSql_ helper ran
    ''' last. Its value is only used through that helper's return value.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    ''' <summary>
    ''' Holds the statement being built. Every method starts by reassigning it, so a nested call, as
    ''' in Find_LoylatyPrg_Tran_Head or the header saves, replaces whatever the outer method had put
    ''' here.
    ''' </summary>
    Dim Sql_FullQuery As String

    ''' <summary>
    ''' These are the program header values that the header insert and update write to
    ''' Mast_LoyaltyPrg. Prop_Mst_Head_Code is also the row key in the update and the one code
    ''' spared by Update_LoylatyPrg_Mast_Inactive.
    ''' </summary>
    Private Prop_Mst_Head_Code As Long
    Private Prop_Mst_Head_User_ID As String
    Private Prop_Mst_Head_Name As String
    Private Prop_Mst_Head_Type As Integer
    Private Prop_Mst_Head_From_Dt As Date
    Private Prop_Mst_Head_To_Dt As Date
    Private Prop_Mst_Head_Recurring_Month As Integer
    Private Prop_Mst_Head_Redeem_Min_Balance As Double
    Private Prop_Mst_Head_Redeem_Eligible As Double
    Private Prop_Mst_Head_Redeem_Notify As Double
    ''' <summary>
    ''' Only a value of 1, after Val, makes the header saves set the other programs to status 0. Any
    ''' other value leaves them unchanged.
    ''' </summary>
    Private Prop_Mst_Head_Status As Integer

    ''' <summary>
    ''' These are the program-row values. The detail, gift and salesman-commission inserts and both
    ''' Mast delete methods all read this one group, so it has to be set again before each row is
    ''' written.
    ''' </summary>
    Private Prop_Mst_Dtl_Code As Long
    Private Prop_Mst_Dtl_Type As Integer
    Private Prop_Mst_Dtl_Sno As Integer
    Private Prop_Mst_Dtl_Start_Value As Double
    Private Prop_Mst_Dtl_End_Value As Double
    Private Prop_Mst_Dtl_Each_Value As Double
    ''' <summary>
    ''' Written as LoyPrg_Offer_Value for program rows and as SalesMan_Comm_Perc for commission
    ''' rows.
    ''' </summary>
    Private Prop_Mst_Dtl_Offer_Value As Double
    Private Prop_Mst_Dtl_Prv_Value As Double
    ''' <summary>
    ''' Only the gift insert reads this field; the program-row insert does not write it.
    ''' </summary>
    Private Prop_Mst_Dtl_Gift As String

    ''' <summary>
    ''' These are the customer running totals for one program, keyed by the pair of
    ''' Prop_Tran_Head_Code and Prop_Tran_Head_Cust_Code.
    ''' </summary>
    Private Prop_Tran_Head_Code As Long
    Private Prop_Tran_Head_Cust_Code As Long
    ''' <summary>
    ''' When the update path runs, this amount and the points below are added to the stored totals;
    ''' they do not replace them.
    ''' </summary>
    Private Prop_Tran_Head_Amount As Double
    Private Prop_Tran_Head_Points As Double
    Private Prop_Tran_Head_From_Date As Date
    Private Prop_Tran_Head_To_Date As Date
    Private Prop_Tran_Head_Redeem_Date As Date
    Private Prop_Tran_Head_Redeem_No As Long
    ''' <summary>
    ''' A blank or whitespace-only gift tells Update_LoylatyPrg_Tran_Head to leave the stored
    ''' redemption columns as they are.
    ''' </summary>
    Private Prop_Tran_Head_Redeem_Gift As String

    ''' <summary>
    ''' These are the values of one customer transaction line for Tran_LoyaltyPrg_Dtl. Every value
    ''' is stored as given; no total or balance is worked out in this class.
    ''' </summary>
    Private Prop_Tran_Dtl_Code As Long
    Private Prop_Tran_Dtl_Cust_Code As Long
    Private Prop_Tran_Dtl_Tran_Type As Integer
    Private Prop_Tran_Dtl_Tran_Dt As Date
    Private Prop_Tran_Dtl_Tran_No As Long
    Private Prop_Tran_Dtl_Tran_RefNo As String
    Private Prop_Tran_Dtl_Amt As Double
    Private Prop_Tran_Dtl_Points As Double
    Private Prop_Tran_Dtl_BalAmt As Double


    ''' <summary>
    ''' Each property is a plain pass-through to its Prop_ field with no checks; values are only
    ''' tested when a save method reads them.
    ''' </summary>
    Public Property LoyPrg_Mst_Head_Code() As Long
        Get
            Return Prop_Mst_Head_Code
        End Get
        Set(ByVal value As Long)
            Prop_Mst_Head_Code = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Head_User_ID() As String
        Get
            Return Prop_Mst_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Mst_Head_User_ID = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Head_Name() As String
        Get
            Return Prop_Mst_Head_Name
        End Get
        Set(ByVal value As String)
            Prop_Mst_Head_Name = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Head_Type() As Integer
        Get
            Return Prop_Mst_Head_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Mst_Head_Type = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Head_From_Dt() As Date
        Get
            Return Prop_Mst_Head_From_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Mst_Head_From_Dt = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Head_To_Dt() As Date
        Get
            Return Prop_Mst_Head_To_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Mst_Head_To_Dt = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Head_Recurring_Month() As Integer
        Get
            Return Prop_Mst_Head_Recurring_Month
        End Get
        Set(ByVal value As Integer)
            Prop_Mst_Head_Recurring_Month = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Head_Redeem_Min_Balance() As Double
        Get
            Return Prop_Mst_Head_Redeem_Min_Balance
        End Get
        Set(ByVal value As Double)
            Prop_Mst_Head_Redeem_Min_Balance = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Head_Redeem_Eligible() As Double
        Get
            Return Prop_Mst_Head_Redeem_Eligible
        End Get
        Set(ByVal value As Double)
            Prop_Mst_Head_Redeem_Eligible = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Head_Redeem_Notify() As Double
        Get
            Return Prop_Mst_Head_Redeem_Notify
        End Get
        Set(ByVal value As Double)
            Prop_Mst_Head_Redeem_Notify = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Head_Status() As Integer
        Get
            Return Prop_Mst_Head_Status
        End Get
        Set(ByVal value As Integer)
            Prop_Mst_Head_Status = value
        End Set
    End Property

    ''' <summary>
    ''' These program-row properties also supply the gift rows and the salesman-commission rows.
    ''' </summary>
    Public Property LoyPrg_Mst_Dtl_Code() As Long
        Get
            Return Prop_Mst_Dtl_Code
        End Get
        Set(ByVal value As Long)
            Prop_Mst_Dtl_Code = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Dtl_Type() As Integer
        Get
            Return Prop_Mst_Dtl_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Mst_Dtl_Type = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Dtl_Sno() As Integer
        Get
            Return Prop_Mst_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Mst_Dtl_Sno = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Dtl_Start_Value() As Double
        Get
            Return Prop_Mst_Dtl_Start_Value
        End Get
        Set(ByVal value As Double)
            Prop_Mst_Dtl_Start_Value = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Dtl_End_Value() As Double
        Get
            Return Prop_Mst_Dtl_End_Value
        End Get
        Set(ByVal value As Double)
            Prop_Mst_Dtl_End_Value = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Dtl_Each_Value() As Double
        Get
            Return Prop_Mst_Dtl_Each_Value
        End Get
        Set(ByVal value As Double)
            Prop_Mst_Dtl_Each_Value = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Dtl_Offer_Value() As Double
        Get
            Return Prop_Mst_Dtl_Offer_Value
        End Get
        Set(ByVal value As Double)
            Prop_Mst_Dtl_Offer_Value = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Dtl_Prv_Value() As Double
        Get
            Return Prop_Mst_Dtl_Prv_Value
        End Get
        Set(ByVal value As Double)
            Prop_Mst_Dtl_Prv_Value = value
        End Set
    End Property
    Public Property LoyPrg_Mst_Dtl_Gift() As String
        Get
            Return Prop_Mst_Dtl_Gift
        End Get
        Set(ByVal value As String)
            Prop_Mst_Dtl_Gift = value
        End Set
    End Property

    ''' <summary>
    ''' The find, insert and update methods of Tran_LoyaltyPrg_Head read these customer-total
    ''' properties.
    ''' </summary>
    Public Property LoyPrg_Tran_Head_Code() As Long
        Get
            Return Prop_Tran_Head_Code
        End Get
        Set(ByVal value As Long)
            Prop_Tran_Head_Code = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Head_Cust_Code() As Long
        Get
            Return Prop_Tran_Head_Cust_Code
        End Get
        Set(ByVal value As Long)
            Prop_Tran_Head_Cust_Code = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Head_Amount() As Double
        Get
            Return Prop_Tran_Head_Amount
        End Get
        Set(ByVal value As Double)
            Prop_Tran_Head_Amount = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Head_Points() As Double
        Get
            Return Prop_Tran_Head_Points
        End Get
        Set(ByVal value As Double)
            Prop_Tran_Head_Points = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Head_From_Date() As Date
        Get
            Return Prop_Tran_Head_From_Date
        End Get
        Set(ByVal value As Date)
            Prop_Tran_Head_From_Date = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Head_To_Date() As Date
        Get
            Return Prop_Tran_Head_To_Date
        End Get
        Set(ByVal value As Date)
            Prop_Tran_Head_To_Date = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Head_Redeem_Date() As Date
        Get
            Return Prop_Tran_Head_Redeem_Date
        End Get
        Set(ByVal value As Date)
            Prop_Tran_Head_Redeem_Date = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Head_Redeem_No() As Long
        Get
            Return Prop_Tran_Head_Redeem_No
        End Get
        Set(ByVal value As Long)
            Prop_Tran_Head_Redeem_No = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Head_Redeem_Gift() As String
        Get
            Return Prop_Tran_Head_Redeem_Gift
        End Get
        Set(ByVal value As String)
            Prop_Tran_Head_Redeem_Gift = value
        End Set
    End Property

    ''' <summary>
    ''' Only Insert_LoylatyPrg_Tran_Detail reads these transaction-line properties.
    ''' </summary>
    Public Property LoyPrg_Tran_Dtl_Code() As Long
        Get
            Return Prop_Tran_Dtl_Code
        End Get
        Set(ByVal value As Long)
            Prop_Tran_Dtl_Code = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Dtl_Cust_Code() As Long
        Get
            Return Prop_Tran_Dtl_Cust_Code
        End Get
        Set(ByVal value As Long)
            Prop_Tran_Dtl_Cust_Code = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Dtl_Tran_Type() As Integer
        Get
            Return Prop_Tran_Dtl_Tran_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Tran_Dtl_Tran_Type = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Dtl_Tran_Dt() As Date
        Get
            Return Prop_Tran_Dtl_Tran_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Tran_Dtl_Tran_Dt = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Dtl_Tran_No() As Long
        Get
            Return Prop_Tran_Dtl_Tran_No
        End Get
        Set(ByVal value As Long)
            Prop_Tran_Dtl_Tran_No = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Dtl_Tran_RefNo() As String
        Get
            Return Prop_Tran_Dtl_Tran_RefNo
        End Get
        Set(ByVal value As String)
            Prop_Tran_Dtl_Tran_RefNo = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Dtl_Amt() As Double
        Get
            Return Prop_Tran_Dtl_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Tran_Dtl_Amt = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Dtl_Points() As Double
        Get
            Return Prop_Tran_Dtl_Points
        End Get
        Set(ByVal value As Double)
            Prop_Tran_Dtl_Points = value
        End Set
    End Property
    Public Property LoyPrg_Tran_Dtl_BalAmt() As Double
        Get
            Return Prop_Tran_Dtl_BalAmt
        End Get
        Set(ByVal value As Double)
            Prop_Tran_Dtl_BalAmt = value
        End Set
    End Property


    ''' <summary>
    ''' Adds a program header row and then calls Update_LoylatyPrg_Mast_Inactive, which sets every
    ''' other program to status 0 if this one is saved with status 1. If the insert throws, the
    ''' deactivation is skipped and the exception message is returned. Otherwise the result is
    ''' whatever the deactivation step returns.
    ''' </summary>
    Public Function Insert_LoylatyPrg_Mast_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' An empty string means success. The Catch puts the exception message here instead, so
        ' callers must check the returned string rather than expect an exception.
        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty

            ' The values must follow the column order of GetSql_LoyPrgMastHead: code, ID, name,
            ' type, from date, to date, recurring period, the three redeem values, status and Ts.
            Sql_FullQuery = GetSql_LoyPrgMastHead()

            Sql_FullQuery += " values "
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Mst_Head_Code)
            ' Text values are trimmed and each single quote is doubled so the value stays inside
            ' its SQL literal. For example, Gold's Club is written as 'Gold''s Club'.
            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Trim(Prop_Mst_Head_User_ID), "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Trim(Prop_Mst_Head_Name), "'", "''") & "'"
            ' Numbers pass through Val, which yields a Double, and are joined into the statement
            ' without quotes.
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Head_Type)
            ' Dates go in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery = Sql_FullQuery + ", '" & Sql_Date_Text(Prop_Mst_Head_From_Dt) & "'"
            Sql_FullQuery = Sql_FullQuery + ", '" & Sql_Date_Text(Prop_Mst_Head_To_Dt) & "'"

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Head_Recurring_Month)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Head_Redeem_Min_Balance)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Head_Redeem_Eligible)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Head_Redeem_Notify)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Head_Status)
            ' Ts takes the database server's current time from getdate(), not the client clock.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            ' The statement runs through the caller's connection object; this class opens and
            ' closes nothing itself.
            Con_Tran.Execute(Sql_FullQuery)


            ' This line is reached only after the insert succeeded, because an exception above
            ' jumps straight to the Catch.
            Msg_str = Update_LoylatyPrg_Mast_Inactive(Con_Tran)

            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Returns only the column list of the insert; Insert_LoylatyPrg_Mast_Header appends the
    ''' values. A column added here needs a value added in the same position there.
    ''' </summary>
    Private Function GetSql_LoyPrgMastHead() As String
        'Auto generate insert query

        Sql_InsertQuery = "Insert into Mast_LoyaltyPrg "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " LoyPrg_Code, LoyPrg_ID, LoyPrg_Name"
        Sql_InsertQuery += ", LoyPrg_Type, LoyPrg_From_Date, LoyPrg_To_Date"

        Sql_InsertQuery += ", LoyPrg_Rec_Period"

        Sql_InsertQuery += ", LoyPrg_Redeem_Min_Balance, LoyPrg_Redeem_Eligble, LoyPrg_Redeem_Notify"

        Sql_InsertQuery += ", LoyPrg_Status"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Rewrites every header column of the row whose LoyPrg_Code equals Prop_Mst_Head_Code, so all
    ''' header properties must be set, not only the changed ones. It then applies the same
    ''' single-active rule as the insert, again only if the update did not throw.
    ''' </summary>
    Public Function Update_LoylatyPrg_Mast_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty

            Sql_FullQuery = "Update Mast_LoyaltyPrg Set"
            Sql_FullQuery = Sql_FullQuery + " LoyPrg_ID = '" & Replace(Trim(Prop_Mst_Head_User_ID), "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery + ", LoyPrg_Name = '" & Replace(Trim(Prop_Mst_Head_Name), "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery + ", LoyPrg_Type = " & Val(Prop_Mst_Head_Type)
            Sql_FullQuery = Sql_FullQuery + ", LoyPrg_From_Date = '" & Sql_Date_Text(Prop_Mst_Head_From_Dt) & "'"
            Sql_FullQuery = Sql_FullQuery + ", LoyPrg_To_Date = '" & Sql_Date_Text(Prop_Mst_Head_To_Dt) & "'"
            Sql_FullQuery = Sql_FullQuery + ", LoyPrg_Rec_Period = " & Val(Prop_Mst_Head_Recurring_Month)
            Sql_FullQuery = Sql_FullQuery + ", LoyPrg_Redeem_Min_Balance = " & Val(Prop_Mst_Head_Redeem_Min_Balance)
            Sql_FullQuery = Sql_FullQuery + ", LoyPrg_Redeem_Eligble = " & Val(Prop_Mst_Head_Redeem_Eligible)

            Sql_FullQuery = Sql_FullQuery + ", LoyPrg_Redeem_Notify = " & Val(Prop_Mst_Head_Redeem_Notify)

            Sql_FullQuery = Sql_FullQuery + ", LoyPrg_Status = " & Val(Prop_Mst_Head_Status)
            Sql_FullQuery += ", Ts = getdate()"

            ' The code is used only as the key and is not itself changed.
            Sql_FullQuery = Sql_FullQuery + " where LoyPrg_Code = " & Val(Prop_Mst_Head_Code)

            Con_Tran.Execute(Sql_FullQuery)


            Msg_str = Update_LoylatyPrg_Mast_Inactive(Con_Tran)

            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' When Prop_Mst_Head_Status is 1, sets every Mast_LoyaltyPrg row with a different code to
    ''' status 0. For example, saving program 7 with status 1 turns off programs 3 and 5. Saving it
    ''' with status 0 runs no statement and returns an empty string.
    ''' </summary>
    Public Function Update_LoylatyPrg_Mast_Inactive(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty

            ' Val compares the status as a number, so any other value, including 0 and 2, skips
            ' the statement.
            If Val(Prop_Mst_Head_Status) = 1 Then
                Sql_FullQuery = "Update Mast_LoyaltyPrg Set"
                Sql_FullQuery += " LoyPrg_Status = 0"
                ' Excluding the current code keeps the status that the header save just wrote for
                ' this program.
                Sql_FullQuery = Sql_FullQuery + " where LoyPrg_Code <> " & Val(Prop_Mst_Head_Code)

                Con_Tran.Execute(Sql_FullQuery)
            End If

            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Writes one program row. Prop_Mst_Dtl_Gift is not part of this insert; gift text goes through
    ''' Insert_LoylatyPrg_Mast_Gift.
    ''' </summary>
    Public Function Insert_LoylatyPrg_Mast_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty


            ' The values must match GetSql_LoyPrgMastDtl in order: code, type, Sno, start, end,
            ' each, offer, previous value and Ts.
            Sql_FullQuery = GetSql_LoyPrgMastDtl()

            Sql_FullQuery += " values "
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Mst_Dtl_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Type)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Sno)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Start_Value)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_End_Value)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Each_Value)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Offer_Value)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Prv_Value)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)
            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try


        Return functionReturnValue

    End Function
    ''' <summary>
    ''' Column list for program rows; it must stay in step with the values list in
    ''' Insert_LoylatyPrg_Mast_Detail.
    ''' </summary>
    Private Function GetSql_LoyPrgMastDtl() As String
        'Auto generate insert query

        Sql_InsertQuery = "Insert into Mast_LoyaltyPrg_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " LoyPrg_Code, LoyPrg_Type, LoyPrg_Sno"
        Sql_InsertQuery += ", LoyPrg_Start_Value, LoyPrg_End_Value"
        Sql_InsertQuery += ", LoyPrg_Each_Value, LoyPrg_Offer_Value"

        Sql_InsertQuery += ", LoyPrg_Prv_Value"

        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Writes one gift row for a value range of a program. It takes the code, Sno and range from
    ''' the program-row properties and the gift text from Prop_Mst_Dtl_Gift. The type, each, offer
    ''' and previous values are not written.
    ''' </summary>
    Public Function Insert_LoylatyPrg_Mast_Gift(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty

            Sql_FullQuery = GetSql_LoyPrgMastGift()

            Sql_FullQuery += " values "
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Mst_Dtl_Code)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Sno)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Start_Value)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_End_Value)

            ' Unlike the numeric fields, the gift text is trimmed and quote-doubled. An unset gift
            ' ends up as the empty literal ''.
            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Trim(Prop_Mst_Dtl_Gift), "'", "''") & "'"

            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)
            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Column list for gift rows, which Insert_LoylatyPrg_Mast_Gift matches in order.
    ''' </summary>
    Private Function GetSql_LoyPrgMastGift() As String
        'Auto generate insert query

        Sql_InsertQuery = "Insert into Mast_LoyaltyPrg_Gift "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " LoyPrg_Code, LoyPrg_Sno"
        Sql_InsertQuery += ", LoyPrg_Start_Value, LoyPrg_End_Value"
        Sql_InsertQuery += ", LoyPrg_Gift"

        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Removes every program row for Prop_Mst_Dtl_Code in one statement, not a single Sno, so any
    ''' rows to keep have to be written again with Insert_LoylatyPrg_Mast_Detail. The key comes from
    ''' the row group, not from Prop_Mst_Head_Code, so Prop_Mst_Dtl_Code must be set before the
    ''' call.
    ''' </summary>
    Public Function Delete_LoylatyPrg_Mast_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty

            Sql_FullQuery = "Delete from Mast_LoyaltyPrg_Dtl "
            Sql_FullQuery = Sql_FullQuery + " where LoyPrg_Code = " & Val(Prop_Mst_Dtl_Code)

            Con_Tran.Execute(Sql_FullQuery)

            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Works like the detail delete but on Mast_LoyaltyPrg_Gift: all gift rows of Prop_Mst_Dtl_Code
    ''' are removed, whatever their Sno or range.
    ''' </summary>
    Public Function Delete_LoylatyPrg_Mast_Gift(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty

            Sql_FullQuery = "Delete from Mast_LoyaltyPrg_Gift "
            Sql_FullQuery = Sql_FullQuery + " where LoyPrg_Code = " & Val(Prop_Mst_Dtl_Code)

            Con_Tran.Execute(Sql_FullQuery)

            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try
        Return functionReturnValue
    End Function


    ''' <summary>
    ''' Inserts or updates the customer totals row for the pair of Prop_Tran_Head_Code and
    ''' Prop_Tran_Head_Cust_Code. A lookup result of 0 leads to Insert_LoylatyPrg_Tran_Head. Any
    ''' other value leads to Update_LoylatyPrg_Tran_Head, which adds the amount and points to the
    ''' stored totals.
    ''' </summary>
    Public Function Find_LoylatyPrg_Tran_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty

            Sql_FullQuery = "Select LoyPrg_Code from Tran_LoyaltyPrg_Head"
            Sql_FullQuery = Sql_FullQuery + " Where LoyPrg_Code = " & Val(Prop_Tran_Head_Code)
            Sql_FullQuery = Sql_FullQuery + " and LoyPrg_Cust_Code = " & Val(Prop_Tran_Head_Cust_Code)

            Dim Result As Long = 0
            ' Only whether the result is zero is used; the selected code itself is not needed
            ' afterwards.
            Result = Con_Tran.GetValue(Sql_FullQuery)

            ' The selected column is the program code, so a program whose code is 0 also takes the
            ' insert path here.
            If Result = 0 Then
                Msg_str = Insert_LoylatyPrg_Tran_Head(Con_Tran)
                ' The nested call reports its error as text. Throwing it sends it through this
                ' method's Catch, so the caller gets the same message back.
                If Msg_str <> String.Empty Then Throw New Exception(Msg_str)
            Else
                Msg_str = Update_LoylatyPrg_Tran_Head(Con_Tran)
                If Msg_str <> String.Empty Then Throw New Exception(Msg_str)
            End If

            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Starts a customer totals row: the given amount and points become the first totals, and the
    ''' outlet amount and points columns start at 0. The redemption date, number and gift are
    ''' written as given, even when no redemption has happened.
    ''' </summary>
    Public Function Insert_LoylatyPrg_Tran_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty

            ' The values must match GetSql_LoyPrgTranHead in order, including the two literal
            ' zeros for the outlet columns.
            Sql_FullQuery = GetSql_LoyPrgTranHead()

            Sql_FullQuery += " values "
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Tran_Head_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Tran_Head_Cust_Code)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Tran_Head_Amount)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Tran_Head_Points)

            Sql_FullQuery = Sql_FullQuery + ", " & 0
            Sql_FullQuery = Sql_FullQuery + ", " & 0

            ' These dates go in as invariant text too.
            Sql_FullQuery = Sql_FullQuery + ", '" & Sql_Date_Text(Prop_Tran_Head_From_Date) & "'"
            Sql_FullQuery = Sql_FullQuery + ", '" & Sql_Date_Text(Prop_Tran_Head_To_Date) & "'"

            Sql_FullQuery = Sql_FullQuery + ", '" & Sql_Date_Text(Prop_Tran_Head_Redeem_Date) & "'"
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Tran_Head_Redeem_No)

            ' The gift has its quotes doubled but, unlike the header text fields, it is not
            ' trimmed.
            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Prop_Tran_Head_Redeem_Gift, "'", "''") & "'"

            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Column list for the customer totals row, which Insert_LoylatyPrg_Tran_Head matches in order.
    ''' </summary>
    Private Function GetSql_LoyPrgTranHead() As String
        'Auto generate insert query

        Sql_InsertQuery = "Insert into Tran_LoyaltyPrg_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " LoyPrg_Code, LoyPrg_Cust_Code"
        Sql_InsertQuery += ", LoyPrg_Amount, LoyPrg_Points"
        Sql_InsertQuery += ", LoyPrg_Outlet_Amount, LoyPrg_Outlet_Points"
        Sql_InsertQuery += ", LoyPrg_From_Date, LoyPrg_To_Date"
        Sql_InsertQuery += ", LoyPrg_Redeem_Date, LoyPrg_Redeem_No"
        Sql_InsertQuery += ", LoyPrg_Redeem_Gift"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Adds to the stored totals rather than replacing them. For example, a stored amount of 500
    ''' and 40 points updated with 120 and 12 becomes 620 and 52, and negative values lower the
    ''' totals. The outlet columns are left untouched.
    ''' </summary>
    Public Function Update_LoylatyPrg_Tran_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty

            Sql_FullQuery = "Update Tran_LoyaltyPrg_Head Set "
            Sql_FullQuery = Sql_FullQuery + " LoyPrg_Amount = LoyPrg_Amount + " & Val(Prop_Tran_Head_Amount)
            Sql_FullQuery = Sql_FullQuery + ", LoyPrg_Points = LoyPrg_Points + " & Val(Prop_Tran_Head_Points)

            ' The redemption columns change only when a non-blank gift is set, so a posting with
            ' no gift keeps the last redemption details.
            If Trim(Prop_Tran_Head_Redeem_Gift) <> String.Empty Then
                Sql_FullQuery = Sql_FullQuery + ", LoyPrg_Redeem_Date = '" & Sql_Date_Text(Prop_Tran_Head_Redeem_Date) & "'"
                Sql_FullQuery = Sql_FullQuery + ", LoyPrg_Redeem_No = " & Val(Prop_Tran_Head_Redeem_No)

                Sql_FullQuery = Sql_FullQuery + ", LoyPrg_Redeem_Gift = '" & Replace(Trim(Prop_Tran_Head_Redeem_Gift), "'", "''") & "'"
            End If
            Sql_FullQuery += ", ts = getdate()"
            ' Both the program code and the customer code select the row, the same pair that
            ' Find_LoylatyPrg_Tran_Head looks up.
            Sql_FullQuery = Sql_FullQuery + " where LoyPrg_Code = " & Val(Prop_Tran_Head_Code)
            Sql_FullQuery = Sql_FullQuery + " and LoyPrg_Cust_Code = " & Val(Prop_Tran_Head_Cust_Code)


            Con_Tran.Execute(Sql_FullQuery)


            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Appends one transaction line for a customer. The balance is stored exactly as given, and the
    ''' customer totals are not touched here; they go through Find_LoylatyPrg_Tran_Head.
    ''' </summary>
    Public Function Insert_LoylatyPrg_Tran_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty

            ' The values must match GetSql_LoyPrgTranDtl in order: code, customer, type, date,
            ' number, reference, amount, points, balance and Ts.
            Sql_FullQuery = GetSql_LoyPrgTranDtl()

            Sql_FullQuery += " values "
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Tran_Dtl_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Tran_Dtl_Cust_Code)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Tran_Dtl_Tran_Type)
            ' The transaction date goes in as invariant text, the same as the header dates.
            Sql_FullQuery = Sql_FullQuery + ", '" & Sql_Date_Text(Prop_Tran_Dtl_Tran_Dt) & "'"
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Tran_Dtl_Tran_No)

            ' The reference number has its quotes doubled but is not trimmed.
            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Prop_Tran_Dtl_Tran_RefNo, "'", "''") & "'"

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Tran_Dtl_Amt)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Tran_Dtl_Points)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Tran_Dtl_BalAmt)

            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)

            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Column list for transaction lines, which Insert_LoylatyPrg_Tran_Detail matches in order.
    ''' </summary>
    Private Function GetSql_LoyPrgTranDtl() As String
        'Auto generate insert query

        Sql_InsertQuery = "Insert into Tran_LoyaltyPrg_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " LoyPrg_Code, LoyPrg_Cust_Code"
        Sql_InsertQuery += ", LoyPrg_Tran_Type, LoyPrg_Tran_Dt, LoyPrg_Tran_No"
        Sql_InsertQuery += ", LoyPrg_Tran_RefNo, LoyPrg_Amt, LoyPrg_Points, LoyPrg_BalAmt"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one salesman commission band into Mast_Sales_Man_Comm by reusing the program-row
    ''' properties. Prop_Mst_Dtl_Code is the salesman code, Sno is the band number, start and end
    ''' give the amount range, Offer_Value the percentage and Type the commission type. For example,
    ''' code 12, Sno 1, range 0 to 10000, offer 2.5 and type 1 give one row with those six values
    ''' and the server time.
    ''' </summary>
    Public Function Insert_SalesMan_Commission(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim functionReturnValue As String = ""
        Try

            Dim Msg_str As String = String.Empty


            Sql_FullQuery = GetSql_SalesManCommission()

            Sql_FullQuery += " values "
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Mst_Dtl_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Sno)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Start_Value)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_End_Value)
            ' Here the offer value comes before the type, matching GetSql_SalesManCommission,
            ' unlike the program-row insert where the type comes second.
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Offer_Value)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Mst_Dtl_Type)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            Con_Tran.Execute(Sql_FullQuery)
            functionReturnValue = Msg_str
        Catch ex As Exception
            functionReturnValue = ex.Message
        Finally
        End Try


        Return functionReturnValue

    End Function
    ''' <summary>
    ''' Column list for commission bands; its order decides which program-row property lands in
    ''' which salesman column.
    ''' </summary>
    Private Function GetSql_SalesManCommission() As String
        'Auto generate insert query

        Sql_InsertQuery = "Insert into Mast_Sales_Man_Comm "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " SalesMan_Code, SalesMan_Sno"
        Sql_InsertQuery += ", SalesMan_Start_Amt, SalesMan_End_Amt"
        Sql_InsertQuery += ", SalesMan_Comm_Perc"
        Sql_InsertQuery += ", SalesMan_Comm_Type"

        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function
End Class
