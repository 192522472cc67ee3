' Runs T-SQL through ClsConnection against a local SQL Server and checks what comes back. Each
' test gets a connection from Connect, which reads the port and sa password through Setting.
' Make_Items then drops and recreates Tst_Item with the same three rows, so each test starts from
' a known table. Queries run through Execute, GetValue, Fill_DataSet and Fill_DataSet_Sp. Fill
' reuses one DataSet table named T, clearing it before every fill.
Imports System.Data.SqlClient
Imports Xunit

''' <summary>
''' ZendeNo.ClsConnection against the SQL Server stand-in (stubs/sqlserver, started by its start script):
''' the T-SQL the suite writes, transactions, stored procedures, backup and restore.
''' </summary>
Public Class ClsConnection_Tests

#Region "Helpers"
    ''' <summary>A stand-in setting: its environment variable, else the stand-in's App.config.</summary>
    Private Shared Function Setting(ByVal Key As String, ByVal Env As String) As String
        ' An environment variable takes precedence; the config file is read only when the variable
        ' is unset or empty.
        Dim V As String = Environment.GetEnvironmentVariable(Env)
        If Not String.IsNullOrEmpty(V) Then Return V
        ' The config is looked up in a SqlServerStandIn folder that sits beside the test output
        ' folder.
        Dim Config As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "SqlServerStandIn", "SqlServerStandIn.exe.config")
        ' First throws InvalidOperationException when no add element carries the key, so a missing
        ' setting fails the test here.
        Return XDocument.Load(Config).Descendants("add").First(Function(E) E.@key = Key).@value
    End Function

    ''' <summary>A ClsConnection set up the way the programs set it up, on database Db.</summary>
    Private Shared Function Connect(ByVal Db As String) As ZendeNo.ClsConnection
        ' SqlClient reads "host,port" as a TCP port on that host.
        Dim Server As String = "127.0.0.1," & Setting("Port", "SQLSERVER_PORT")
        Dim Con As New ZendeNo.ClsConnection
        Con.Build_Connection_Server_DataSource(Server)
        Con.Build_Connection_String(Server, Db, Setting("Sa_Password", "SQLSERVER_SA_PASSWORD"), "")
        Con.Open()
        Return Con
    End Function

    ''' <summary>
    ''' Removing T first means the table read back after Fill_DataSet holds only this query's
    ''' result.
    ''' </summary>
    Private Shared Function Fill(ByVal Con As ZendeNo.ClsConnection, ByVal Sql As String) As DataTable
        Con.Remove_DataTable("T", True)
        Con.Fill_DataSet(Sql, "T")
        Return Con.Con_DataSet.Tables("T")
    End Function

    Private Shared Sub Make_Items(ByVal Con As ZendeNo.ClsConnection)
        ' The drop guard (type 'U' is a user table) lets the helper run again on a database that
        ' already has the table.
        Con.Execute("if exists (Select * FROM dbo.sysobjects WHERE id = OBJECT_ID(N'dbo.Tst_Item') and [Type]='U') Drop table Tst_Item")
        ' The IDENTITY starts at 1, so the three inserts get codes 1, 2 and 3. Rows that omit
        ' Active or Sold_On take the defaults 1 and getdate().
        Con.Execute("CREATE TABLE [dbo].[Tst_Item] ([Item_Code] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Item_Name] nvarchar(100) NULL, " &
                    "[Rate] money NULL, [Active] bit NULL DEFAULT ((1)), [Sold_On] datetime NULL DEFAULT (getdate()), [Qty] decimal(18,3) NULL)")
        ' Execute reports the affected row count, here "1" for a single insert.
        Assert.Equal("1", Con.Execute("Insert into Tst_Item (Item_Name, Rate, Qty, Sold_On) values ('Tea', 10.5, 2, '2026-01-31')"))
        ' Coffee is the only inactive row, and its Sold_On falls to the getdate() default.
        Con.Execute("Insert into Tst_Item (Item_Name, Rate, Qty, Active) values ('Coffee', 20, 1, 0)")
        ' Milk has a NULL Rate, which the null checks below depend on.
        Con.Execute("Insert into Tst_Item (Item_Name, Rate, Qty) values ('Milk', NULL, 3)")
    End Sub
