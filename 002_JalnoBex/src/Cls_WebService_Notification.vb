' Records a web-service notification row in the WebService_Notify table. A caller sets the
' transaction number, type and status properties, then calls Insert_Notification with a
' connection. That method appends a values clause to the column list from GetSql_Notify and runs
' the statement through the connection. Failures are returned as the exception message rather than
' thrown, so an empty string means the insert ran.
Imports ZendeNo
Imports System.Data.SqlClient

Public Class Cls_WebService_Notification
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    Dim Prop_Notify_Tran_No As Long
    Dim Prop_Notify_Tran_Type As String
    Dim Prop_Notify_Status As String

    Public Sub New()

    End Sub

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

    Public Property Notify_Status() As String
        Get
            Return Prop_Notify_Status
        End Get
        Set(ByVal value As String)
            Prop_Notify_Status = value
        End Set
    End Property

    Public Function Insert_Notification(ByVal Con_Tran As ClsConnection) As String
        Dim ErrMes As String = String.Empty
        Try
            '*****Create query Item
            Sql_FullQuery = GetSql_Notify()
            ' Val turns the Long into a number written unquoted in the SQL, so the number column
            ' gets no quoting.
            Sql_FullQuery &= " values (" & Val(Prop_Notify_Tran_No)
            ' Doubling each single quote keeps an apostrophe in the value from ending the SQL
            ' string literal, e.g. O'Neil becomes 'O''Neil'.
            Sql_FullQuery &= ", '" & Replace(Prop_Notify_Tran_Type, "'", "''") & "'"
            Sql_FullQuery &= ", '" & Replace(Prop_Notify_Status, "'", "''") & "'"
            ' The Ts column is stamped with the database server's clock, not the client's.
            Sql_FullQuery &= ", getdate()"
            Sql_FullQuery &= ")"
            Con_Tran.Execute(Sql_FullQuery)
            Return ErrMes
        Catch ex As Exception
            ' Callers must test the returned text, because nothing is rethrown.
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' The column order here must match the order of the values that Insert_Notification appends:
    ''' number, type, status, timestamp.
    ''' </summary>
    Private Function GetSql_Notify() As String
        '**Insert Part Of the table
        Sql_InsertQuery = "Insert into WebService_Notify"
        Sql_InsertQuery &= "("
        Sql_InsertQuery &= " Notify_Tran_No, Notify_Tran_Type, Notify_Status"
        Sql_InsertQuery &= ", Ts)"

        Return Sql_InsertQuery
    End Function

End Class
