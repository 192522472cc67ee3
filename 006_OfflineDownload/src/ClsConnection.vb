' Wraps one SQL Server connection, and an optional second connection to a client data source,
' behind string-based calls for commands, scalars, binary reads and DataSet filling or updating.
' The first Open reads the server, catalog, user and password from the ServerConnection setting
' and builds both connection strings. Most query methods open a closed connection themselves and
' close it afterwards, but leave a connection the caller opened untouched, so calls made between
' BeginTransaction and CommitTransaction share one connection. Each command is given the current
' transaction, and filled tables go into Con_DataSet.
Imports System.Data.SqlClient

Public Class ClsConnection
    ''' <summary>
    ''' Created up front so the State checks in the query methods read Closed before the first Open
    ''' instead of failing on Nothing.
    ''' </summary>
    Dim Con_Server As New SqlConnection
    Dim Con_Client As SqlConnection

    Dim Con_Sqlcommand As SqlCommand
    Dim Con_SqlcommandBuilder As SqlCommandBuilder
    ''' <summary>
    ''' One adapter is shared by every fill and update call, so its SelectCommand and FillLoadOption
    ''' carry over between calls.
    ''' </summary>
    Dim Con_Adapter As New SqlDataAdapter
    Dim Con_SqlTransaction As SqlTransaction

    Dim Con_String_Server As String
    Dim Con_String_Client As String

    Dim Con_Server_DataSource As String
    Dim Con_Client_DataSource As String
    Dim Con_DataBase As String
    Dim Con_User As String = "sa"
    Dim Con_Password As String

    Sub main()
        Con_Server_DataSource = "localhost\SOLBENIA"
        Con_Client_DataSource = "localhost\SOLBENIA"
        Con_DataBase = "BPartner"
        Con_Password = "<password>"
        Dim Con_Array As Array, Con_Sub As Array
        ' ServerConnection is read by position after splitting on ";" and "=": part 0 is the data
        ' source, part 1 the catalog, part 2 the user and part 3 (the rest of the text) the password.
        ' For "Data Source=A;Initial Catalog=B;User ID=u;Password=p" this gives A, B, u and p. Only
        ' the password may hold ";" or "=", and fewer than four parts throws.
        Con_Array = Split(My.Settings.ServerConnection, ";", 4)
        Con_Sub = Split(Con_Array(0), "=")
        Con_Server_DataSource = Con_Sub(1).ToString
        Con_Sub = Split(Con_Array(1), "=")
        Con_DataBase = Con_Sub(1).ToString
        Con_Sub = Split(Con_Array(2), "=", 2)
        Con_User = Con_Sub(1).ToString
        Con_Sub = Split(Con_Array(3), "=", 2)
        Con_Password = Con_Sub(1).ToString
        ' The client data source set at the start of this method is passed on, so only the server
        ' source comes from the setting.
        Build_Connection_String(Con_Server_DataSource, Con_DataBase, Con_Password, Con_Client_DataSource)
    End Sub

    Sub Build_Connection_String(ByVal Con_Server_DataSource As String, ByVal Con_DataBase As String, ByVal Con_Password As String, Optional ByVal Con_Client_DataSource As String = "")
        ' An empty client source falls back to the server source, so both strings point at the
        ' same instance.
        If Con_Client_DataSource = String.Empty Then Con_Client_DataSource = Con_Server_DataSource
        ' The password is put in double quotes with any inner quote doubled, so a password with
        ' ";" stays one value: p"x;y becomes Password="p""x;y". The user comes from the Con_User
        ' field, not from a parameter.
        Con_String_Server = "Data Source=" + Con_Server_DataSource + ";Initial Catalog=" & Con_DataBase & ";User ID=" & Con_User & ";Password=""" & Replace(Con_Password, """", """""") & """"
        Con_String_Client = "Data Source=" + Con_Client_DataSource + ";Initial Catalog=" & Con_DataBase & ";User ID=" & Con_User & ";Password=""" & Replace(Con_Password, """", """""") & """"
    End Sub

    Sub Open()
        ' main runs only while no server source is set, so the setting is parsed once per
        ' instance.
        If Con_Server_DataSource = "" Then main()
        Con_Server = New SqlConnection(Con_String_Server)
        Con_Server.Open()
        ' Settings are saved only after the connection has opened without an exception.
        My.Settings.Save()
    End Sub

    Sub Close()
        Con_Server.Close()
        ' Clearing the pool drops every pooled connection for this connection string, so the next
        ' Open makes a new physical connection.
        SqlConnection.ClearPool(Con_Server)
        Con_Server.Dispose()
    End Sub

    Sub Client_Open()
        Try
            Con_Client = New SqlConnection(Con_String_Client)
            Con_Client.Open()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Client_Open", ex, "")
        End Try


    End Sub

    Sub Client_Close()
        Try
            Con_Client.Close()
            SqlConnection.ClearPool(Con_Client)
            Con_Client.Dispose()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Client_Close", ex, "")
        End Try
    End Sub

    Sub BeginTransaction()
        Try
            ' The server connection must already be open, so call Open before this; the error is
            ' rethrown so the caller stops.
            Con_SqlTransaction = Con_Server.BeginTransaction
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "BeginTransaction", ex, "")
            Throw
        End Try
    End Sub

    Sub RollBack()
        Try
            ' Only rolls back; the connection stays open until Close is called.
            Con_SqlTransaction.Rollback()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "RollBack", ex, "")
        End Try
    End Sub

    Sub CommitTransaction()
        Try
            ' A successful commit also closes the connection. On failure a rollback is tried, its
            ' own error is ignored, and the connection is closed before the first error is
            ' rethrown.
            Con_SqlTransaction.Commit()
            Close()
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "CommitTransaction", ex, "")
            Try
                Con_SqlTransaction.Rollback()
            Catch
            End Try
            Close()
            Throw
        End Try

    End Sub

    Public Sub Execute(ByVal Sql As String)
        Dim Is_Close As Boolean
        ' A connection this method opened is closed again, also when the command fails; one opened
        ' by the caller stays open.
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Is_Close = True
        End If
        If Con_Server.State = ConnectionState.Open Then
            Con_Sqlcommand = New SqlCommand(Sql, Con_Server, Con_SqlTransaction)
            Try
                Con_Sqlcommand.ExecuteNonQuery()
            Catch
                If Is_Close Then Close()
                Throw
            End Try
        End If
        If Is_Close Then
            Is_Close = False
            Close()
        End If
    End Sub

    Public Function GetRow(ByVal Sql As String) As SqlDataReader
        ' Unlike the other methods this neither opens nor closes the connection, so the caller
        ' must open it and close the returned reader.
        Con_Sqlcommand = New SqlCommand(Sql, Con_Server, Con_SqlTransaction)
        Dim dr As SqlDataReader = Con_Sqlcommand.ExecuteReader()
        Return dr
    End Function

    Public Function GetValue(ByVal Sql As String) As Object
        Dim Is_Close As Boolean
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Is_Close = True
        End If
        Con_Sqlcommand = New SqlCommand(Sql, Con_Server, Con_SqlTransaction)
        ' ExecuteScalar returns the first column of the first row, or Nothing when there are no
        ' rows.
        Dim value As Object = Con_Sqlcommand.ExecuteScalar()
        If Is_Close Then
            Is_Close = False
            Close()
        End If
        Return value
    End Function

    Public Function GetByte(ByVal Sql As String) As System.IO.MemoryStream
        Dim Is_Close As Boolean
        Dim mstream As New System.IO.MemoryStream
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Is_Close = True
        End If
        If Con_Server.State = ConnectionState.Open Then
            Con_Sqlcommand = New SqlCommand(Sql, Con_Server, Con_SqlTransaction)
            ' Zero removes the command time limit, so large binary reads are not cut off.
            Con_Sqlcommand.CommandTimeout = 0
            Dim arrImage() As Byte
            ' No rows gives Nothing and an empty stream. A NULL column gives DBNull, which also
            ' gives an empty stream.
            Dim scalar As Object = Con_Sqlcommand.ExecuteScalar
            If Not IsDBNull(scalar) Then arrImage = CType(scalar, Byte())
            If arrImage IsNot Nothing Then
                ' The stream is built over the fetched array, then the same bytes are written from
                ' position 0, so it ends positioned at its end.
                mstream = New System.IO.MemoryStream(arrImage, 0, arrImage.Length)
                mstream.Write(arrImage, 0, arrImage.Length)
            End If
        End If
        If Is_Close Then
            Is_Close = False
            Close()
        End If
        Return mstream
    End Function

    Public Sub Update(ByVal Sql_Query As String, ByVal DataTableName As String)
        Dim Is_Close As Boolean
        Try
            If Con_Server.State = ConnectionState.Closed Then
                Open()
                Is_Close = True
            End If
            Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
            Con_Adapter.SelectCommand = Con_Sqlcommand
            ' The builder makes the insert, update and delete commands from the select, which
            ' needs a primary key or unique column in its result.
            Con_SqlcommandBuilder = New SqlCommandBuilder(Con_Adapter)
            ' FillSchema loads key and column information, so Fill can match incoming rows to
            ' existing rows by key.
            Con_Adapter.FillSchema(Con_DataSet, SchemaType.Source, DataTableName)
            ' PreserveChanges refreshes only the original values of matched rows and keeps pending
            ' local edits, so Update then sends those edits; the option is reset to
            ' OverwriteChanges afterwards.
            Con_Adapter.FillLoadOption = LoadOption.PreserveChanges
            Con_Adapter.Fill(Con_DataSet, DataTableName)
            Con_Adapter.FillLoadOption = LoadOption.OverwriteChanges
            Con_Adapter.Update(Con_DataSet, DataTableName)
            If Is_Close Then
                Is_Close = False
                Close()
            End If
        Catch ex As Exception
            ' Errors are shown, then rethrown after a connection opened above is closed.
            Con_Adapter.FillLoadOption = LoadOption.OverwriteChanges
            ShowErrorMsg("ClsConnection", "Update", ex, "")
            If Is_Close Then Close()
            Throw
        End Try

    End Sub

    Public Sub Fill_DataSet(ByVal Sql_Query As String, ByVal DataTableName As String)
        Dim Is_Close As Boolean
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Is_Close = True
        End If
        If Con_Server.State = ConnectionState.Open Then
            Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
            Con_Adapter.SelectCommand = Con_Sqlcommand
            ' With the schema loaded, rows already in the table with the same key are overwritten
            ' instead of added twice.
            Con_Adapter.FillSchema(Con_DataSet, SchemaType.Source, DataTableName)
            Con_Adapter.Fill(Con_DataSet, DataTableName)
        End If
        If Is_Close Then
            Is_Close = False
            Close()
        End If
    End Sub

    Public Sub Fill_DataSet_Sp(ByVal Sql_Query As String, ByVal DataTableName As String _
                               , ByVal Sp_Param As String, ByVal Sp_Param_Type As String, ByVal Sp_Param_Value As String, Optional ByVal With_Schema As Boolean = False)
        Dim Is_Close As Boolean
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Is_Close = True
        End If
        If Con_Server.State = ConnectionState.Open Then
            Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
            Con_Sqlcommand.CommandTimeout = 0
            Con_Sqlcommand.CommandType = CommandType.StoredProcedure
            ' The three lists are read in parallel by position: "@Id,@Name" with "int,varchar" and
            ' "5,abc" gives @Id as Int with value 5 and @Name as VarChar with abc. A list shorter
            ' than Sp_Param throws.
            If Sp_Param <> "" Then
                Dim Sp_P, Sp_Data_Type, Sp_Data_Value As String
                For i As Integer = 0 To Sp_Param.Split(","c).ToArray.Count - 1
                    Sp_P = Sp_Param.Split(","c).ToArray(i).Trim
                    Sp_Data_Type = Sp_Param_Type.Split(","c).ToArray(i).Trim.ToUpper
                    Sp_Data_Value = Sp_Param_Value.Split(","c).ToArray(i).Trim
                    ' Type names are matched without regard to case. A name other than these four
                    ' adds no parameter, so the lookup by name on the next assignment throws.
                    If Sp_Data_Type = "Date".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Sp_P, SqlDbType.DateTime)
                    ElseIf Sp_Data_Type = "Varchar".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Sp_P, SqlDbType.VarChar)
                    ElseIf Sp_Data_Type = "Int".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Sp_P, SqlDbType.Int)
                    ElseIf Sp_Data_Type = "Money".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Sp_P, SqlDbType.Money)
                    End If
                    ' Each value is passed as text and left to the provider to convert to the
                    ' declared type.
                    Con_Sqlcommand.Parameters(Sp_P).Value = Sp_Data_Value
                Next
            End If
            Con_Adapter.SelectCommand = Con_Sqlcommand
            ' The schema is optional here, so without it rows are appended even when keys repeat.
            If With_Schema Then Con_Adapter.FillSchema(Con_DataSet, SchemaType.Source, DataTableName)
            Con_Adapter.Fill(Con_DataSet, DataTableName)
        End If
        If Is_Close Then
            Is_Close = False
            Close()
        End If
    End Sub

    Sub Add_DataTable(ByVal New_DataTable As DataTable)
        Try
            ' A table whose name is already present is skipped; other errors, such as a table that
            ' belongs to another DataSet, are passed to ShowErrorMsg and not rethrown.
            If Not Con_DataSet.Tables.Contains(New_DataTable.TableName) Then Con_DataSet.Tables.Add(New_DataTable)
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Add_DataTable", ex, "")
        End Try

    End Sub

    Sub Remove_DataTable(ByVal Table_Name As String)
        ' A missing table name is ignored.
        If Con_DataSet.Tables.Contains(Table_Name) Then Con_DataSet.Tables.Remove(Table_Name)
    End Sub

    Sub Clear_Rows(ByVal Table_Name As String)
        Try
            If Con_DataSet.Tables.Contains(Table_Name) Then
                ' Clears only the rows; the table and its columns stay in Con_DataSet.
                Con_DataSet.Tables(Table_Name).Rows.Clear()
            End If
        Catch ex As Exception
            ShowErrorMsg("ClsConnection", "Clear_Rows", ex, "")
        End Try
    End Sub
End Class
