''' <summary>
''' Holds one notification record in settable properties and writes it as a single row into
''' Notify_Transaction. Insert_Notification takes the column list from GetSql_Notify, appends the
''' values in the same order, stamps Ts with the server's getdate(), and runs the text through the
''' caller's connection object. Failures are not thrown: the exception message is returned, and an
''' empty string means success.
''' </summary>
Public Class Cls_Notify_Transaction

#Region "Declaration"
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    Private Sql_FullQuery As String
#End Region

#Region "Property"
    Private Prop_Notify_Outlet_Code As Integer
    Private Prop_Notify_Tran_No As Long
    Private Prop_Notify_Tran_Type As String
    Private Prop_Notify_Status As String
    Private Prop_Notify_Action_Taken As Integer
#End Region

    Public Property Notify_Outlet_Code() As Integer
        Get
            Return Prop_Notify_Outlet_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Notify_Outlet_Code = Value
        End Set
    End Property

    Public Property Notify_Tran_No() As Long
        Get
            Return Prop_Notify_Tran_No
        End Get
        Set(ByVal Value As Long)
            Prop_Notify_Tran_No = Value
        End Set
    End Property

    Public Property Notify_Tran_Type() As String
        Get
            Return Prop_Notify_Tran_Type
        End Get
        Set(ByVal Value As String)
            Prop_Notify_Tran_Type = Value
        End Set
    End Property

    Public Property Notify_Action_Taken() As Integer
        Get
            Return Prop_Notify_Action_Taken
        End Get
        Set(ByVal Value As Integer)
            Prop_Notify_Action_Taken = Value
        End Set
    End Property

    Public Property Notify_Status() As String
        Get
            Return Prop_Notify_Status
        End Get
        Set(ByVal Value As String)
            Prop_Notify_Status = Value
        End Set
    End Property

    ''' <summary>
    ''' Con_Tran is typed Object and bound late, so it only needs an Execute method taking SQL text;
    ''' a missing method or a database error becomes the returned message.
    ''' </summary>
    Public Function Insert_Notification(ByVal Con_Tran As Object) As String

        Dim Ch_Error As String = String.Empty
        Try
            Sql_FullQuery = GetSql_Notify()

            Sql_FullQuery = Sql_FullQuery + " values "

            ' Values must follow the column order from GetSql_Notify; numbers are written through
            ' Val as bare numerals.
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Notify_Outlet_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Notify_Tran_No)
            ' Single quotes are doubled so text stays one SQL literal, e.g. it's becomes 'it''s'.
            Sql_FullQuery = Sql_FullQuery + ", " & "'" & Replace(Prop_Notify_Tran_Type, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery + ", " & "'" & Replace(Prop_Notify_Status, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Notify_Action_Taken)

            Sql_FullQuery = Sql_FullQuery + ", getdate()"

            Sql_FullQuery = Sql_FullQuery + ")"

            Con_Tran.Execute(Sql_FullQuery)

            Return Ch_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns only the insert head and column list; Sql_InsertQuery is overwritten on each call.
    ''' </summary>
    Private Function GetSql_Notify() As String
        Sql_InsertQuery = "Insert into Notify_Transaction"
        Sql_InsertQuery = Sql_InsertQuery + "("
        Sql_InsertQuery = Sql_InsertQuery + " Notify_Outlet_Code, Notify_Tran_No, Notify_Tran_Type, Notify_Status"
        Sql_InsertQuery = Sql_InsertQuery + ", Notify_Action_Taken"
        Sql_InsertQuery = Sql_InsertQuery + ", Ts)"
        Return Sql_InsertQuery
    End Function

End Class