#End Region

    <Fact>
    Public Sub Execute_GetValue_And_Fill_Run_The_Suites_TSql()
        Dim Con = Connect("tempdb")
        Make_Items(Con)
        ' The max code is 3, so the next code is 3 + 1 = 4.
        Assert.Equal(4, CInt(Con.GetValue("Select isnull(max(Item_Code), 0) + 1 from Tst_Item")))
        ' 'TEA%' matches 'Tea' only under a case-insensitive collation.
        Assert.Equal("Tea", Con.GetValue("Select top 1 Item_Name from Tst_Item with (nolock) where Item_Name like 'TEA%' order by Item_Code"))
        ' The self-join updates only the two rows with a Rate (Tea and Coffee). Tea goes from 10.5
        ' to 11.5 and Coffee from 20 to 21.
        Assert.Equal(2, Con.Execute("update a set Rate = a.Rate + 1 from Tst_Item a inner join Tst_Item b on a.Item_Code = b.Item_Code where a.Rate is not null"))

        ' Ordered by Item_Name, the rows come back as Coffee (0), Milk (1), Tea (2).
        Dim T = Fill(Con, "Select [Item_Name] + ' (' + convert(varchar(10), Sold_On, 103) + ')' as Item_Label, isnull(Rate, 0) Rate, Active, " &
                          "Total = cast(Rate * Qty as decimal(18,2)), datediff(day, Sold_On, dateadd(month, 1, Sold_On)) as Days, Rate as Null_Rate, " &
                          "iif(Active = 1, 'Y', 'N') As Flag, charindex('o', Item_Name) Pos, len(Item_Name) Chars, month(Sold_On) Mon, " &
                          "case when Qty > 1 then 'Many' else 'One' end Amount, count(*) from Tst_Item (nolock) " &
                          "group by Item_Name, Sold_On, Rate, Active, Qty order by Item_Name")
        ' The unnamed count(*) column gets the name Column1 from the DataTable.
        Assert.Equal({"Item_Label", "Rate", "Active", "Total", "Days", "Null_Rate", "Flag", "Pos", "Chars", "Mon", "Amount", "Column1"}, T.Columns.Cast(Of DataColumn).Select(Function(C) C.ColumnName).ToArray())
        ' money and decimal map to Decimal, bit maps to Boolean, and datediff's int maps to
        ' Integer.
        Assert.Equal({GetType(String), GetType(Decimal), GetType(Boolean), GetType(Decimal), GetType(Integer)}, T.Columns.Cast(Of DataColumn).Take(5).Select(Function(C) C.DataType).ToArray())
        Dim Tea = T.Rows(2)
        ' Style 103 renders the date as day/month/year.
        Assert.Equal("Tea (31/01/2026)", Tea("Item_Label"))
        ' 11.5 after the update times Qty 2 gives 23.
        Assert.Equal(23D, CDec(Tea("Total")))
        ' dateadd(month, 1) clamps a month-end day to the last day of a shorter next month, so
        ' Tea's month-end Sold_On yields 28 days.
        Assert.Equal(28, Tea("Days"))
        Assert.Equal(True, Tea("Active"))
        ' charindex is 1-based: the 'o' in Coffee sits at position 2, and Milk has no 'o', giving
        ' 0.
        Assert.Equal(2, CInt(T.Rows(0)("Pos")))
        Assert.Equal(0, CInt(T.Rows(1)("Pos")))
        ' Rate is wrapped in isnull, but Null_Rate is not, so Milk's NULL comes back as DBNull.
        Assert.Equal(DBNull.Value, T.Rows(1)("Null_Rate"))
        ' Coffee was inserted with Active 0, so its flag is 'N'.
        Assert.Equal("N", T.Rows(0)("Flag"))

        ' FOR XML PATH('') joins ",name" pieces into one string, and STUFF drops the leading
        ' comma.
        Assert.Equal("Coffee,Milk,Tea", Con.GetValue("select STUFF((SELECT ',' + Item_Name FROM Tst_Item ORDER BY Item_Name FOR XML PATH('')), 1, 1, '')"))
        ' The db..table and db.dbo.table forms name the same table, so the key join returns all 3
        ' rows.
        Assert.Equal(3, CInt(Con.GetValue("select count(*) from tempdb..Tst_Item i inner join tempdb.dbo.Tst_Item j on i.Item_Code = j.Item_Code")))
        ' A LIKE pattern without wildcards acts as equality here.
        Assert.Equal(1, CInt(Con.GetValue("Select Count(*) from master..sysdatabases where Name like 'tempdb'")))
        Assert.Equal(1, CInt(Con.GetValue("IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[Tst_Item]')) BEGIN select 1 END ELSE select 0")))
        ' The batch is a single string split by CRLF. Code 1 is Tea, whose Rate the earlier update
        ' raised.
        Assert.Equal(11, CInt(Con.GetValue("DECLARE @Code int, @Rate money" & vbCrLf & "SET @Code = 1" & vbCrLf &
                                           "SELECT @Rate = Rate FROM Tst_Item WHERE Item_Code = @Code" & vbCrLf & "SELECT cast(@Rate as int)")))
        Con.Execute("if exists (Select * from sysobjects where name = 'Tst_Copy') drop table Tst_Copy")
        ' SELECT INTO creates Tst_Copy from the active rows only: Tea and Milk.
        Con.Execute("Select Item_Code, Item_Name into Tst_Copy from Tst_Item where Active = 1")
        Assert.Equal("Tst_Copy", Con.GetValue("select name from sysobjects where id = object_id('Tst_Copy')"))
        ' The UNION ALL branch has where 1 = 0, so it adds no row and the count stays 2.
        Assert.Equal(2, Fill(Con, "Select Row_Number() over (order by Item_Name) as Sl_No, * from Tst_Copy union all select 0, 0, 'x' where 1 = 0").Rows.Count)
        ' Execute passes the SqlException through; error 207 is an invalid column name.
        Dim Ex = Assert.Throws(Of SqlException)(Sub() Con.Execute("select No_Such_Column from Tst_Item"))
        Assert.Equal(207, Ex.Number)
        Con.Close()
    End Sub

    <Fact>
    Public Sub Pivot_Sums_Each_In_Item_Into_Its_Column_By_The_Other_Columns()
        Dim Con = Connect("tempdb")
        Make_Items(Con)
        ' A second active Tea row with Qty 4 gives the pivot a sum across two rows.
        Con.Execute("Insert into Tst_Item (Item_Name, Rate, Qty) values ('Tea', 5, 4)")
        ' The pivot groups by Active and sums Qty per listed Item_Name. Active 0 has only Coffee
        ' 1; Active 1 has Tea 2 + 4 = 6 and Milk 3. Any item with no rows in a group comes out
        ' NULL.
        Dim T = Fill(Con, "Select Active, [Tea], [Milk], [Coffee] from (Select Active, Item_Name, Qty from Tst_Item) d " &
                          "pivot (sum(Qty) for Item_Name in ([Tea], [Milk], [Coffee])) piv order by Active")
        Assert.Equal({"Active", "Tea", "Milk", "Coffee"}, T.Columns.Cast(Of DataColumn).Select(Function(C) C.ColumnName).ToArray())
        Assert.Equal(2, T.Rows.Count)
        Assert.Equal({DBNull.Value, DBNull.Value, CObj(1D)}, {T.Rows(0)("Tea"), T.Rows(0)("Milk"), T.Rows(0)("Coffee")})
        Assert.Equal({CObj(6D), CObj(3D), DBNull.Value}, {T.Rows(1)("Tea"), T.Rows(1)("Milk"), T.Rows(1)("Coffee")})
        Con.Close()
    End Sub

    <Fact>
    Public Sub Transaction_Commits_Or_Rolls_Back()
        Dim Con = Connect("tempdb")
        Make_Items(Con)
        ' Statements from here until RollBack belong to the open transaction.
        Con.BeginTransaction()
        Con.Execute("Insert into Tst_Item (Item_Name) values ('Rolled back')")
        ' The failed insert does not end the transaction: the count still sees the first insert, 3
        ' + 1 = 4.
        Assert.Throws(Of SqlException)(Sub() Con.Execute("Insert into Tst_Item (Item_Code, Item_Name) values (1, 'Duplicate key')"))
        Assert.Equal(4, CInt(Con.GetValue("select count(*) from Tst_Item")))
        ' The rollback discards the uncommitted insert, leaving the original 3 rows.
        Con.RollBack()
        Assert.Equal(3, CInt(Con.GetValue("select count(*) from Tst_Item")))
        Con.BeginTransaction()
        Con.Execute("Insert into Tst_Item (Item_Name) values ('Committed')")
        Con.CommitTransaction()
        ' 'committed' matches the stored 'Committed' through the collation's case rules.
        Assert.Equal(1, CInt(Con.GetValue("select count(*) from Tst_Item where Item_Name = 'committed'")))
    End Sub

    <Fact>
    Public Sub Stored_Procedure_Fills_With_Its_Parameters()
        Dim Con = Connect("tempdb")
        Make_Items(Con)
        Con.Execute("IF OBJECT_ID('Sp_Tst_Items') IS NOT NULL DROP PROCEDURE Sp_Tst_Items")
        ' The procedure counts rows with Rate >= @Min_Rate. If none match, it returns one 'None'
        ' row. Otherwise it caps the count at 5 in the loop and returns the matching rows ordered
        ' by Rate. isnull lets a NULL Sold_On pass the @From test.
        Con.Execute("CREATE PROCEDURE [dbo].[Sp_Tst_Items] @Min_Rate money, @From date, @Name varchar(50) = '%' AS" & vbCrLf &
                    "BEGIN" & vbCrLf & "  SET NOCOUNT ON" & vbCrLf & "  DECLARE @Count int" & vbCrLf &
                    "  SELECT @Count = count(*) FROM Tst_Item WHERE Rate >= @Min_Rate" & vbCrLf &
                    "  IF @Count = 0" & vbCrLf & "    SELECT 'None' AS Item_Name" & vbCrLf & "  ELSE" & vbCrLf & "  BEGIN" & vbCrLf &
                    "    WHILE @Count > 5 SET @Count = @Count - 1" & vbCrLf &
                    "    SELECT Item_Name, Rate, @Count AS Matches FROM Tst_Item WHERE Rate >= @Min_Rate AND Item_Name LIKE @Name AND isnull(Sold_On, @From) >= @From ORDER BY Rate" & vbCrLf &
                    "  END" & vbCrLf & "END")
        Con.Remove_DataTable("Sp", True)
        ' Parameter names, SQL types and values are given as three parallel comma-separated lists.
        ' With min 10, Tea (10.5) and Coffee (20) qualify; Milk's NULL Rate does not. Both names
        ' contain 'e', so they come back in Rate order.
        Con.Fill_DataSet_Sp("Sp_Tst_Items", "Sp", "@Min_Rate,@From,@Name", "Money,Date,Varchar", "10,2026-01-01,%e%")
        Dim T = Con.Con_DataSet.Tables("Sp")
        Assert.Equal({"Tea", "Coffee"}, T.Rows.Cast(Of DataRow).Select(Function(R) CStr(R("Item_Name"))).ToArray())
        ' Matches is the count of 2, which is under the cap of 5, so the loop leaves it unchanged.
        Assert.Equal(2, CInt(T.Rows(0)("Matches")))
        ' No rate reaches 100, so the ELSE branch is skipped and the single 'None' row comes back;
        ' @Name takes its '%' default.
        Assert.Equal("None", Fill(Con, "Exec Sp_Tst_Items 100, '2026-01-01'").Rows(0)("Item_Name"))
        Con.Execute("IF OBJECT_ID('dbo.Fn_Tst_Value') IS NOT NULL DROP FUNCTION dbo.Fn_Tst_Value")
        Con.Execute("CREATE FUNCTION dbo.Fn_Tst_Value (@Rate money, @Qty decimal(18,3)) RETURNS decimal(18,2) AS" & vbCrLf &
                    "BEGIN" & vbCrLf & "  DECLARE @Value decimal(18,2) = @Rate * @Qty" & vbCrLf & "  IF @Value > 20 SET @Value = 20" & vbCrLf & "  RETURN @Value" & vbCrLf & "END")
        ' Tea is 10.5 × 2 = 21, which the function caps at 20.
        Assert.Equal(20D, CDec(Con.GetValue("select sum(dbo.Fn_Tst_Value(Rate, Qty)) from Tst_Item where Item_Name = 'Tea'")))
    End Sub

    <Fact>
    Public Sub Backup_Restores_Into_Another_Database()
        ' A master connection runs the drop, create and restore statements, since they act on
        ' databases other than its own.
        Dim Master = Connect("master")
        Master.Execute("IF DB_ID('Tst_Shop') IS NOT NULL DROP DATABASE Tst_Shop")
        Master.Execute("IF DB_ID('Tst_Shop_Copy') IS NOT NULL DROP DATABASE Tst_Shop_Copy")
        Master.Execute("CREATE DATABASE Tst_Shop")
        ' Clearing earlier backup history for Tst_Shop makes the later count exactly 1.
        Master.Execute("IF OBJECT_ID('msdb..backupset') IS NOT NULL DELETE FROM msdb..backupset WHERE database_name = 'Tst_Shop'")
        Dim Con = Connect("Tst_Shop")
        Make_Items(Con)
        Dim File As String = IO.Path.Combine(IO.Path.GetTempPath(), "Tst_Shop.bak")
        ' The file path is written into the SQL text, and the server writes the backup to that
        ' path.
        Con.Execute("Backup Database Tst_Shop to disk = '" & File & "'")
        ' Deleting after the backup makes the source and the copy differ: the copy has 3 rows and
        ' the source has 0.
        Con.Execute("delete from Tst_Item")
        ' Type 'D' marks a full database backup.
        Assert.Equal(1, CInt(Master.GetValue("select count(*) from msdb..backupset where database_name = 'Tst_Shop' and type = 'D'")))
        ' WITH REPLACE lets the backup of Tst_Shop restore under the other name, overwriting any
        ' existing copy.
        Master.Execute("RESTORE DATABASE Tst_Shop_Copy FROM DISK = '" & File & "' WITH REPLACE")
        Assert.Equal(3, CInt(Master.GetValue("select count(*) from Tst_Shop_Copy..Tst_Item")))
        Assert.Equal(0, CInt(Master.GetValue("select count(*) from Tst_Shop..Tst_Item")))
    End Sub
End Class
