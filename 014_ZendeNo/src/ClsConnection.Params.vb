Imports System.Data.SqlClient

Partial Public Class ClsConnection
#Region "Commands with parameters"
    ''' <summary>
    ''' Runs Sql with its values as parameters @P0, @P1 ... (in the order given), on the open
    ''' connection and transaction, as Execute does; returns the affected row count as text.
    ''' </summary>
    Public Function Execute_Params(ByVal [Sql] As String, ByVal ParamArray Values() As Object) As String
        ' An offline POS skips the server, as Execute and Fill_DataSet do.
        If Isit_POS And Not Con_Server_Status Then Return Nothing
        Dim Toggle_Open As Boolean
        If Con_Server Is Nothing OrElse Con_Server.State = ConnectionState.Closed Then Open() : Toggle_Open = True
        Try
            Return Param_Command([Sql], Values).ExecuteNonQuery().ToString
        Finally
            If Toggle_Open Then Close()
        End Try
    End Function

    ''' <summary>
    ''' GetValue with its values as parameters @P0, @P1 ...: the first column of the first row,
    ''' Nothing when there is no row.
    ''' </summary>
    Public Function GetValue_Params(ByVal [Sql] As String, ByVal ParamArray Values() As Object) As Object
        If Isit_POS And Not Con_Server_Status Then Return Nothing
        Dim Toggle_Open As Boolean
        If Con_Server Is Nothing OrElse Con_Server.State = ConnectionState.Closed Then Open() : Toggle_Open = True
        Try
            Return Param_Command([Sql], Values).ExecuteScalar()
        Finally
            If Toggle_Open Then Close()
        End Try
    End Function

    ''' <summary>Fill_DataSet with its values as parameters @P0, @P1 ...: the rows go to table DataTableName of Con_DataSet.</summary>
    Public Sub Fill_DataSet_Params(ByVal Sql_Query As String, ByVal DataTableName As String, ByVal ParamArray Values() As Object)
        If Isit_POS And Not Con_Server_Status Then Exit Sub
        Dim Toggle_Open As Boolean
        If Con_Server Is Nothing OrElse Con_Server.State = ConnectionState.Closed Then Open() : Toggle_Open = True
        Try
            Using Adapter As New SqlDataAdapter(Param_Command(Sql_Query, Values))
                Adapter.Fill(Con_DataSet, DataTableName)
            End Using
        Finally
            If Toggle_Open Then Close()
        End Try
    End Sub

    ''' <summary>
    ''' Offline, a row of Table_Name goes to its offline copy Off_Table_Name (loaded by Check_Offline_Table) and that
    ''' copy's file, where the offline sync finds it: Names and Values pair up; columns the copy lacks are left out.
    ''' </summary>
    Public Sub Insert_Offline_Row(ByVal Table_Name As String, ByVal Names() As String, ByVal Values() As Object)
        Dim Dt As DataTable = Prop_Con_DataSet.Tables("Off_" & Table_Name)
        Dim Row As DataRow = Dt.NewRow
        For i As Integer = 0 To Names.Length - 1
            If Dt.Columns.Contains(Names(i)) Then Row(Names(i)) = If(Values(i), DBNull.Value)
        Next
        Dt.Rows.Add(Row)
        Dt.WriteXml(Prop_Offline_XML_Path & IO.Path.DirectorySeparatorChar & Dt.TableName & ".XML", XmlWriteMode.WriteSchema, False)
    End Sub

    Private Function Param_Command(ByVal [Sql] As String, ByVal Values() As Object) As SqlCommand
        Dim Cmd As New SqlCommand([Sql], Con_Server, Con_SqlTransaction)
        Cmd.CommandTimeout = 0
        For i As Integer = 0 To Values.Length - 1
            Cmd.Parameters.AddWithValue("@P" & i, If(Values(i), DBNull.Value))
        Next
        SW_Write("Execute_Params :")
        SW_Write([Sql])
        Return Cmd
    End Function
#End Region
End Class
