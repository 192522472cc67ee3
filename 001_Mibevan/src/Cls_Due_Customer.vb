' Writes one customer due record, and optionally a matching detail row, by building INSERT
' statements as text and running them on a ZendeNo.ClsConnection supplied by the caller. Callers
' set the Cust_Out_* properties and then call Insert_Due_Outstanding. That method appends a values
' list to the column list from GetSql_Out and executes it. When Cust_Out_Insert_Dtl is True, it
' points the reference fields at the record itself and calls Insert_Due_Outstanding_Dtl. Both
' insert methods report success as an empty string and failure as the exception message, and they
' share the statement-buffer fields.
Imports System.Data.SqlClient
Public Class Cls_Due_Customer
    ''' <summary>
    ''' Holds the column-list prefix, which each GetSql_* call rewrites from scratch.
    ''' </summary>
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    ''' <summary>
    ''' Each insert method starts this buffer fresh from a GetSql_* result. So the detail insert
    ''' overwrites the header statement only after that statement has run.
    ''' </summary>
    Private Sql_FullQuery As String

    Private Prop_Out_Cust_Code As Integer
    Private Prop_Out_Tran_Type As Integer
    Private Prop_Out_Date As Date
    Private Prop_Out_No As Long
    Private Prop_Out_Seq_No As Long
    Private Prop_Out_Amt As Double
    Private Prop_Out_RefTranType As Integer
    Private Prop_Out_RefDt As Date
    Private Prop_Out_RefNo As Long
    Private Prop_Out_RefAmt As Double
    Private Prop_Out_Paym_Type As Integer
    Private Prop_Out_Paym_RefNo As String
    Private Prop_Out_Paym_RefDt As Date
    Private Prop_Out_Paym_RefName As String
    Private Prop_Out_BookType As Integer
    ''' <summary>
    ''' Company and location default to 1, so callers need to set them only for other values.
    ''' </summary>
    Private Prop_Out_Comp_Code As Integer = 1
    Private Prop_Out_Loca_Code As Integer = 1
    Private Prop_Out_User_ID As String
    Private Prop_Out_Ctr_Code As String
    Private Prop_Out_Dis_Amt As Double
    ''' <summary>
    ''' Defaults to True, so a detail row is written unless Cust_Out_Insert_Dtl is set False before
    ''' inserting.
    ''' </summary>
    Private Prop_Out_Insert_Dtl As Boolean = True


    Public Property Cust_Out_Cust_Code() As Integer
        Get
            Cust_Out_Cust_Code = Prop_Out_Cust_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Out_Cust_Code = value
        End Set
    End Property

    Public Property Cust_Out_Tran_Type() As Integer
        Get
            Cust_Out_Tran_Type = Prop_Out_Tran_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Out_Tran_Type = value
        End Set
    End Property

    Public Property Cust_Out_Date() As Date
        Get
            Cust_Out_Date = Prop_Out_Date
        End Get
        Set(ByVal value As Date)
            Prop_Out_Date = value
        End Set
    End Property

    Public Property Cust_Out_No() As Long
        Get
            Cust_Out_No = Prop_Out_No
        End Get
        Set(ByVal value As Long)
            Prop_Out_No = value
        End Set
    End Property

    Public Property Cust_Out_Seq_No() As Long
        Get
            Cust_Out_Seq_No = Prop_Out_Seq_No
        End Get
        Set(ByVal value As Long)
            Prop_Out_Seq_No = value
        End Set
    End Property

    Public Property Cust_Out_Amt() As Double
        Get
            Cust_Out_Amt = Prop_Out_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Out_Amt = value
        End Set
    End Property

    Public Property Cust_Out_RefTranType() As Integer
        Get
            Cust_Out_RefTranType = Prop_Out_RefTranType
        End Get
        Set(ByVal value As Integer)
            Prop_Out_RefTranType = value
        End Set
    End Property


    Public Property Cust_Out_RefDt() As Date
        Get
            Cust_Out_RefDt = Prop_Out_RefDt
        End Get
        Set(ByVal value As Date)
            Prop_Out_RefDt = value
        End Set
    End Property

    Public Property Cust_Out_RefNo() As Long
        Get
            Cust_Out_RefNo = Prop_Out_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Out_RefNo = value
        End Set
    End Property

    Public Property Cust_Out_RefAmt() As Double
        Get
            Cust_Out_RefAmt = Prop_Out_RefAmt
        End Get
        Set(ByVal value As Double)
            Prop_Out_RefAmt = value
        End Set
    End Property

    Public Property Cust_Out_Paym_Type() As Integer
        Get
            Cust_Out_Paym_Type = Prop_Out_Paym_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Out_Paym_Type = value
        End Set
    End Property

    Public Property Cust_Out_Paym_RefNo() As String
        Get
            Cust_Out_Paym_RefNo = Prop_Out_Paym_RefNo
        End Get
        Set(ByVal value As String)
            Prop_Out_Paym_RefNo = value
        End Set
    End Property

    Public Property Cust_Out_Paym_RefDt() As Date
        Get
            Cust_Out_Paym_RefDt = Prop_Out_Paym_RefDt
        End Get
        Set(ByVal value As Date)
            Prop_Out_Paym_RefDt = value
        End Set
    End Property

    Public Property Cust_Out_Paym_RefName() As String
        Get
            Cust_Out_Paym_RefName = Prop_Out_Paym_RefName
        End Get
        Set(ByVal value As String)
            Prop_Out_Paym_RefName = value
        End Set
    End Property

    Public Property Cust_Out_BookType() As Integer
        Get
            Cust_Out_BookType = Prop_Out_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Out_BookType = value
        End Set
    End Property

    Public Property Cust_Out_Comp_Code() As Integer
        Get
            Cust_Out_Comp_Code = Prop_Out_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Out_Comp_Code = value
        End Set
    End Property

    Public Property Cust_Out_Loca_Code() As Integer
        Get
            Cust_Out_Loca_Code = Prop_Out_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Out_Loca_Code = value
        End Set
    End Property

    Public Property Cust_Out_User_ID() As String
        Get
            Cust_Out_User_ID = Prop_Out_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Out_User_ID = value
        End Set
    End Property

    Public Property Cust_Out_Ctr_Code() As String
        Get
            Cust_Out_Ctr_Code = Prop_Out_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Out_Ctr_Code = value
        End Set
    End Property


    Public Property Cust_Out_Insert_Dtl() As Boolean
        Get
            Cust_Out_Insert_Dtl = Prop_Out_Insert_Dtl
        End Get
        Set(ByVal value As Boolean)
            Prop_Out_Insert_Dtl = value
        End Set
    End Property

    Public Property Cust_Out_Dis_Amt() As Double
        Get
            Cust_Out_Dis_Amt = Prop_Out_Dis_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Out_Dis_Amt = value
        End Set
    End Property

    ''' <summary>
    ''' The values below must line up one for one with the 21 columns in GetSql_Out. Adding a column
    ''' means adding a value at the same position.
    ''' </summary>
    Public Function Insert_Due_Outstanding(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim Exec_Result As String = String.Empty
        Try

            Sql_FullQuery = GetSql_Out()

            'values
            Sql_FullQuery = Sql_FullQuery & " values "

            ' Numeric fields pass through Val and are written unquoted. For example, Cust_Code 15
            ' and Tran_Type 3 start the list as "( 15, 3".
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Out_Cust_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_Tran_Type) & ""
            ' Dates go in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Out_Date) & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_Seq_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Out_RefDt) & "'"
            ' Due_Ref_No is written as quoted text rather than through Val like the other numbers.
            Sql_FullQuery = Sql_FullQuery & ", '" & Prop_Out_RefNo & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_RefAmt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_Paym_Type) & ""
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Out_Paym_RefDt) & "'"
            ' Free-text fields double each single quote so the text stays inside its SQL literal,
            ' turning A'B into 'A''B'.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Out_Paym_RefNo, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Out_Paym_RefName, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_BookType) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_Comp_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_Loca_Code) & ""
            ' A literal 0 fills Due_AccVouc_No, the 17th column; no property of this class sets
            ' it.
            Sql_FullQuery = Sql_FullQuery & ", " & 0 & ""
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Out_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Out_Ctr_Code, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_Dis_Amt) & ""
            ' Ts takes the database server's getdate(), not the client clock.
            Sql_FullQuery = Sql_FullQuery & ", " & "getdate()" & ""
            Sql_FullQuery = Sql_FullQuery & ")"

            ' The header row is executed before any detail work. If Execute throws, the Catch
            ' returns the message and no detail row is attempted.
            Con_Tran.Execute(Sql_FullQuery)

            If Prop_Out_Insert_Dtl = True Then
                ' This overwrites the reference fields on this object so the detail row points at
                ' the record just written. For example, Tran_Type 3, No 1024 and Amt 500 give Ref
                ' type 3, Ref no 1024 and Ref amount 500. The header already used the caller's
                ' earlier RefNo and RefAmt, and afterwards Cust_Out_RefNo and the related
                ' properties return the new values.
                Prop_Out_RefTranType = Prop_Out_Tran_Type
                Prop_Out_RefNo = Prop_Out_No
                Prop_Out_RefAmt = Prop_Out_Amt

                ' The detail's result becomes this method's result. So a detail failure returns
                ' its message even though the header statement has already executed.
                Exec_Result = Insert_Due_Outstanding_Dtl(Con_Tran)
            End If
            Insert_Due_Outstanding = Exec_Result

        Catch ex As Exception
            Insert_Due_Outstanding = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' It can be called directly, and then it uses whatever Ref fields the caller set rather than
    ''' the self-reference copied in Insert_Due_Outstanding. Its nine values match the nine columns
    ''' from GetSql_Due_Dtl in order.
    ''' </summary>
    Public Function Insert_Due_Outstanding_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim Exec_Result As String = String.Empty
        Try

            Sql_FullQuery = GetSql_Due_Dtl()

            Sql_FullQuery = Sql_FullQuery & " values "

            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Out_Cust_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_Tran_Type) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_No) & ""
            ' RefTranType goes into the Due_Ref_Type column.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_RefTranType) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_RefNo) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_RefAmt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_Comp_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Out_Loca_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & "getdate()" & ""
            Sql_FullQuery = Sql_FullQuery & ")"

            Con_Tran.Execute(Sql_FullQuery)

            Insert_Due_Outstanding_Dtl = Exec_Result

        Catch ex As Exception
            Insert_Due_Outstanding_Dtl = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds only the "Insert into ... (columns)" prefix, and the caller appends " values (...)".
    ''' The column order here is what the value list must follow.
    ''' </summary>
    Private Function GetSql_Out() As String
        Sql_InsertQuery = "Insert into Due_Customer"
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Due_Cust_Code, Due_Tran_Type, Due_Date, Due_No, Due_Seq_No"
        Sql_InsertQuery = Sql_InsertQuery & ", Due_Amt, Due_Ref_Date, Due_Ref_No, Due_Ref_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Due_Paym_Type, Due_Paym_Ref_Dt, Due_Paym_Ref_No"
        Sql_InsertQuery = Sql_InsertQuery & ", Due_Paym_Ref_Name, Due_Book_Type"
        Sql_InsertQuery = Sql_InsertQuery & ", Due_Comp, Due_Loca, Due_AccVouc_No"
        Sql_InsertQuery = Sql_InsertQuery & ", User_Id, Ctr_Code, Due_Dis_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"

        GetSql_Out = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' The detail prefix has nine columns and names Due_Tran_No where the header table uses Due_No.
    ''' Insert_Due_Outstanding_Dtl fills it with Prop_Out_No.
    ''' </summary>
    Private Function GetSql_Due_Dtl() As String
        Sql_InsertQuery = "Insert into Due_Customer_Dtl"
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Due_Cust_Code, Due_Tran_Type, Due_Tran_No"
        Sql_InsertQuery = Sql_InsertQuery & ", Due_Ref_Type, Due_Ref_No, Due_Ref_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Due_Comp, Due_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"

        GetSql_Due_Dtl = Sql_InsertQuery
    End Function

End Class
