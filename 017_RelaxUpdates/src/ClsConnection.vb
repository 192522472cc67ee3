' Wraps one SQL Server connection and one shared data adapter for the rest of the program. Setting
' ServerConnection parses a connection text into server, database and password, and rebuilds the
' server and client connection strings. Open then creates a fresh connection from the server
' string. Execute, GetValue, Update and Fill_DataSet open that connection when it is closed and
' close it afterwards, but they leave an already open connection alone. A caller that opens it and
' calls BeginTransaction therefore keeps every command inside that transaction until
' CommitTransaction closes it. Connection_State and the query methods read Con_Server directly, so
' Open must have run once before them.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class ClsConnection
    '*******Connection*********'
    Dim Prop_My_ServerConnection As String = String.Empty
    Dim Con_Server As SqlConnection
    Dim Con_Client As SqlConnection
    Dim Con_Sqlcommand As SqlCommand
    Dim Con_SqlcommandBuilder As SqlCommandBuilder
    ''' <summary>
    ''' Update and Fill_DataSet share this one adapter, so each call replaces its SelectCommand.
    ''' </summary>
    Dim Con_Adapter As SqlDataAdapter = New SqlDataAdapter
    ''' <summary>
    ''' Every new command receives this transaction; while it is Nothing, commands run without one.
    ''' </summary>
    Dim Con_SqlTransaction As SqlTransaction
    Dim Con_String_Server As String
    Dim Con_String_Client As String
    Dim Con_Server_DataSource As String
    Dim Con_Client_DataSource As String
    Dim Con_DataBase As String
    Dim Con_Password As String


    Public Property ServerConnection() As String
        Get
            Return Prop_My_ServerConnection
        End Get
        Set(ByVal value As String)
            Prop_My_ServerConnection = value
            ' Only the strings are rebuilt here; an already open connection keeps its old string
            ' until Open runs again.
            main()
        End Set
    End Property

    Public ReadOnly Property Connection_State() As Boolean
        Get
            ' The state enum is converted to Boolean, so Closed (0) gives False and every other
            ' state gives True.
            Return Con_Server.State
        End Get
    End Property

    Sub main()

        ' Only the client data source keeps this value; the parse below overwrites the server,
        ' database and password.
        Con_Server_DataSource = "localhost\GFT"
        Con_Client_DataSource = "localhost\GFT"
        Con_DataBase = "BPartner"
        Con_Password = "your_password"

        ' Parts are read by position, not by key. "Data Source=a;Initial Catalog=b;User
        ' ID=c;Password=d" gives server a, database b and password d (the rest of the text). The
        ' third part is skipped, and fewer than four parts throws.
        Dim X As Array = Split(Prop_My_ServerConnection, ";", 4)

        ' A server or database that contains "=" keeps only the text before its next "=".
        Dim X1 As Array = Split(X(0), "=")
        Con_Server_DataSource = X1(1).ToString
        X1 = Split(X(1), "=")
        Con_DataBase = X1(1).ToString
        ' The limit of 2 keeps any later "=" in the password, so "Password=a=b" gives "a=b".
        X1 = Split(X(3), "=", 2)
        Con_Password = X1(1).ToString

        ' The client source passed here is never empty, so the client string keeps the fixed
        ' source set above.
        Build_Connection_String(Con_Server_DataSource, Con_DataBase, Con_Password, Con_Client_DataSource)

    End Sub

    Sub Build_Connection_String(ByVal Con_Server_DataSource As String, ByVal Con_DataBase As String, ByVal Con_Password As String, Optional ByVal Con_Client_DataSource As String = "")
        ' With no client source given, the client string points at the same server.
        If Con_Client_DataSource = String.Empty Then Con_Client_DataSource = Con_Server_DataSource
        ' The User ID is always "sa", whatever the parsed text held. The password is wrapped in
        ' quotes with any inner quotes doubled, so a"b;c becomes Password="a""b;c" and its ";" is
        ' not read as a separator.
        Con_String_Server = "Data Source=" & Con_Server_DataSource & _
                        ";Initial Catalog=" & Con_DataBase & _
                        ";User ID=" & "sa" & _
                        ";Password=""" & Replace(Con_Password, """", """""") & """"
        Con_String_Client = "Data Source=" & Con_Client_DataSource & _
                        ";Initial Catalog=" & Con_DataBase & _
                        ";User ID=" & "sa" & _
                        ";Password=""" & Replace(Con_Password, """", """""") & """"
    End Sub

    Sub Open()
        ' An empty data source means main has not run yet, so the strings are built from the
        ' current ServerConnection text first.
        If Con_Server_DataSource = "" Then main()
        ' An open connection is closed before Con_Server is replaced, so the old one is not left
        ' open.
        If Con_Server IsNot Nothing AndAlso Con_Server.State = ConnectionState.Open Then Close()
        Con_Server = New SqlClient.SqlConnection(Con_String_Server)
        Con_Server.Open()
        ' The settings are saved only when Open succeeds; a failed Open throws before this line.
        My.Settings.Save()
    End Sub
    Sub Close()
        Con_Server.Close()
        Con_Server.Dispose()
        ' ClearAllPools empties every pool in the process, so the next Open makes a new physical
        ' connection instead of reusing a pooled one.
        SqlConnection.ClearAllPools()
    End Sub

    Sub Client_Open()
        Try
            ' The client connection is separate from Con_Server. A failure here is shown and
            ' swallowed, which leaves Con_Client unopened.
            Con_Client = New SqlClient.SqlConnection(Con_String_Client)
            Con_Client.Open()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Client_Open", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    Sub Client_Close()
        Try
            Con_Client.Close()
            ' Only the pool that belongs to the client connection string is cleared.
            SqlConnection.ClearPool(Con_Client)
            Con_Client.Dispose()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Client_Close", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    Sub BeginTransaction()
        Try
            ' Con_Server must already be open. The query methods then find it open and leave it
            ' open, so their commands join this transaction.
            Con_SqlTransaction = Con_Server.BeginTransaction()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "BeginTransaction", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Sub RollBack()
        Try
            ' Unlike CommitTransaction, this leaves the connection open.
            Con_SqlTransaction.Rollback()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "RollBack", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Sub CommitTransaction()
        Try
            Con_SqlTransaction.Commit()
            ' The connection closes only after a successful Commit; if Commit throws, Close is
            ' skipped.
            Close()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "CommitTransaction", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    '**************************'
    'Execute a query to the DB'
    '**************************'

    Sub Execute(ByVal Sql As String)
        ' This records whether this call opened the connection, so only such a call closes it
        ' again.
        Dim ConOpened As Boolean

        If Con_Server.State = ConnectionState.Closed Then
            Open()
            ConOpened = True
        End If
        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand(Sql, Con_Server, Con_SqlTransaction)
                ' A timeout of 0 lets the command run without any time limit.
                Con_Sqlcommand.CommandTimeout = 0
                Con_Sqlcommand.ExecuteNonQuery()
            End If
        Finally
            If ConOpened Then
                ConOpened = False
                Close()
            End If
        End Try


    End Sub

    Function GetRow(ByVal Sql As String) As SqlDataReader
        ' This method neither opens nor closes the connection. The caller must have opened it and
        ' must close the reader before running another command on it.
        Con_Sqlcommand = New SqlCommand(Sql, Con_Server, Con_SqlTransaction)
        Con_Sqlcommand.CommandTimeout = 0
        Dim Odr As SqlDataReader = Con_Sqlcommand.ExecuteReader()
        Return Odr

    End Function

    ''' <summary>
    ''' ExecuteScalar returns the first column of the first row, Nothing when there are no rows, and
    ''' DBNull.Value for a SQL NULL.
    ''' </summary>
    Function GetValue(ByVal Sql As String)

        Dim ConOpened As Boolean
        Dim val As Object

        If Con_Server.State = ConnectionState.Closed Then
            Open()
            ConOpened = True
        End If
        Try
            Con_Sqlcommand = New SqlCommand(Sql, Con_Server, Con_SqlTransaction)
            Con_Sqlcommand.CommandTimeout = 0
            val = Con_Sqlcommand.ExecuteScalar
        Finally
            If ConOpened Then
                ConOpened = False
                Close()
            End If
        End Try

        Return val

    End Function

    '***************************************'
    'Update DataTable in DataSet with MyTable'
    '***************************************'

    Sub Update(ByVal Sql_Query As String, ByVal DataTableName As String)

        Dim ConOpened As Boolean
        Try
            If Con_Server.State = ConnectionState.Closed Then
                Open()
                ConOpened = True
            End If
            Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
            Con_Sqlcommand.CommandTimeout = 0
            Con_Adapter.SelectCommand = Con_Sqlcommand
            ' The builder derives the insert, update and delete commands from the select. It needs
            ' the key that FillSchema loads to write updates and deletes.
            Con_SqlcommandBuilder = New SqlCommandBuilder(Con_Adapter)
            Con_Adapter.FillSchema(Con_DataSet, SchemaType.Source, DataTableName)
            ' With PreserveChanges, a row whose key already exists and was edited locally keeps
            ' its edit, and the server value becomes its original. Update then writes the local
            ' value back.
            Con_Adapter.FillLoadOption = LoadOption.PreserveChanges
            Con_Adapter.Fill(Con_DataSet, DataTableName)
            ' Resetting the option stops Fill_DataSet from inheriting PreserveChanges through the
            ' shared adapter.
            Con_Adapter.ResetFillLoadOption()
            Con_Adapter.Update(Con_DataSet, DataTableName)
            If ConOpened Then
                ConOpened = False
                Close()
            End If
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Update", ex, "", MsgBoxStyle.Critical)
            ' The option is reset on failure as well, for the same reason.
            Con_Adapter.ResetFillLoadOption()
            If ConOpened Then
                ConOpened = False
                Close()
            End If

        End Try

    End Sub

    '********************************************************'
    'Adds a query to existing query in Dataset           '
    '********************************************************'

    Sub Fill_DataSet(ByVal Sql_Query As String, ByVal DataTableName As String)
        Dim ConOpened As Boolean

        If Con_Server.State = ConnectionState.Closed Then
            Open()
            ConOpened = True
        End If


        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
                Con_Sqlcommand.CommandTimeout = 0
                Con_Adapter.SelectCommand = Con_Sqlcommand
                ' FillSchema sets the primary key, so running the same query again overwrites rows
                ' with matching keys instead of duplicating them.
                Con_Adapter.FillSchema(Con_DataSet, SchemaType.Source, DataTableName)
                Con_Adapter.Fill(Con_DataSet, DataTableName)
            End If
        Finally
            If ConOpened Then
                ConOpened = False
                Close()
            End If
        End Try
    End Sub


    Sub Add_DataTable(ByVal New_DataTable As DataTable)
        Try
            ' A table whose name is already present is skipped silently, and the existing table
            ' stays.
            If Con_DataSet.Tables.Contains(New_DataTable.TableName) = False Then
                Con_DataSet.Tables.Add(New_DataTable)
            End If
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Add_DataTable", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Sub Remove_DataTable(ByVal Table_Name As String)
        ' A missing name is a no-op.
        If Con_DataSet.Tables.Contains(Table_Name) Then
            Con_DataSet.Tables.Remove(Table_Name)
        End If
    End Sub


    Sub Clear_Rows(ByVal Table_Name As String)
        Try
            If Con_DataSet.Tables.Contains(Table_Name) Then
                ' Only the rows are cleared; the columns and key remain for the next Fill_DataSet.
                Con_DataSet.Tables(Table_Name).Rows.Clear()
            End If
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Clear_Rows", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
