''' <summary>
''' Holds one purchase-acknowledgement detail row as plain properties and writes it to
''' Tran_PurAck_Dtl as a single literal INSERT statement. Callers set the properties, then call
''' Insert_Purchase_Acknowledgement_Detail with a connection wrapper. That method takes the column
''' list from GetSql_OpenDtl, appends a values tuple in the same column order, and runs the text
''' through Con_Tran.Execute. The Sql_ fields are shared scratch buffers that each insert
''' overwrites, so one instance should build only one statement at a time. Failures come back as a
''' returned message rather than a thrown exception.
''' </summary>
Public Class Cls_Tran_PurchaseAcknowledgement
    ''' <summary>
    ''' Sql_InsertQuery receives the column-list prefix from GetSql_OpenDtl, and Sql_FullQuery holds
    ''' the finished statement.
    ''' </summary>
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    Private Sql_FullQuery As String

    Private Prop_Dtl_No As Integer
    Private Prop_Dtl_RefNo As Long
    Private Prop_Dtl_Date As Date
    Private Prop_Dtl_Sno As Integer
    Private Prop_Dtl_Dist_Code As Long
    Private Prop_Dtl_Inv_Date As Date
    Private Prop_Dtl_Inv_No As String
    Private Prop_Dtl_Inv_Amt As Double
    Private Prop_Dtl_Purc_No As Long
    Private Prop_Dtl_PO_No As Integer
    Private Prop_Dtl_User_ID As String
    Private Prop_Dtl_Ctr_Code As String

    ''' <summary>
    ''' Company and location codes start at 1, so a row is written with code 1 for both unless the
    ''' caller sets them first.
    ''' </summary>
    Private Prop_Dtl_Comp_Code As Integer = 1
    Private Prop_Dtl_Loca_Code As Integer = 1

    Public Property PurAck_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    Public Property PurAck_Dtl_RefNo() As Long
        Get
            Return Prop_Dtl_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Dtl_RefNo = value
        End Set
    End Property

    Public Property PurAck_Dtl_Date() As Date
        Get
            Return Prop_Dtl_Date
        End Get
        Set(ByVal value As Date)
            Prop_Dtl_Date = value
        End Set
    End Property

    Public Property PurAck_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property

    Public Property PurAck_Dtl_Dist_Code() As Long
        Get
            Return Prop_Dtl_Dist_Code
        End Get
        Set(ByVal value As Long)
            Prop_Dtl_Dist_Code = value
        End Set
    End Property

    Public Property PurAck_Dtl_Inv_Date() As Date
        Get
            Return Prop_Dtl_Inv_Date
        End Get
        Set(ByVal value As Date)
            Prop_Dtl_Inv_Date = value
        End Set
    End Property

    Public Property PurAck_Dtl_Inv_No() As String
        Get
            Return Prop_Dtl_Inv_No
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Inv_No = value
        End Set
    End Property

    Public Property PurAck_Dtl_Inv_Amt() As Double
        Get
            Return Prop_Dtl_Inv_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Inv_Amt = value
        End Set
    End Property

    Public Property PurAck_Dtl_Purc_No() As Long
        Get
            Return Prop_Dtl_Purc_No
        End Get
        Set(ByVal value As Long)
            Prop_Dtl_Purc_No = value
        End Set
    End Property

    ''' <summary>
    ''' The property is typed Long but stored in an Integer field, so CInt throws OverflowException
    ''' before anything is stored for values outside the Integer range, such as 3000000000.
    ''' </summary>
    Public Property PurAck_Dtl_PO_No() As Long
        Get
            Return Prop_Dtl_PO_No
        End Get
        Set(ByVal value As Long)
            Prop_Dtl_PO_No = CInt(value)
        End Set
    End Property

    Public Property PurAck_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property PurAck_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

    Public Property PurAck_Dtl_User_ID() As String
        Get
            Return Prop_Dtl_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Dtl_User_ID = value
        End Set
    End Property

    Public Property PurAck_Dtl_Ctr_Code() As String
        Get
            Return Prop_Dtl_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Ctr_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Returns String.Empty when the statement executes without throwing, otherwise the exception's
    ''' message; nothing propagates to the caller. The method only calls Execute on Con_Tran, so
    ''' opening, closing and any transaction belong to the caller.
    ''' </summary>
    Public Function Insert_Purchase_Acknowledgement_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrorMsg As String = String.Empty

        Try
            ' The values appended below must follow the fifteen columns of GetSql_OpenDtl one for
            ' one, so adding or moving a column means editing both methods together.
            Sql_FullQuery = GetSql_OpenDtl()
            Sql_FullQuery = Sql_FullQuery & " values "

            ' Numeric fields go in unquoted through Val, while text fields are wrapped in single
            ' quotes.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_RefNo)
            ' Dates go in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Dtl_Date) & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & ", '" & Sql_Date_Text(Prop_Dtl_Inv_Date) & "'"
            ' Embedded single quotes are doubled so the literal stays closed: an invoice number
            ' AB'12 is written as 'AB''12'.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_Inv_No, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Inv_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Purc_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_PO_No)
            ' Company and location fill the PurAck_Comp and PurAck_Loca columns, which sit between
            ' the PO number and the user id.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Comp_Code) ' PurAck_Comp
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Loca_Code) ' PurAck_Loca
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_Ctr_Code, "'", "''") & "'"
            ' Ts comes from the database server's getdate(), so the stored timestamp follows the
            ' server clock, not the client's, and callers never supply it.
            Sql_FullQuery = Sql_FullQuery & ", getdate()"

            ' The closing parenthesis must come last, after all fifteen values, or the statement
            ' is rejected.
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return ErrorMsg
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Builds only the "Insert into Tran_PurAck_Dtl (...)" prefix listing the fifteen target
    ''' columns. It ends at the closing parenthesis, so the caller must append " values (...)"
    ''' itself.
    ''' </summary>
    Private Function GetSql_OpenDtl() As String
        Sql_InsertQuery = "Insert into Tran_PurAck_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " PurAck_No, PurAck_Ref_No, PurAck_Date, PurAck_Sno"
        Sql_InsertQuery = Sql_InsertQuery & ", PurAck_Dist_Code, PurAck_Inv_Date, PurAck_Inv_No, PurAck_Inv_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurAck_Purc_No, PurAck_Po_No, PurAck_Comp, PurAck_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", User_Id, Ctr_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"

        Return Sql_InsertQuery
    End Function

End Class
