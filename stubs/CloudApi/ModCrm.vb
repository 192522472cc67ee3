' Stand-in for the vendor's CRM API (not the real service): each shop's cloud copy is a database
' Cloud_<shopid> on the SQL Server (stand-in), made on first use from the Database/ scripts named by
' Cloud_Template. The posted sql runs there; uploads and loyalty data are written there.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Module ModCrm

    Private ReadOnly Db_Lock As New Object

#Region "Pages"
    Public Function Serve(ByVal Page As String, ByVal Req As JObject) As String
        ' A page of a shop's copy without a shop (an installation with no licensed customer id) gets the API's failure answer.
        If Str(Req("shopid")) = "" AndAlso Page <> "get_current_ip.php" Then Return Api_Error("No shopid: the shop is not registered with the cloud")
        Select Case Page
            Case "get_current_ip.php"
                ' Nothing in the suite tells the cloud a server's SQL address (logimei.php carries the
                ' web ports), so it has none to give: the programs keep their own data source.
                Return Api_Error("No server address kept for customer " & Str(Req("customerid")))
            Case "get_loyalty_points.php"
                ' The customer's loyalty transactions kept from update_loyalty_redeem_trans.php.
                Return Run_Sql(Req, "select * from Loyalty_Redeem_Trans where hq_cust_code = @p0", False, Str(Req("cust_code")))
            Case "update_loyalty_master.php"
                Dim Db As String = Shop_Database(Req)
                Dim Count As Integer = 0
                For Each Part In {"head|Mast_LoyaltyPrg", "dtl|Mast_LoyaltyPrg_Dtl", "gift|Mast_LoyaltyPrg_Gift"}
                    Dim Rows As JArray = TryCast(Req(Part.Split("|"c)(0)), JArray)
                    If Rows Is Nothing Then Continue For
                    For Each Code In Rows.Select(Function(R) Str(R("LoyPrg_Code"))).Distinct()
                        Execute(Db, "delete from " & Part.Split("|"c)(1) & " where LoyPrg_Code = @p0", Code)
                    Next
                    Count += Keep_Rows(Db, Part.Split("|"c)(1), Rows, False)
                Next
                Return New JObject From {{"status", 1}, {"records", Count}}.ToString(Formatting.None)
            Case "update_loyalty_redeem_trans.php"
                Dim Row As JObject = CType(Req.DeepClone(), JObject)
                Row.Remove("shopid")
                Dim Count As Integer = Keep_Rows(Shop_Database(Req), "Loyalty_Redeem_Trans", New JArray(Row), True)
                Return New JObject From {{"status", 1}, {"records", Count}}.ToString(Formatting.None)
            Case "get_value.php"
                Return Run_Sql(Req, Str(Req("sql")), True)
            Case Else
                ' sync_master.php and the Sync_Api_Name pages: a download posts sql, an upload posts
                ' its rows as head; the upload's rows are kept in a table named after the page.
                If Req("head") IsNot Nothing Then
                    Dim Rows As JArray = CType(Req("head"), JArray)
                    Keep_Rows(Shop_Database(Req), Safe_Name(IO.Path.GetFileNameWithoutExtension(Page)), Rows, True)
                    Return New JObject From {{"status", 1}, {"data", Rows}}.ToString(Formatting.None)
                End If
                If Req("sql") Is Nothing Then Throw New ClsHttp_Error(404, "Not Found")
                Return Run_Sql(Req, Str(Req("sql")), False)
        End Select
    End Function

    ''' <summary>
    ''' Runs Sql in the shop's cloud copy: {status:1, value:first cell} (Scalar) or {status:1, data:[rows]};
    ''' a SQL error gives status 0 with its message.
    ''' </summary>
    Private Function Run_Sql(ByVal Req As JObject, ByVal Sql As String, ByVal Scalar As Boolean, ByVal ParamArray Values() As Object) As String
        Dim Dt As New DataTable
        Try
            Using Con As New SqlConnection(Connection(Shop_Database(Req))), Cmd As New SqlCommand(Sql, Con)
                Add_Params(Cmd, Values)
                Con.Open()
                Using Da As New SqlDataAdapter(Cmd)
                    Da.Fill(Dt)
                End Using
            End Using
        Catch ex As SqlException
            If ex.Message.IndexOf("Loyalty_Redeem_Trans", StringComparison.OrdinalIgnoreCase) >= 0 Then Return New JObject From {{"status", 1}, {"data", New JArray()}}.ToString(Formatting.None)
            Return Api_Error(ex.Message, Sql)
        End Try
        If Scalar Then Return New JObject From {{"status", 1}, {"value", If(Dt.Rows.Count > 0 AndAlso Dt.Columns.Count > 0, CStr(Dt.Rows(0)(0) & ""), "")}}.ToString(Formatting.None)
        Return New JObject From {{"status", 1}, {"data", JArray.FromObject(Dt)}}.ToString(Formatting.None)
    End Function
#End Region

#Region "Cloud copies"
    Private Function Connection(ByVal Db As String) As String
        Return New SqlConnectionStringBuilder(Sql_Connection) With {.InitialCatalog = Db}.ConnectionString
    End Function

    Private Sub Add_Params(ByVal Cmd As SqlCommand, ByVal Values() As Object)
        For i As Integer = 0 To Values.Length - 1
            Cmd.Parameters.AddWithValue("@p" & i, If(Values(i), DBNull.Value))
        Next
    End Sub

    Public Function Execute(ByVal Db As String, ByVal Sql As String, ByVal ParamArray Values() As Object) As Integer
        Using Con As New SqlConnection(Connection(Db)), Cmd As New SqlCommand(Sql, Con)
            Add_Params(Cmd, Values)
            Con.Open()
            Return Cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' The shop's cloud copy (database Cloud_&lt;shopid&gt;), made from the Cloud_Template scripts when
    ''' it is not there yet (sp_attach_db of a data file that does not exist makes a fresh database).
    ''' </summary>
    Public Function Shop_Database(ByVal Req As JObject) As String
        Dim Shop As String = Str(Req("shopid"))
        If Shop = "" Then Throw New ClsHttp_Error(400, "No shopid")
        Dim Db As String = "Cloud_" & Safe_Name(Shop)
        SyncLock Db_Lock
            Using Con As New SqlConnection(Sql_Connection), Cmd As New SqlCommand("select count(*) from sys.databases where name = @p0", Con)
                Cmd.Parameters.AddWithValue("@p0", Db)
                Con.Open()
                If CInt(Cmd.ExecuteScalar()) = 0 Then
                    Cmd.CommandText = "exec sp_attach_db @p0, @p1"
                    Cmd.Parameters.AddWithValue("@p1", Cloud_Template & ".mdf")
                    Cmd.CommandTimeout = 600
                    Cmd.ExecuteNonQuery()
                End If
            End Using
        End SyncLock
        Return Db
    End Function

    ''' <summary>A JSON value as a parameter value.</summary>
    Private Function Value_Of(ByVal Token As JToken) As Object
        If Token Is Nothing OrElse Token.Type = JTokenType.Null Then Return DBNull.Value
        If TypeOf Token Is JValue Then Return CType(Token, JValue).Value
        Return Token.ToString(Formatting.None)
    End Function

    ''' <summary>
    ''' Inserts the rows into Table with the columns they share with it. With Make, a missing table is
    ''' made (and missing columns added) as nvarchar(max) columns named after the rows' fields.
    ''' </summary>
    Public Function Keep_Rows(ByVal Db As String, ByVal Table As String, ByVal Rows As JArray, ByVal Make As Boolean) As Integer
        If Rows.Count = 0 Then Return 0
        Dim Columns As New List(Of String)
        Dim Fields = CType(Rows(0), JObject).Properties().Select(Function(P) P.Name).ToList()
        SyncLock Db_Lock
            Try
                Using Con As New SqlConnection(Connection(Db)), Cmd As New SqlCommand("select top 0 * from [" & Table & "]", Con)
                    Con.Open()
                    Using Rd = Cmd.ExecuteReader()
                        For i As Integer = 0 To Rd.FieldCount - 1
                            Columns.Add(Rd.GetName(i))
                        Next
                    End Using
                End Using
            Catch ex As SqlException
                If Not Make Then Throw
                Execute(Db, "create table [" & Table & "] (" & String.Join(", ", Fields.Select(Function(F) "[" & Safe_Name(F) & "] nvarchar(max) null")) & ")")
                Columns.AddRange(Fields.Select(Function(F) Safe_Name(F)))
            End Try
            If Make Then
                For Each F In Fields.Where(Function(X) Not Columns.Contains(Safe_Name(X), StringComparer.OrdinalIgnoreCase))
                    Execute(Db, "alter table [" & Table & "] add [" & Safe_Name(F) & "] nvarchar(max) null")
                    Columns.Add(Safe_Name(F))
                Next
            End If
        End SyncLock
        Dim Kept = Fields.Where(Function(F) Columns.Contains(F, StringComparer.OrdinalIgnoreCase) AndAlso Not F.Equals("ts", StringComparison.OrdinalIgnoreCase)).ToList()
        ' The cloud's own ts: when it got the row, so that a later download "where ts > ..." finds it.
        Dim Ts As String = If(Columns.Contains("ts", StringComparer.OrdinalIgnoreCase), ", [ts]", "")
        Dim Sql As String = "insert into [" & Table & "] (" & String.Join(", ", Kept.Select(Function(F) "[" & F & "]")) & Ts & ") values (" & String.Join(", ", Kept.Select(Function(F, i) "@p" & i)) & If(Ts = "", "", ", getdate()") & ")"
        For Each Row As JObject In Rows
            Execute(Db, Sql, Kept.Select(Function(F) Value_Of(Row(F))).ToArray())
        Next
        Return Rows.Count
    End Function
#End Region

End Module
