' Wraps one SQL Server login for the rest of the program. Setting ServerConnection parses a
' connection text into data source, database, user and password, then builds two connection
' strings: one for the server connection and one for the client connection. Execute, GetValue,
' GetValue_Sp, Update and both Fill methods open the server connection when it is closed and close
' it again afterwards, while an explicit Open keeps it open across calls. Every command is created
' with the shared transaction field, so commands made after BeginTransaction are enlisted in that
' transaction. Fill and Update results land in Con_DataSet, keyed by table name.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports LanvaZo.Cls_Log

Public Class ClsConnection
    ''' <summary>
    ''' Raw connection text exactly as given to ServerConnection; main parses it again each time it
    ''' runs.
    ''' </summary>
    Private Prop_My_ServerConnection As String = String.Empty
    Private Con_Server As SqlConnection
    Private Con_Client As SqlConnection
    ''' <summary>
    ''' Holds only the latest command; every method that runs SQL overwrites it.
    ''' </summary>
    Private Con_Sqlcommand As SqlCommand
    Private Con_SqlcommandBuilder As SqlCommandBuilder
    ''' <summary>
    ''' One adapter is shared by Update, both Fill methods and GetValue_Sp, and each sets
    ''' SelectCommand before using it.
    ''' </summary>
    Private Con_Adapter As New SqlDataAdapter
    ''' <summary>
    ''' Set by BeginTransaction and passed to every new SqlCommand; while it is Nothing, commands
    ''' run outside any transaction.
    ''' </summary>
    Private Con_SqlTransaction As SqlTransaction
    ''' <summary>
    ''' Both strings are written only by Build_Connection_String; Open uses the server one and
    ''' Client_Open uses the client one.
    ''' </summary>
    Private Con_String_Server As String
    Private Con_String_Client As String
    Private Con_Server_DataSource As String
    Private Con_Client_DataSource As String
    Private Con_DataBase As String
    Private Con_User As String
    Private Con_Password As String
    Private ClsLog As New Cls_Log
    ''' <summary>
    ''' Set through Monitor_Log, while the log calls in this class go through ClsLog, whose own flag
    ''' decides whether anything is written.
    ''' </summary>
    Private Monitor_Connection_Log As Boolean = False
    ''' <summary>
    ''' Setting the text re-parses it at once through main, so it must already have the four-part
    ''' layout or the setter throws.
    ''' </summary>
    Public Property ServerConnection() As String
        Get
            Return Prop_My_ServerConnection
        End Get
        Set(ByVal value As String)
            Prop_My_ServerConnection = value
            Call main()
        End Set
    End Property
    ''' <summary>
    ''' The sa password parsed from ServerConnection (Register.ini's, on the local connection); the HQ
    ''' and branch servers are reached with it.
    ''' </summary>
    Public ReadOnly Property Password() As String
        Get
            Return Con_Password
        End Get
    End Property
    Public Property Monitor_Log() As Boolean
        Get
            Return Monitor_Connection_Log
        End Get
        Set(ByVal value As Boolean)
            Monitor_Connection_Log = value
        End Set
    End Property
    ''' <summary>
    ''' Expects at least four ";"-separated "key=value" parts. Part 0 gives the data source, part 1
    ''' the database, part 2 the user and part 3 (the rest of the text) the password. Example: "Data Source=srv;Initial
    ''' Catalog=db;User ID=u;Password=p" gives srv, db, u and p. Fewer parts, or a part with no "=",
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Public Sub main()
        ' Arrays from Split are held as Array and indexed late-bound; ToString turns each element
        ' back into text.
        Dim Split_Str, Split_Item As Array

        ' The parse below overwrites these, except Con_Client_DataSource, which keeps this value
        ' and becomes the client connection's source.
        Con_Server_DataSource = "localhost\BPS"
        Con_Client_DataSource = "localhost\BPS"
        Con_DataBase = "BPartner"
        Con_Password = "YOUR_PASSWORD"

        ' The limit of 4 keeps any further ';' inside the last part, so "Password=a;b" still
        ' yields the password a;b.
        Split_Str = Split(Prop_My_ServerConnection, ";", 4)
        ' With no limit here, a value that itself contains '=' keeps only the text between the
        ' first and second '='.
        Split_Item = Split(Split_Str(0), "=")
        Con_Server_DataSource = Split_Item(1).ToString
        Split_Item = Split(Split_Str(1), "=")
        Con_DataBase = Split_Item(1).ToString
        ' The limit of 2 keeps '=' inside the value: "Password=a=b" yields a=b.
        Split_Item = Split(Split_Str(2), "=", 2)
        Con_User = Split_Item(1).ToString
        Split_Item = Split(Split_Str(3), "=", 2)
        Con_Password = Split_Item(1).ToString

        ' The user is not passed in; Build_Connection_String reads it from the Con_User field set
        ' just above.
        Call Build_Connection_String(Con_Server_DataSource, Con_DataBase, Con_Password, Con_Client_DataSource)

        ' Switches ClsLog from its default file name before the start banner is written.
        ClsLog.Log_File = "connectionlog.txt"
        Try
            ClsLog.SW_Write("======================================================================")
            ClsLog.SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
            ClsLog.SW_Write("Start : ")
            ClsLog.SW_Write("======================================================================")
        Catch ex As IO.IOException
            MsgBox("Error writing to log file.")
        End Try

    End Sub
    ''' <summary>
    ''' The parameters shadow the fields of the same names, so only the two connection-string fields
    ''' change.
    ''' </summary>
    Public Sub Build_Connection_String(ByVal Con_Server_DataSource As String, ByVal Con_DataBase As String, ByVal Con_Password As String, Optional ByVal Con_Client_DataSource As String = "")
        ' An empty client source falls back to the server source, which makes both strings
        ' identical.
        If Con_Client_DataSource = String.Empty Then
            Con_Client_DataSource = Con_Server_DataSource
        End If
        ' The password is quoted and each inner quote doubled, so ';' or '=' in it stay part of
        ' the value: a"b;c is written as "a""b;c". The other parts are not quoted.
        Con_String_Server = "Data Source=" & Con_Server_DataSource & ";Initial Catalog=" & Con_DataBase & ";User ID=" & Con_User & ";Password=""" & Replace(Con_Password, """", """""") & """"
        Con_String_Client = "Data Source=" & Con_Client_DataSource & ";Initial Catalog=" & Con_DataBase & ";User ID=" & Con_User & ";Password=""" & Replace(Con_Password, """", """""") & """"
    End Sub
    Public Sub Open()
        ' Nothing compares equal to "" in VB, so this parses on the first Open even if
        ' ServerConnection was never set, and then main throws on the empty text.
        If Con_Server_DataSource = "" Then
            Call main()
        End If

        ' Each call creates a new connection object in Con_Server; the Close, Commit and
        ' auto-close paths dispose it again.
        Con_Server = New SqlConnection(Con_String_Server)
        Con_Server.Open()

    End Sub
    Public Sub Close()

        Con_Server.Close()
        ' ClearPool discards the pooled physical connections for this string, so the next Open
        ' logs in afresh. A disposed SqlConnection reports State Closed, which is what lets the
        ' auto-open checks reopen it.
        SqlConnection.ClearPool(Con_Server)
        Con_Server.Dispose()

    End Sub
    Public Sub Client_Open()

        ' Errors are shown through ShowErrorMsg rather than thrown, so the caller gets no signal
        ' that Con_Client failed to open.
        Try
            Con_Client = New SqlConnection(Con_String_Client)
            Con_Client.Open()
        Catch ex As Exception
            Call ShowErrorMsg("ClsConnection", "Client_Open", ex, "")
        End Try

    End Sub
    Public Sub Client_Close()
        ' If Client_Open never created Con_Client, the resulting error also goes to ShowErrorMsg
        ' instead of to the caller.
        Try
            Con_Client.Close()
            SqlConnection.ClearPool(Con_Client)
            Con_Client.Dispose()

        Catch ex As Exception
            Call ShowErrorMsg("ClsConnection", "Client_Close", ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Needs Con_Server already open; the methods below see it as open, so they neither auto-open
    ''' nor auto-close while the transaction lasts.
    ''' </summary>
    Public Sub BeginTransaction()
        Con_SqlTransaction = Con_Server.BeginTransaction()
    End Sub
    Public Sub RollBack()
        ' Unlike CommitTransaction, this leaves the server connection open.
        Con_SqlTransaction.Rollback()
    End Sub
    Public Sub CommitTransaction()
        ' Commit also closes and disposes the server connection, so further work needs Open again.
        Con_SqlTransaction.Commit()
        Call Close()
    End Sub
    ''' <summary>
    ''' Con_Server must already exist (Open called once) or reading State throws. A closed
    ''' connection is opened for this statement and closed again. An exception skips the log entry.
    ''' </summary>
    Public Sub Execute(ByVal Sql As String)
        ' True only when this call opened the connection, so Finally closes only what this call
        ' opened and leaves a caller's open connection, or its transaction, in place.
        Dim Auto_Close As Boolean

        If Con_Server.State = ConnectionState.Closed Then
            Call Open()
            Auto_Close = True
        End If

        Try
            ' When the state is anything other than Open, the statement is not run, but the log
            ' entry below is still written.
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand(Sql, Con_Server, Con_SqlTransaction)
                ' A timeout of 0 lets the statement run with no time limit; the other methods set
                ' it the same way.
                Con_Sqlcommand.CommandTimeout = 0
                Con_Sqlcommand.ExecuteNonQuery()
            End If
        Finally
            If Auto_Close = True Then
                Auto_Close = False
                Call Close()
            End If
        End Try

        ClsLog.SW_Write("======================================================================")
        ClsLog.SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        ClsLog.SW_Write("Execute :")
        ClsLog.SW_Write(Sql)
        ClsLog.SW_Write("======================================================================")


    End Sub
    ''' <summary>
    ''' Unlike the others, this method neither opens nor closes Con_Server. The caller must have
    ''' opened it and must close the reader before the next command on that connection, since a
    ''' SqlConnection allows one open reader by default.
    ''' </summary>
    Public Function GetRow(ByVal Sql As String) As SqlDataReader
        Dim Dr As SqlDataReader

        Con_Sqlcommand = New SqlCommand(Sql, Con_Server, Con_SqlTransaction)
        Con_Sqlcommand.CommandTimeout = 0
        Dr = Con_Sqlcommand.ExecuteReader()

        ClsLog.SW_Write("======================================================================")
        ClsLog.SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        ClsLog.SW_Write("GetRow :")
        ClsLog.SW_Write(Sql)
        ClsLog.SW_Write("======================================================================")

        Return Dr
    End Function
    Public Function GetValue(ByVal Sql As String) As Object
        Dim Result As Object
        Dim Auto_Close As Boolean

        If Con_Server.State = ConnectionState.Closed Then
            Call Open()
            Auto_Close = True
        End If

        Try
            Con_Sqlcommand = New SqlCommand(Sql, Con_Server, Con_SqlTransaction)
            Con_Sqlcommand.CommandTimeout = 0
            ' ExecuteScalar gives the first column of the first row, Nothing when there are no
            ' rows and DBNull.Value for a SQL NULL.
            Result = Con_Sqlcommand.ExecuteScalar()
        Finally
            If Auto_Close = True Then
                Auto_Close = False
                Call Close()
            End If
        End Try

        ClsLog.SW_Write("======================================================================")
        ClsLog.SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        ClsLog.SW_Write("GetValue :")
        ClsLog.SW_Write(Sql)
        ClsLog.SW_Write("======================================================================")

        Return Result
    End Function
    ''' <summary>
    ''' Parameters come as three parallel comma-separated lists of names, types and values, matched
    ''' by position.
    ''' </summary>
    Public Function GetValue_Sp(ByVal Sql_Query As String, ByVal Sp_Param As String, ByVal Sp_Param_Type As String, ByVal Sp_Param_Value As String) As SqlDataReader
        Dim Dr As SqlDataReader = Nothing
        Dim Auto_Close As Boolean

        If Con_Server.State = ConnectionState.Closed Then
            Call Open()
            Auto_Close = True
        End If

        ' When the connection is not Open, no command runs and Nothing is returned.
        If Con_Server.State = ConnectionState.Open Then
            Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
            Con_Sqlcommand.CommandTimeout = 0
            Con_Sqlcommand.CommandType = CommandType.StoredProcedure

            'Add Parameter to Store Procedure.
            If Sp_Param <> "" Then
                Dim Param_Name, Param_Type, Param_Value As String

                ' The count comes from the name list, so a shorter type or value list throws
                ' IndexOutOfRangeException, and no value can contain a comma. Each list is split
                ' again on every pass.
                For i As Integer = 0 To Sp_Param.Split(",").ToArray.Count - 1
                    Param_Name = Sp_Param.Split(",").ToArray()(i).Trim
                    Param_Type = Sp_Param_Type.Split(",").ToArray()(i).Trim.ToUpper
                    Param_Value = Sp_Param_Value.Split(",").ToArray()(i).Trim

                    ' Only DATE, VARCHAR, INT and MONEY are recognised, in any case; any other
                    ' type adds no parameter, and the Value lookup by that name then throws.
                    If Param_Type = "Date".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Name, SqlDbType.DateTime)
                    ElseIf Param_Type = "Varchar".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Name, SqlDbType.VarChar)
                    ElseIf Param_Type = "Int".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Name, SqlDbType.Int)
                    ElseIf Param_Type = "Money".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Name, SqlDbType.Money)
                    End If

                    ' Values are set as strings and converted to the declared type on execution:
                    ' names "@A,@B", types "int, money" and values "3, 9.5" give @A Int 3 and @B
                    ' Money 9.5.
                    Con_Sqlcommand.Parameters(Param_Name).Value = Param_Value
                Next
            End If

            Con_Adapter.SelectCommand = Con_Sqlcommand
            ' When this call opened the connection, CloseConnection hands closing over to the
            ' reader: closing the returned reader also closes Con_Server. Otherwise the connection
            ' stays open.
            Dr = Con_Sqlcommand.ExecuteReader(If(Auto_Close, CommandBehavior.CloseConnection, CommandBehavior.Default))
        End If

        ClsLog.SW_Write("======================================================================")
        ClsLog.SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        ClsLog.SW_Write("GetValue_Sp :")
        ClsLog.SW_Write(Sql_Query)
        ClsLog.SW_Write("======================================================================")

        Return Dr

    End Function
    ''' <summary>
    ''' Loads the rows of Sql_Query into Con_DataSet under DataTableName, then writes the table's
    ''' pending changes back through commands that SqlCommandBuilder generates from that select.
    ''' </summary>
    Public Sub Update(ByVal Sql_Query As String, ByVal DataTableName As String)

        Dim Auto_Close As Boolean

        Try
            If Con_Server.State = ConnectionState.Closed Then
                Call Open()
                Auto_Close = True
            End If

            Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
            Con_Sqlcommand.CommandTimeout = 0
            Con_Adapter.SelectCommand = Con_Sqlcommand
            ' The builder derives INSERT, UPDATE and DELETE from the select, which needs a
            ' single-table query that returns a primary-key or unique column.
            Con_SqlcommandBuilder = New SqlCommandBuilder(Con_Adapter)

            ' FillSchema sets the key, so the Fill below matches incoming rows to existing ones by
            ' key.
            Con_Adapter.FillSchema(Con_DataSet, SchemaType.Source, DataTableName)
            Dim Prev_Load_Option As LoadOption = Con_Adapter.FillLoadOption
            ' PreserveChanges keeps edits already made to rows in the table while refreshing their
            ' original values, so Update still sees them as modified.
            Con_Adapter.FillLoadOption = LoadOption.PreserveChanges
            Con_Adapter.Fill(Con_DataSet, DataTableName)
            ' The previous option is restored so that later Fill calls on the shared adapter
            ' behave as before.
            Con_Adapter.FillLoadOption = Prev_Load_Option
            Con_Adapter.Update(Con_DataSet, DataTableName)

            If Auto_Close = True Then
                Auto_Close = False
                Call Close()
            End If

            ClsLog.SW_Write("======================================================================")
            ClsLog.SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
            ClsLog.SW_Write("Update :")
            ClsLog.SW_Write("Table Name :" & DataTableName)
            ClsLog.SW_Write(Sql_Query)
            ClsLog.SW_Write("======================================================================")

        Catch ex As Exception
            ' Any failure, including one from Open, is shown through ShowErrorMsg and not
            ' rethrown.
            Call ShowErrorMsg("ClsConnection", "Update", ex, "")
        End Try
    End Sub
    Public Sub Fill_DataSet(ByVal Sql_Query As String, ByVal DataTableName As String)
        Dim Auto_Close As Boolean

        If Con_Server.State = ConnectionState.Closed Then
            Call Open()
            Auto_Close = True
        End If

        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
                Con_Sqlcommand.CommandTimeout = 0
                Con_Adapter.SelectCommand = Con_Sqlcommand

                ' With the schema and primary key in place, a second fill of the same table
                ' updates rows by key instead of appending duplicates.
                Con_Adapter.FillSchema(Con_DataSet, SchemaType.Source, DataTableName)
                Con_Adapter.Fill(Con_DataSet, DataTableName)
            End If
        Finally
            If Auto_Close = True Then
                Auto_Close = False
                Call Close()
            End If
        End Try

        ClsLog.SW_Write("======================================================================")
        ClsLog.SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        ClsLog.SW_Write("Fill_Dataset :")
        ClsLog.SW_Write("Table Name :" & DataTableName)
        ClsLog.SW_Write(Sql_Query)
        ClsLog.SW_Write("======================================================================")

    End Sub
    Public Sub Fill_DataSet_Sp(ByVal Sql_Query As String, ByVal DataTableName As String, ByVal Sp_Param As String, ByVal Sp_Param_Type As String, ByVal Sp_Param_Value As String, Optional ByVal With_Schema As Boolean = True)
        Dim Auto_Close As Boolean

        If Con_Server.State = ConnectionState.Closed Then
            Call Open()
            Auto_Close = True
        End If

        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
                Con_Sqlcommand.CommandTimeout = 0
                Con_Sqlcommand.CommandType = CommandType.StoredProcedure

                'Add Parameter to Store Procedure.
                Dim Param_Name, Param_Type, Param_Value As String

                ' Uses the same parallel-list rules as GetValue_Sp, but without checking first
                ' whether Sp_Param is empty.
                For i As Integer = 0 To Sp_Param.Split(",").ToArray.Count - 1
                    Param_Name = Sp_Param.Split(",").ToArray()(i).Trim
                    Param_Type = Sp_Param_Type.Split(",").ToArray()(i).Trim.ToUpper
                    Param_Value = Sp_Param_Value.Split(",").ToArray()(i).Trim

                    If Param_Type = "Date".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Name, SqlDbType.DateTime)
                    ElseIf Param_Type = "Varchar".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Name, SqlDbType.VarChar)
                    ElseIf Param_Type = "Int".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Name, SqlDbType.Int)
                    ElseIf Param_Type = "Money".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Name, SqlDbType.Money)
                    End If

                    Con_Sqlcommand.Parameters(Param_Name).Value = Param_Value
                Next

                Con_Adapter.SelectCommand = Con_Sqlcommand
                ' With With_Schema False, no key or column setup is done, so Fill infers the
                ' columns and appends rows without matching them by key.
                If With_Schema = True Then
                    Con_Adapter.FillSchema(Con_DataSet, SchemaType.Source, DataTableName)
                End If
                Con_Adapter.Fill(Con_DataSet, DataTableName)
            End If
        Finally
            If Auto_Close = True Then
                Auto_Close = False
                Call Close()
            End If
        End Try

        ClsLog.SW_Write("======================================================================")
        ClsLog.SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        ClsLog.SW_Write("Fill_Dataset :")
        ClsLog.SW_Write("Table Name :" & DataTableName)
        ClsLog.SW_Write(Sql_Query)
        ClsLog.SW_Write("======================================================================")
    End Sub
    Public Sub Add_DataTable(ByVal New_DataTable As DataTable)
        Try
            ' A table whose name is already present is skipped silently; a table already owned by
            ' another DataSet makes Add throw, and the error goes to ShowErrorMsg.
            If Not Con_DataSet.Tables.Contains(New_DataTable.TableName) Then
                Con_DataSet.Tables.Add(New_DataTable)
            End If

            ClsLog.SW_Write("======================================================================")
            ClsLog.SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
            ClsLog.SW_Write("Add_DataTable :")
            ClsLog.SW_Write("Table Name :" & New_DataTable.TableName)
            ClsLog.SW_Write("======================================================================")

        Catch ex As Exception
            Call ShowErrorMsg("ClsConnection", "Add_DataTable", ex, "")
        End Try
    End Sub
    Public Sub Remove_DataTable(ByVal Table_Name As String)
        If Con_DataSet.Tables.Contains(Table_Name) Then
            ' CanRemove is False when, for example, a relation or constraint depends on the table.
            ' The table then stays without any error, yet the removal is still logged.
            If Con_DataSet.Tables.CanRemove(Con_DataSet.Tables(Table_Name)) Then
                Con_DataSet.Tables.Remove(Table_Name)
            End If
        End If

        ClsLog.SW_Write("======================================================================")
        ClsLog.SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        ClsLog.SW_Write("Remove_DataTable :")
        ClsLog.SW_Write("Table Name :" & Table_Name)
        ClsLog.SW_Write("======================================================================")

    End Sub
    Public Sub Clear_Rows(ByVal Table_Name As String)
        Try
            If Con_DataSet.Tables.Contains(Table_Name) Then
                ' A missing table is ignored; clearing removes the rows but keeps the columns and
                ' the schema.
                Con_DataSet.Tables(Table_Name).Rows.Clear()
            End If
        Catch ex As Exception
            Call ShowErrorMsg("ClsConnection", "Clear_Rows", ex, "")
        End Try

    End Sub
End Class
