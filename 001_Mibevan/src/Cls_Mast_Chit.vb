' Writes chit data to SQL Server through a ZendeNo.ClsConnection supplied by the caller. It writes
' a master row to Mast_Chit, a per-customer running total to Tran_Chit_Sum, payment rows to
' Tran_Chit_Head and period rows to Tran_Chit_Dtl. Callers fill the properties first, then call a
' public method, which builds a statement from those values and runs it with Execute or GetValue.
' Every database method catches its own exceptions and returns a string: empty on success, the
' exception message on failure. Callers must test that string, because no exception reaches them.
' Find_Chit_Tran_Head is the entry point for a payment: it creates or raises the customer total,
' then writes the payment row.
Imports Bp_Panel.ModCheckCpu
Imports Bp_Panel.ModEncDes
Imports System.Data.SqlClient

Public Class Cls_Mast_Chit

    ''' <summary>
    ''' Scratch buffer for column lists: each GetSql_ method overwrites it and returns it, so its
    ''' content only means something right after such a call.
    ''' </summary>
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    ''' <summary>
    ''' Statement text shared by every method; each method starts it again with = before appending,
    ''' so text from an earlier call never carries over.
    ''' </summary>
    Private Sql_FullQuery As String

    'Property Variable for Head

    Private Prop_Mst_Head_Code As Long
    ''' <summary>
    ''' Master-row values for Mast_Chit; Prop_Mst_Head_User_ID is written to column Chit_ID, not to
    ''' a user column.
    ''' </summary>
    Private Prop_Mst_Head_User_ID As String
    Private Prop_Mst_Head_Name As String
    Private Prop_Mst_Head_Amount As Double
    Private Prop_Mst_Head_From_Dt As DateTime
    Private Prop_Mst_Head_To_Dt As DateTime
    Private Prop_Mst_Head_Status As Integer

    ''' <summary>
    ''' Payment values used by Find_Chit_Tran_Head and its helpers; Prop_Tran_Head_Code and
    ''' Prop_Tran_Head_Cust_Code together pick the Tran_Chit_Sum row.
    ''' </summary>
    Private Prop_Tran_Head_Code As Long
    Private Prop_Tran_Head_Cust_Code As Long
    Private Prop_Tran_Head_Amount As Double
    Private Prop_Tran_Head_Date As Date
    Private Prop_Tran_Head_No As Long
    Private Prop_Tran_Head_RefNo As String
    Private Prop_Tran_Head_PaymNo As Long
    Private Prop_Tran_User_ID As String
    Private Prop_Tran_Ctr_Code As String
    ''' <summary>
    ''' Period values, read only by Insert_Chit_Tran_Detail.
    ''' </summary>
    Private Prop_Tran_Dtl_No As Long
    Private Prop_Tran_Dtl_Amt As Double
    Private Prop_Tran_Dtl_Period As Date

    'Public Property get and set for Header
    Public Property Chit_Mst_Head_Code() As Long
        Get
            Return Prop_Mst_Head_Code
        End Get
        Set(ByVal value As Long)
            Prop_Mst_Head_Code = value
        End Set
    End Property

    Public Property Chit_Mst_Head_User_ID() As String
        Get
            Return Prop_Mst_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Mst_Head_User_ID = value
        End Set
    End Property

    Public Property Chit_Mst_Head_Name() As String
        Get
            Return Prop_Mst_Head_Name
        End Get
        Set(ByVal value As String)
            Prop_Mst_Head_Name = value
        End Set
    End Property

    Public Property Chit_Mst_Head_Amount() As Integer
        Get
            Return Prop_Mst_Head_Amount
        End Get
        Set(ByVal value As Integer)
            Prop_Mst_Head_Amount = value
        End Set
    End Property

    Public Property Chit_Mst_Head_From_Dt() As Date
        Get
            Return Prop_Mst_Head_From_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Mst_Head_From_Dt = value
        End Set
    End Property

    Public Property Chit_Mst_Head_To_Dt() As Date
        Get
            Return Prop_Mst_Head_To_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Mst_Head_To_Dt = value
        End Set
    End Property

    Public Property Chit_Mst_Head_Status() As Integer
        Get
            Return Prop_Mst_Head_Status
        End Get
        Set(ByVal value As Integer)
            Prop_Mst_Head_Status = value
        End Set
    End Property

    Public Property Chit_Tran_Head_Code() As Long
        Get
            Return Prop_Tran_Head_Code
        End Get
        Set(ByVal value As Long)
            Prop_Tran_Head_Code = value
        End Set
    End Property

    Public Property Chit_Tran_Head_Cust_Code() As Long
        Get
            Return Prop_Tran_Head_Cust_Code
        End Get
        Set(ByVal value As Long)
            Prop_Tran_Head_Cust_Code = value
        End Set
    End Property

    Public Property Chit_Tran_Head_Date() As Date
        Get
            Return Prop_Tran_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Tran_Head_Date = value
        End Set
    End Property

    Public Property Chit_Tran_Head_No() As Long
        Get
            Return Prop_Tran_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Tran_Head_No = value
        End Set
    End Property

    Public Property Chit_Tran_Head_RefNo() As String
        Get
            Return Prop_Tran_Head_RefNo
        End Get
        Set(ByVal value As String)
            Prop_Tran_Head_RefNo = value
        End Set
    End Property

    Public Property Chit_Tran_Head_Amount() As Double
        Get
            Return Prop_Tran_Head_Amount
        End Get
        Set(ByVal value As Double)
            Prop_Tran_Head_Amount = value
        End Set
    End Property

    Public Property Chit_Tran_Head_PaymNo() As Long
        Get
            Return Prop_Tran_Head_PaymNo
        End Get
        Set(ByVal value As Long)
            Prop_Tran_Head_PaymNo = value
        End Set
    End Property

    Public Property Chit_Tran_User_ID() As String
        Get
            Return Prop_Tran_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Tran_User_ID = value
        End Set
    End Property

    Public Property Chit_Tran_Ctr_Code() As String
        Get
            Return Prop_Tran_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Tran_Ctr_Code = value
        End Set
    End Property

    Public Property Chit_Tran_Dtl_No() As Long
        Get
            Return Prop_Tran_Dtl_No
        End Get
        Set(ByVal value As Long)
            Prop_Tran_Dtl_No = value
        End Set
    End Property

    Public Property Chit_Tran_Dtl_Period() As Date
        Get
            Return Prop_Tran_Dtl_Period
        End Get
        Set(ByVal value As Date)
            Prop_Tran_Dtl_Period = value
        End Set
    End Property

    Public Property Chit_Tran_Dtl_Amt() As Double
        Get
            Return Prop_Tran_Dtl_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Tran_Dtl_Amt = value
        End Set
    End Property

    'Public Function to insert new data

    Public Function Insert_Chit_Mast_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim Str_ChitHead As String = String.Empty

        Try

            ' The column list comes first, then values in the same order: code, Chit_ID, name,
            ' amount, from date, to date, status and server time for Ts. Adding a column means
            ' changing GetSql_ChitMastHead and this list in step.
            Sql_FullQuery = GetSql_ChitMastHead()

            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Mst_Head_Code)
            ' Quotes are doubled before trimming, so a name such as Ravi's Chit is written as
            ' 'Ravi''s Chit' and stays one SQL string literal; spaces around it are dropped.
            Sql_FullQuery += ", '" & Trim(Replace(Prop_Mst_Head_User_ID, "'", "''")) & "'"
            Sql_FullQuery += ", '" & Trim(Replace(Prop_Mst_Head_Name, "'", "''")) & "'"
            Sql_FullQuery += ", " & Val(Prop_Mst_Head_Amount)
            ' Dates go in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Mst_Head_From_Dt) & "'"
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Mst_Head_To_Dt) & "'"
            Sql_FullQuery += ", " & Val(Prop_Mst_Head_Status)
            ' Ts takes the database server's clock, not the client's.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            'Inserting the Sql Command here in Con_Tran Command
            Con_Tran.Execute(Sql_FullQuery)

            ' After the insert, the text returned by Update_Chit_Mast_Inactive becomes this
            ' method's result; an empty string still means success.
            Str_ChitHead = Update_Chit_Mast_Inactive(Con_Tran)

            'Passing the vaue to return variable

            Insert_Chit_Mast_Header = Str_ChitHead

        Catch ex As Exception

            'Returning the error message to the return function at call unit and to display it to enduser
            Insert_Chit_Mast_Header = ex.Message
        End Try

    End Function
    'Function to return the sql command in String format

    Private Function GetSql_ChitMastHead() As String

        Sql_InsertQuery = "Insert into Mast_Chit "

        Sql_InsertQuery += "("
        Sql_InsertQuery += " Chit_Code, Chit_ID, Chit_Name"
        Sql_InsertQuery += ", Chit_Amount, Chit_From_Date, Chit_To_Date"
        Sql_InsertQuery += ", Chit_Status"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery

    End Function

    'Function to Update the Existing Mast_Chit Head table when Edit button is selected

    Public Function Update_Chit_Mast_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Str_ChitHead As String = String.Empty

        Try

            'Sql Command to Update the Existing Data In Head Table 
            Sql_FullQuery = "Update Mast_Chit Set"
            ' Every column except Chit_Code is overwritten from the properties. A caller editing
            ' one field must load all the others first, or they are replaced by whatever the
            ' properties hold, including default values.
            Sql_FullQuery += " Chit_ID = '" & Trim(Replace(Prop_Mst_Head_User_ID, "'", "''")) & "'"
            Sql_FullQuery += ", Chit_Name = '" & Trim(Replace(Prop_Mst_Head_Name, "'", "''")) & "'"
            Sql_FullQuery += ", Chit_Amount = " & Val(Prop_Mst_Head_Amount)
            Sql_FullQuery += ", Chit_From_Date = '" & Sql_Date_Text(Prop_Mst_Head_From_Dt) & "'"
            Sql_FullQuery += ", Chit_To_Date = '" & Sql_Date_Text(Prop_Mst_Head_To_Dt) & "'"
            Sql_FullQuery += ", Chit_Status = " & Val(Prop_Mst_Head_Status)
            Sql_FullQuery += ", Ts = getdate()"
            ' Chit_Code selects the row to change; the code does not check how many rows the
            ' statement changed.
            Sql_FullQuery += " where Chit_Code = " & Val(Prop_Mst_Head_Code)

            'Inserting the Sql Command here in Transaction Command
            Con_Tran.Execute(Sql_FullQuery)

            ' Same follow-up as after an insert; the text it returns is passed back unchanged.
            Str_ChitHead = Update_Chit_Mast_Inactive(Con_Tran)

            'Passing the vaue to return variable

            Update_Chit_Mast_Header = Str_ChitHead

        Catch ex As Exception

            'Returning the error message to the return function at call unit and to display it to enduser
            Update_Chit_Mast_Header = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Public, so a caller can run it on its own; both master-row methods call it after their own
    ''' statement and return what it returns.
    ''' </summary>
    Public Function Update_Chit_Mast_Inactive(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Str_Chit As String = String.Empty
        Try


            Update_Chit_Mast_Inactive = Str_Chit
            Exit Function

        Catch ex As Exception

            'Returning the error message to the return function at call unit and to display it to enduser
            Update_Chit_Mast_Inactive = ex.Message
        End Try

    End Function

    Public Function Find_Chit_Tran_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        ' Holds the Chit_Code read by GetValue; only whether it is 0 matters.
        Dim MaxValueFinder As Long
        Dim Str_ChitTranValid As String = String.Empty

        Try

            'Checking whether the record exist for the Chit and Customer or Not

            Sql_FullQuery = "Select Chit_Code from Tran_Chit_Head"
            Sql_FullQuery += " Where Chit_Code = " & Val(Prop_Tran_Head_Code)
            Sql_FullQuery += " and Chit_Cust_Code = " & Val(Prop_Tran_Head_Cust_Code)

            MaxValueFinder = Con_Tran.GetValue(Sql_FullQuery)

            'Inserting the Sql Command here in Transaction Command
            If MaxValueFinder = 0 Then

                ' A result of 0 is taken to mean there is no total row yet for this chit and
                ' customer, so one is created holding this payment's amount.
                Str_ChitTranValid = Insert_Chit_Tran_Sum(Con_Tran)
                ' A helper's error text is thrown again, so the Catch below returns it and the
                ' later steps are skipped.
                If Not Str_ChitTranValid = String.Empty Then Throw New Exception(Str_ChitTranValid)

            Else

                ' A total row exists, so the payment is added to it; for example, a stored 5000
                ' plus an amount of 1000 leaves 6000.
                Str_ChitTranValid = Update_Chit_Tran_Sum(Con_Tran)
                If Not Str_ChitTranValid = String.Empty Then Throw New Exception(Str_ChitTranValid)
            End If

            ' The payment row is written only after the total has been created or raised; a
            ' failure in the total stops the method before this insert.
            Str_ChitTranValid = Insert_Chit_Tran_Head(Con_Tran)
            If Not Str_ChitTranValid = String.Empty Then Throw New Exception(Str_ChitTranValid)

            ' Reached only when every step returned an empty string, so this returns String.Empty.
            Find_Chit_Tran_Head = Str_ChitTranValid


        Catch ex As Exception
            Find_Chit_Tran_Head = ex.Message
        End Try


    End Function

    ''' <summary>
    ''' Creates the first total row for this chit and customer; within this class only
    ''' Find_Chit_Tran_Head calls it, when no row matched.
    ''' </summary>
    Private Function Insert_Chit_Tran_Sum(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Str_ChitTranSum As String = String.Empty
        Try

            Sql_FullQuery = GetSql_ChitTranSum()

            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Tran_Head_Code)
            Sql_FullQuery += ", " & Val(Prop_Tran_Head_Cust_Code)
            Sql_FullQuery += ", " & Val(Prop_Tran_Head_Amount)
            ' A new total row starts with bill date 1900-01-01 and bill number 0. Later payments
            ' for the same pair raise Chit_Amount through Update_Chit_Tran_Sum instead of adding
            ' rows.
            Sql_FullQuery += ", '1900-01-01'"
            Sql_FullQuery += ", 0"
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            'Inserting the Sql Command here in Con_Tran Command
            Con_Tran.Execute(Sql_FullQuery)

            Insert_Chit_Tran_Sum = Str_ChitTranSum

        Catch ex As Exception
            Insert_Chit_Tran_Sum = ex.Message
        End Try
    End Function

    Private Function GetSql_ChitTranSum() As String

        ' Column order here must match the value order appended in Insert_Chit_Tran_Sum.
        Sql_InsertQuery = "Insert into Tran_Chit_Sum "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Chit_Code, Chit_Cust_Code"
        Sql_InsertQuery += ", Chit_Amount"
        Sql_InsertQuery += ", Chit_Bill_Date, Chit_Bill_No"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function

    Private Function Update_Chit_Tran_Sum(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Str_ChitTranSuM As String = String.Empty
        Try

            Sql_FullQuery = "Update Tran_Chit_Sum Set "

            ' The addition happens inside the statement, so the database reads and raises the
            ' stored total in one step rather than the code reading it first.
            Sql_FullQuery += " Chit_Amount = Chit_Amount + " & Val(Prop_Tran_Head_Amount)
            Sql_FullQuery += ", ts = getdate()"
            Sql_FullQuery += " where Chit_Code = " & Val(Prop_Tran_Head_Code)
            ' Both codes must match: the same pair that Find_Chit_Tran_Head tested.
            Sql_FullQuery += " and Chit_Cust_Code = " & Val(Prop_Tran_Head_Cust_Code)

            'Inserting the Sql Command here in Transaction Command
            Con_Tran.Execute(Sql_FullQuery)

            Update_Chit_Tran_Sum = Str_ChitTranSuM

        Catch ex As Exception
            Update_Chit_Tran_Sum = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Public, so it can also be called directly, which writes a payment row without touching
    ''' Tran_Chit_Sum; Find_Chit_Tran_Head calls it only after the total step succeeds.
    ''' </summary>
    Public Function Insert_Chit_Tran_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Str_ChitTranHead As String = String.Empty
        Try

            Sql_FullQuery = GetSql_ChitTranHead()

            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Tran_Head_Code)
            Sql_FullQuery += ", " & Val(Prop_Tran_Head_Cust_Code)
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Tran_Head_Date) & "'"
            Sql_FullQuery += ", " & Val(Prop_Tran_Head_No)
            ' The reference number goes in as quoted text with doubled quotes, unlike the numeric
            ' payment number after it; neither is trimmed, unlike the master name fields.
            Sql_FullQuery += ", '" & Replace(Prop_Tran_Head_RefNo, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Tran_Head_PaymNo)
            Sql_FullQuery += ", " & Val(Prop_Tran_Head_Amount)
            Sql_FullQuery += ", '" & Replace(Prop_Tran_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Tran_Ctr_Code, "'", "''") & "'"
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            'Inserting the Sql Command here in Con_Tran Command
            Con_Tran.Execute(Sql_FullQuery)

            Insert_Chit_Tran_Head = Str_ChitTranHead

        Catch ex As Exception
            Insert_Chit_Tran_Head = ex.Message
        End Try
    End Function

    Private Function GetSql_ChitTranHead() As String

        ' Nine value columns plus Ts; Insert_Chit_Tran_Head appends its values in exactly this
        ' order.
        Sql_InsertQuery = "Insert into Tran_Chit_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Chit_Code, Chit_Cust_Code"
        Sql_InsertQuery += ", Chit_Date, Chit_No, Chit_RefNo, Chit_Paym_Ref_No"
        Sql_InsertQuery += ", Chit_Amount, User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Writes one period row from the detail fields alone. No other method here calls it, so the
    ''' caller sets the detail number, period and amount and runs it separately.
    ''' </summary>
    Public Function Insert_Chit_Tran_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Str_ChitTranHead As String = String.Empty
        Try

            Sql_FullQuery = GetSql_ChitTranDtl()

            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Tran_Dtl_No)
            Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Tran_Dtl_Period) & "'"
            Sql_FullQuery += ", " & Val(Prop_Tran_Dtl_Amt)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"

            'Inserting the Sql Command here in Con_Tran Command
            Con_Tran.Execute(Sql_FullQuery)


            Insert_Chit_Tran_Detail = Str_ChitTranHead

        Catch ex As Exception
            Insert_Chit_Tran_Detail = ex.Message
        End Try
    End Function

    Private Function GetSql_ChitTranDtl() As String

        ' Three value columns plus Ts; these rows carry no chit or customer code, only Chit_No.
        Sql_InsertQuery = "Insert into Tran_Chit_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Chit_No, Chit_Period"
        Sql_InsertQuery += ", Chit_Amount"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function

End Class
