' Wraps a SQL Server connection, an optional transaction and a shared data set used to read and
' write tables. The connection strings are built once, on the first Open, from
' Prop_My_ServerConnection. Execute, GetValue, Update and Fill_DataSet each open the server
' connection when it is closed and close it again afterwards, so a caller that opens it first
' keeps it open across several calls. A transaction needs Open followed by BeginTransaction; every
' command then picks up the stored transaction, and CommitTransaction also closes the connection.
Imports System.Data.SqlClient
Public Class ClsConnection
    'For Connection
    Private Con_Server As SqlConnection
    Private Con_Client As SqlConnection
    Private Con_Sqlcommand As SqlCommand
    Private Con_SqlcommandBuilder As SqlCommandBuilder
    Private Con_Adapter As New SqlDataAdapter
    Private Con_SqlTransaction As SqlTransaction

    Private Con_String_Server As String     'for server
    Private Con_String_Client As String

    Private Con_Server_DataSource As String
    Private Con_Client_DataSource As String
    Private Con_DataBase As String
    Private Con_Password As String

    Sub main()
        ' These defaults are mostly overwritten by the parsing below, but the client data source
        ' is never parsed, so it keeps this value.
        Con_Server_DataSource = "localhost\GFT"
        Con_Client_DataSource = "localhost\GFT"
        Con_DataBase = "BPartner"
        Con_Password = "<db-password>"

        Dim Sp_String As Array
        Dim Sp As Array

        ' The connection text is read by position: segment 0 is the data source, 1 the database
        ' and 3 (the rest of the text) the password. Segment 2 is ignored. Each segment must
        ' contain "=", or indexing fails.
        Sp_String = Split(Prop_My_ServerConnection, ";", 4)

        Sp = Split(Sp_String(0), "=")
        Con_Server_DataSource = Sp(1).ToString

        Sp = Split(Sp_String(1), "=")
        Con_DataBase = Sp(1).ToString

        ' The limit of 2 keeps any "=" inside the password; for "Data Source=X;Initial
        ' Catalog=Y;User ID=u;Password=a;b=c" the password becomes "a;b=c".
        Sp = Split(Sp_String(3), "=", 2)
        Con_Password = Sp(1).ToString

        Build_Connection_String(Con_Server_DataSource, Con_DataBase, Con_Password, Con_Client_DataSource)
    End Sub

    ''' <summary>
    ''' The parameters shadow the fields of the same names, so this sets only the two connection
    ''' strings; an empty client source falls back to the server source.
    ''' </summary>
    Public Sub Build_Connection_String(ByVal Con_Server_DataSource As String, ByVal Con_DataBase As String, ByVal Con_Password As String, Optional ByVal Con_Client_DataSource As String = "")
        If Con_Client_DataSource = String.Empty Then
            Con_Client_DataSource = Con_Server_DataSource
        End If
        ' The password is quoted and its inner quotes are doubled so that ";" or "=" inside it
        ' cannot break the string; a"b becomes Password="a""b". The user ID is always sa.
        Con_String_Server = "Data Source=" & Con_Server_DataSource & ";Initial Catalog=" & Con_DataBase & ";User ID=sa" & ";Password=""" & Replace(Con_Password, """", """""") & """"
        Con_String_Client = "Data Source=" & Con_Client_DataSource & ";Initial Catalog=" & Con_DataBase & ";User ID=sa" & ";Password=""" & Replace(Con_Password, """", """""") & """"
    End Sub

    Public Sub Open()
        ' main runs only while the data source field is still empty, so the strings are parsed
        ' once per instance.
        If Con_Server_DataSource = "" Then
            main()
        End If
        Con_Server = New SqlConnection(Con_String_Server)
        Con_Server.Open()
        My.Settings.Save()
    End Sub

    Public Sub Close()
        Con_Server.Close()
        ' ClearPool drops the pooled physical connections, so the server session really ends
        ' rather than returning to the pool.
        SqlClient.SqlConnection.ClearPool(Con_Server)
        Con_Server.Dispose()
    End Sub

    Public Sub Client_Open()
        'OPEN CLIENT CONNECTION
        Try
            Con_Client = New SqlConnection(Con_String_Client)
            Con_Client.Open()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Client_Open", ex)
        End Try
    End Sub

    Public Sub Client_Close()
        Try
            Con_Client.Close()
            SqlClient.SqlConnection.ClearPool(Con_Client)
            Con_Client.Dispose()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Client_Close", ex)
        End Try
    End Sub


    Public Sub BeginTransaction()
        Try
            ' Needs an open server connection; the transaction is stored and passed to every later
            ' command on this instance.
            Con_SqlTransaction = Con_Server.BeginTransaction()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "BeginTransaction", ex)
            Throw
        End Try
    End Sub

    Public Sub RollBack()
        Try
            Con_SqlTransaction.Rollback()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "RollBack", ex)
            Throw
        End Try
    End Sub

    Public Sub CommitTransaction()
        Try
            Con_SqlTransaction.Commit()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "CommitTransaction", ex)
            Throw
        Finally
            ' The connection closes whether the commit succeeds or fails, so the next command
            ' reopens without a transaction context.
            Me.Close()
        End Try

    End Sub

    Public Sub Execute(ByVal Sql As String)
        Dim Close_Connection As Boolean

        ' Con_Server must already exist from an earlier Open, or reading State fails. Closing only
        ' when this call opened it leaves a caller's open connection and transaction untouched.
        If Con_Server.State = ConnectionState.Closed Then
            Me.Open()
            Close_Connection = True
        End If

        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlClient.SqlCommand(Sql, Con_Server, Con_SqlTransaction)
                ' A timeout of 0 lets the command run without a time limit.
                Con_Sqlcommand.CommandTimeout = 0
                Con_Sqlcommand.ExecuteNonQuery()
            End If
        Finally
            If Close_Connection Then
                Close_Connection = False
                Me.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other methods, this one never opens the connection, so Con_Server must already be
    ''' open. The reader keeps the connection busy until the caller closes it.
    ''' </summary>
    Public Function GetRow(ByVal Sql As String) As SqlClient.SqlDataReader        'Return Datareader

        Con_Sqlcommand = New SqlClient.SqlCommand(Sql, Con_Server, Con_SqlTransaction)
        Con_Sqlcommand.CommandTimeout = 0
        GetRow = Con_Sqlcommand.ExecuteReader

    End Function

    Public Function GetValue(ByVal Sql As String) As Object
        Dim Close_Connection As Boolean

        If Con_Server.State = ConnectionState.Closed Then
            Me.Open()
            Close_Connection = True
        End If

        Try
            Con_Sqlcommand = New SqlClient.SqlCommand(Sql, Con_Server, Con_SqlTransaction)
            Con_Sqlcommand.CommandTimeout = 0
            ' ExecuteScalar yields the first column of the first row, or Nothing when the query
            ' returns no rows.
            GetValue = Con_Sqlcommand.ExecuteScalar
        Finally
            If Close_Connection Then
                Close_Connection = False
                Me.Close()
            End If
        End Try

    End Function


    Public Sub Update(ByVal Sql_Query As String, ByVal DataTableName As String)
        Dim Close_Connection As Boolean

        Try

            If Con_Server.State = ConnectionState.Closed Then
                Me.Open()
                Close_Connection = True
            End If

            Con_Sqlcommand = New SqlClient.SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
            Con_Sqlcommand.CommandTimeout = 0

            Con_Adapter.SelectCommand = Con_Sqlcommand            'Set DataAdapter Select Command
            ' The builder derives the insert, update and delete commands from the select, which
            ' needs the key columns that FillSchema loads next.
            Con_SqlcommandBuilder = New SqlClient.SqlCommandBuilder(Con_Adapter)

            Con_Adapter.FillSchema(Con_DataSet, SchemaType.Source, DataTableName)
            ' Keeping current values lets rows edited before this call stay modified after the merge.
            Con_Adapter.FillLoadOption = LoadOption.PreserveChanges
            Con_Adapter.Fill(Con_DataSet, DataTableName)
            ' Restoring the default keeps later Fill_DataSet calls overwriting rows with database
            ' values.
            Con_Adapter.FillLoadOption = LoadOption.OverwriteChanges
            ' Sends the table's added, changed and deleted rows back to the database.
            Con_Adapter.Update(Con_DataSet, DataTableName)
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Update", ex)
            Throw
        Finally
            If Close_Connection Then
                Close_Connection = False
                Me.Close()
            End If
        End Try
    End Sub

    Public Sub Fill_DataSet(ByVal Sql_Query As String, ByVal DataTableName As String)
        Dim Close_Connection As Boolean

        If Con_Server.State = ConnectionState.Closed Then
            Me.Open()
            Close_Connection = True
        End If

        Try
            If Con_Server.State = ConnectionState.Open Then

                Con_Sqlcommand = New SqlClient.SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
                Con_Sqlcommand.CommandTimeout = 0
                Con_Adapter.SelectCommand = Con_Sqlcommand            'Set DataAdapter Select Command

                ' Loading the schema first sets the primary key, so a repeated Fill refreshes
                ' existing rows by key instead of appending duplicates.
                Con_Adapter.FillSchema(Con_DataSet, SchemaType.Source, DataTableName)
                Con_Adapter.Fill(Con_DataSet, DataTableName)
            End If
        Finally
            If Close_Connection Then
                Close_Connection = False
                Me.Close()
            End If
        End Try
    End Sub

    Public Sub Add_DataTable(ByVal New_DataTable As DataTable)
        Try
            ' A table whose name is already present is skipped silently; other errors are reported
            ' and swallowed.
            If Not Con_DataSet.Tables.Contains(New_DataTable.TableName) Then
                Con_DataSet.Tables.Add(New_DataTable)
            End If
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Add_DataTable", ex)
        End Try

    End Sub

    Public Sub Remove_DataTable(ByVal Table_Name As String)
        ' A missing table is ignored, so removing twice is harmless.
        If Con_DataSet.Tables.Contains(Table_Name) Then
            Con_DataSet.Tables.Remove(Table_Name)
        End If
    End Sub

    Public Sub Clear_Rows(ByVal Table_Name As String)
        Try
            If Con_DataSet.Tables.Contains(Table_Name) Then
                ' Only the rows are removed; the columns and key stay, so the table can be filled
                ' again.
                Con_DataSet.Tables(Table_Name).Rows.Clear()
            End If
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Clear_Rows", ex)
        End Try
    End Sub
End Class
