''' <summary>
''' Writes one row to the Notify_Transaction table from the values set on its five properties,
''' stamping it with the database's current time. Callers set the properties first and then call
''' Insert_Notification with a connection. GetSql_Notify supplies the column list, and
''' Insert_Notification appends the matching values in the same order.
''' </summary>
Public Class Cls_Notify_Transaction
    ''' <summary>
    ''' Sql_InsertQuery and Sql_FullQuery are rebuilt from scratch on each insert.
    ''' </summary>
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    Private Sql_FullQuery As String

    Private Prop_Notify_Outlet_Code As Integer
    Private Prop_Notify_Tran_No As Long
    Private Prop_Notify_Tran_Type As String
    Private Prop_Notify_Status As String
    Private Prop_Notify_Action_Taken As Integer
    Public Property Notify_Outlet_Code() As Integer
        Get
            Return Prop_Notify_Outlet_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Notify_Outlet_Code = value
        End Set
    End Property
    Public Property Notify_Tran_No() As Long
        Get
            Return Prop_Notify_Tran_No
        End Get
        Set(ByVal value As Long)
            Prop_Notify_Tran_No = value
        End Set
    End Property
    Public Property Notify_Tran_Type() As String
        Get
            Return Prop_Notify_Tran_Type
        End Get
        Set(ByVal value As String)
            Prop_Notify_Tran_Type = value
        End Set
    End Property
    Public Property Notify_Action_Taken() As Integer
        Get
            Return Prop_Notify_Action_Taken
        End Get
        Set(ByVal value As Integer)
            Prop_Notify_Action_Taken = value
        End Set
    End Property
    Public Property Notify_Status() As String
        Get
            Return Prop_Notify_Status
        End Get
        Set(ByVal value As String)
            Prop_Notify_Status = value
        End Set
    End Property
    ''' <summary>
    ''' Returns an empty string on success or the exception message on failure, so callers check the
    ''' result instead of catching; the statement runs on the connection passed in.
    ''' </summary>
    Public Function Insert_Notification(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrMsg As String = String.Empty
        Dim RtnStr As String = String.Empty
        Try
            Sql_FullQuery = GetSql_Notify()
            Sql_FullQuery += " values "
            ' Numbers go in through Val, and strings go between single quotes with any quote
            ' doubled, so a type of it's is written as 'it''s'.
            Sql_FullQuery += "( " & Val(Prop_Notify_Outlet_Code)
            Sql_FullQuery += ", " & Val(Prop_Notify_Tran_No)
            Sql_FullQuery += ", '" & Replace(Prop_Notify_Tran_Type & "", "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Notify_Status & "", "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Notify_Action_Taken)
            ' Ts is filled by the database's getdate(), so the time comes from the server, not
            ' from this machine.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            RtnStr = ErrMsg
        Catch ex As Exception
            RtnStr = ex.Message
        End Try
        Return RtnStr
    End Function
    ''' <summary>
    ''' The column order here must match the value order in Insert_Notification, which appends
    ''' outlet, number, type, status, action and time in that sequence.
    ''' </summary>
    Private Function GetSql_Notify() As String
        'Notify Transaction
        Sql_InsertQuery = "Insert into Notify_Transaction"
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Notify_Outlet_Code, Notify_Tran_No, Notify_Tran_Type, Notify_Status"
        Sql_InsertQuery += ", Notify_Action_Taken"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function
End Class
