Imports Xunit

''' <summary>
''' The SQL Server stand-in (stubs/sqlserver, started by stubs/sqlserver/start) that the programs'
''' settings and Register.ini point at in the tests.
''' </summary>
Public Module Stand_In
    Public ReadOnly Data_Source As String = "localhost," & If(Environment.GetEnvironmentVariable("SQLSERVER_PORT"), "14330")
    Public Const Sa_Password As String = "StandIn_sa1"

    ''' <summary>
    ''' Register.ini of a server installation in the programs' folder (the tests' folder), as
    ''' ZendeNo's FrmRegister writes it.
    ''' </summary>
    Public Sub Write_Register_Ini()
        Dim Register As New ZendeNo.Cls_RegisterIni With {.Get_Installation_Type = "Server", .Get_Till_Name = "Serve", .Get_Server_DataSource = Data_Source, .Get_Server_Password = Sa_Password}
        Assert.Equal("", Register.Write())
    End Sub

    ''' <summary>
    ''' Runs a statement on Bpartner with the values as parameters @p0, @p1 ... and returns the
    ''' first value it selects, for the rows a test puts there and reads back.
    ''' </summary>
    Public Function Run_Sql(ByVal Sql As String, ByVal ParamArray Values() As Object) As Object
        Using Con As New SqlClient.SqlConnection("Data Source=" & Data_Source & ";Initial Catalog=Bpartner;User ID=sa;Password=" & Sa_Password), Cmd As New SqlClient.SqlCommand(Sql, Con)
            For i As Integer = 0 To Values.Length - 1
                Cmd.Parameters.AddWithValue("@p" & i, Values(i))
            Next
            Con.Open()
            Return Cmd.ExecuteScalar()
        End Using
    End Function
End Module
