''' <summary>
''' Holds one notification between outlets and stores it as a row of Oms_Notify_Transaction. Callers
''' set the six properties, then pass a ClsConnection to Insert_Notification. That method joins the
''' column list from GetSql_Notify with a values list built from the properties and runs it through
''' the connection's Execute, so the row takes part in any transaction open on that connection.
''' </summary>
Public Class Cls_Oms_Notify_Transaction
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    Private Sql_FullQuery As String

    Private Prop_Notify_Source_Outlet_Code As Integer
    Private Prop_Notify_To_Outlet_Code As Integer
    Private Prop_Notify_Tran_No As Long
    Private Prop_Notify_Tran_Type As String
    Private Prop_Notify_Status As String
    Private Prop_Notify_Action_Taken As Integer

    Public Property Notify_Source_Outlet_Code() As Integer
        Get
            Return Prop_Notify_Source_Outlet_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Notify_Source_Outlet_Code = value
        End Set
    End Property
    Public Property Notify_To_Outlet_Code() As Integer
        Get
            Return Prop_Notify_To_Outlet_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Notify_To_Outlet_Code = value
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
    ''' Returns an empty string on success and the exception message on failure, so callers check
    ''' the text instead of catching.
    ''' </summary>
    Public Function Insert_Notification(ByVal Con_Tran As ClsConnection) As String
        Dim Err_Msg As String = String.Empty

        Try
            Sql_FullQuery = GetSql_Notify()
            Sql_FullQuery = Sql_FullQuery & " values "

            ' Numbers go in unquoted through Val, which renders whole values without decimals,
            ' e.g. 12 as 12.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Notify_Source_Outlet_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Notify_To_Outlet_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Notify_Tran_No)
            ' Text values are quoted with each ' doubled, so ab'c is written as 'ab''c'.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Notify_Tran_Type, "'", "''") & "'"
            ' A status left as Nothing comes out of Replace as Nothing and concatenates as empty,
            ' giving ''.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Notify_Status, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Notify_Action_Taken)
            ' Ts takes the database server's clock, not the client's.
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"

            Call Con_Tran.Execute(Sql_FullQuery)

            Return Err_Msg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Private Function GetSql_Notify() As String
        ' The column order here must match the order of the values built in Insert_Notification.
        Sql_InsertQuery = "Insert into Oms_Notify_Transaction"
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Notify_Source_Outlet_Code, Notify_To_Outlet_Code, Notify_Tran_No, Notify_Tran_Type, Notify_Status"
        Sql_InsertQuery = Sql_InsertQuery & ", Notify_Action_Taken"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

End Class
