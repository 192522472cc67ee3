' Runs stored procedures of the BPartner database over rows that each test inserts under Code, a
' number fixed for the run. Calls under test go through ClsConnection. Setup, checks and cleanup
' go through Run, which opens its own SqlClient connection with @p0, @p1 ... parameters. Each test
' inserts its rows, asserts inside Try, and deletes its rows in Finally so the shared database is
' left as it was found. Codes and dates derived from Code keep rows from different runs apart.
Imports Xunit

''' <summary>
''' The stored procedures of Database/ run the way their callers run them: 007's Cls_Accounts posting
''' a day's sales, 004's kitchen display, 015's transfer requests and the stock ledger of 001/012,
''' each over rows the test writes under codes of its own.
''' </summary>
Public Class Procedures_Tests

#Region "Helpers"
    ''' <summary>
    ''' Mod binds tighter than +, so Code lies between 700,000,000 and 799,999,999. That is below
    ''' the Int maximum, so it fits the procedures' Int parameters. Being Shared, it is computed
    ''' once per run and shared by every test in the class.
    ''' </summary>
    Private Shared ReadOnly Code As Long = 700000000 + Date.Now.Ticks Mod 100000000

    Private Shared Function Setting(ByVal Key As String, ByVal Env As String) As String
        Dim V As String = Environment.GetEnvironmentVariable(Env)
        If Not String.IsNullOrEmpty(V) Then Return V
        Dim Config As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "SqlServerStandIn", "SqlServerStandIn.exe.config")
        Return XDocument.Load(Config).Descendants("add").First(Function(E) E.@key = Key).@value
    End Function

    Private Shared Function Connect() As ZendeNo.ClsConnection
        Dim Server As String = "127.0.0.1," & Setting("Port", "SQLSERVER_PORT")
        Dim Con As New ZendeNo.ClsConnection
        Con.Build_Connection_Server_DataSource(Server)
        Con.Build_Connection_String(Server, "BPartner", Setting("Sa_Password", "SQLSERVER_SA_PASSWORD"), "")
        Con.Open()
        Return Con
    End Function

    ''' <summary>Runs Sql on Bpartner with Values as @p0, @p1 ... and returns what it selects.</summary>
    Private Shared Function Run(ByVal Con As ZendeNo.ClsConnection, ByVal Sql As String, ByVal ParamArray Values() As Object) As DataTable
        ' Each call opens and disposes its own connection, so its statements commit apart from
        ' ClsConnection. AddWithValue infers each parameter's SQL type from its .NET value.
        Using Cn As New SqlClient.SqlConnection("Data Source=127.0.0.1," & Setting("Port", "SQLSERVER_PORT") & ";Initial Catalog=BPartner;User ID=sa;Password=" & Setting("Sa_Password", "SQLSERVER_SA_PASSWORD")), Cmd As New SqlClient.SqlCommand(Sql, Cn)
            For i As Integer = 0 To Values.Length - 1
                Cmd.Parameters.AddWithValue("@p" & i, Values(i))
            Next
            Dim T As New DataTable
            Cn.Open()
            ' Load reads the first result set. Statements that return none, such as inserts and
            ' deletes, leave an empty table.
            T.Load(Cmd.ExecuteReader())
            Return T
        End Using
    End Function

    ''' <summary>
    ''' The result table in the DataSet is named after the procedure and is removed first, so only
    ''' this call's rows are read back.
    ''' </summary>
    Private Shared Function Fill_Sp(ByVal Con As ZendeNo.ClsConnection, ByVal Sp As String, ByVal Params As String, ByVal Types As String, ByVal Values As String) As DataTable
        Con.Remove_DataTable(Sp, True)
        Con.Fill_DataSet_Sp(Sp, Sp, Params, Types, Values, True)
        Return Con.Con_DataSet.Tables(Sp)
    End Function
#End Region

    <Fact>
    Public Sub Sales_Posting_Writes_The_Days_Voucher()
        Dim Con = Connect()
        ' The posting day is Code Mod 3000 days after a fixed base, so separate runs are likely to
        ' post on different days.
        Dim Day As Date = New Date(2019, 1, 1).AddDays(Code Mod 3000)
        ' The period is passed to Accounts_Execute as month/day/year text, starting and ending on
        ' the same day.
        Dim Bill_Date As String = Format(Day, "MM/dd/yyyy")
        Dim Added As New List(Of String)
        ' The posting finds these ledgers by name: Sales under parent -15 and the two taxes under
        ' -30. Only missing ledgers are inserted, and Added records them so cleanup deletes
        ' nothing that was already there.
        For Each L In {"Sales - 5%", "SGST - 2.5%", "CGST - 2.5%"}
            Dim Parent As Integer = If(L.StartsWith("Sales"), -15, -30)
            If CInt(Run(Con, "select count(*) from Mast_Acc_Ledger where Ledger_Name = @p0 and Ledger_Parent_Code = @p1", L, Parent).Rows(0)(0)) = 0 Then
                ' New ledgers take the codes Code, Code + 1 and Code + 2 in the order they are
                ' added.
                Run(Con, "insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Parent_Code, Ledger_Status) values (@p0, @p1, @p2, 1)", Code + Added.Count, L, Parent)
                Added.Add(L)
            End If
        Next
        Run(Con, "insert into Tran_Sales_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Type, Bill_Book_Type, Bill_Comp, Bill_Loca, Bill_Status, Bill_AccVouc_No, Bill_Net_Amt, Bill_Cust_Code, User_Id, Ctr_Code) values (@p0, 1, @p1, 1, 1, 1, 1, 1, 0, 105, 0, 'admin', 'Tst')", Code, Day)
        ' The line carries a net of 105, of which 5 is tax split 2.5 SGST and 2.5 CGST, leaving
        ' 100 of sales.
        Run(Con, "insert into Tran_Sales_Dtl (Bill_No, Bill_Sno, Bill_Comp, Bill_Loca, Bill_Qty, Bill_Vat_Perc, Bill_Vat_Amt, Bill_Sgst_Amt, Bill_cgst_Amt, Bill_Net_Amt) values (@p0, 1, 1, 1, 2, 5, 5, 2.5, 2.5, 105)", Code, Day)
        ' The payment row (type 15, ledger 9, amount 105) becomes the voucher's balancing line.
        Run(Con, "insert into Tran_Paym_Dtl (Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Bill_Paym_TenderType, Bill_Paym_TenderCode, Bill_Paym_Ledger, Bill_Paym_Amount, Bill_Paym_Balance, Bill_Paym_SrvAmt) values (15, @p0, 1, 1, 9, 105, 0, 0)", Code)
        Try
            ' Cls_Accounts works through these module-level fields, so they are set before it is
            ' created.
            Relax_Tools.ModCommon.Con = Con
            Relax_Tools.ModCommon.Con_DataSet = Con.Con_DataSet
            Dim Accounts As New Relax_Tools.Cls_Accounts With {.Accounts_Tran_Type = Relax_Tools.ClsTransaction.Transaction.nt_sales}
            ' An empty string back from Accounts_Execute is the success result this test expects.
            Assert.Equal("", Accounts.Accounts_Execute(True, Bill_Date, Bill_Date))
            Dim Vou = Run(Con, "select Vouch_No, Vouch_Ledger_Code, Ledger_Name, Vouch_Amt from Acc_Voucher left outer join Mast_Acc_Ledger on Ledger_Code = Vouch_Ledger_Code where Vouch_Date = @p0 and Vouch_Tran_Type = 3 order by Vouch_Sno", Day).Rows.Cast(Of DataRow)
            ' Sales gets 105 - 5 = 100 and each tax gets 2.5, against -105 on ledger 9. The left
            ' join leaves that last name DBNull, which appending "" turns into "".
            Assert.Equal({"Sales - 5%", "SGST - 2.5%", "CGST - 2.5%", ""}, Vou.Select(Function(R) R("Ledger_Name") & "").ToArray())
            Assert.Equal({100D, 2.5D, 2.5D, -105D}, Vou.Select(Function(R) CDec(R("Vouch_Amt"))).ToArray())
            Assert.Equal(9L, CLng(Vou(3)("Vouch_Ledger_Code")))
            ' The posting writes its voucher number back into Bill_AccVouc_No on the sales head.
            Assert.Equal(CLng(Vou(0)("Vouch_No")), CLng(Run(Con, "select Bill_AccVouc_No from Tran_Sales_Head where Bill_No = @p0", Code).Rows(0)(0)))
        Finally
            ' Cleanup removes vouchers, then payment, detail and head rows, and last only the
            ' ledgers this test added.
            Run(Con, "delete from Acc_Voucher where Vouch_Date = @p0 and Vouch_Tran_Type = 3", Day)
            Run(Con, "delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = @p0; delete from Tran_Sales_Dtl where Bill_No = @p0; delete from Tran_Sales_Head where Bill_No = @p0", Code)
            For Each L In Added
                Run(Con, "delete from Mast_Acc_Ledger where Ledger_Name = @p0", L)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Kitchen_Display_Lists_The_Counters_Open_Tickets_Until_Closed()
        Dim Con = Connect()
        Dim Ctr As String = "K" & Code
        ' Tracker is True only when the tracker table is empty. In that case one status row is
        ' inserted here and deleted again in Finally.
        Dim Tracker As Boolean = CInt(Run(Con, "select count(*) from Mast_Kitchen_Tracker").Rows(0)(0)) = 0
        If Tracker Then Run(Con, "insert into Mast_Kitchen_Tracker (Track_Code, Track_Name, Track_isClosed) values (1, 'Ordered', 0)")
        Run(Con, "insert into Tran_Ticket_Head (Bill_No, Bill_Ref_No, Bill_Time, Bill_Order_Type, Bill_Cust_Code, Ctr_Code) values (@p0, 17, getdate(), 1, 0, @p1)", Code, Ctr)
        ' The third line is void (Bill_Is_Void 1), so the display must leave it out.
        Run(Con, "insert into Tran_Ticket_Dtl (Bill_No, Bill_Sno, Bill_Item_Name, Bill_Qty, Bill_Is_Void) values (@p0, 1, 'Tea', 2, 0), (@p0, 2, 'Dosa', 1, 0), (@p0, 3, 'Void', 1, 1)", Code)
        Run(Con, "insert into Tran_Ticket_Dtl_Note (Bill_No, Bill_Sno, Bill_Note) values (@p0, 2, 'No onion')", Code)
        Try
            Dim T As New DataTable
            ' Here GetValue_Sp's result is loaded into a DataTable as a reader.
            T.Load(Con.GetValue_Sp("sp_kitchen_display", "@Ctr", "varchar", Ctr))
            Assert.Equal({"Tea", "Dosa"}, T.Rows.Cast(Of DataRow).Select(Function(R) CStr(R("Item_Name"))).ToArray())
            Assert.Equal({2D, 1D}, T.Rows.Cast(Of DataRow).Select(Function(R) CDec(R("Bill_Qty"))).ToArray())
            Assert.Equal("No onion", T.Rows(1)("DBill_Note"))
            Assert.Equal(17L, CLng(T.Rows(0)("Bill_Ref_No")))
            Assert.Equal("KOT", T.Rows(0)("Source_Type"))
            ' A new ticket must show the lowest tracker status code.
            Assert.Equal(CInt(Run(Con, "select min(Track_Code) from Mast_Kitchen_Tracker").Rows(0)(0)), CInt(T.Rows(0)("Track_Code")))
            ' FrmDisplay's status button closing the ticket (Track_isClosed 1 in Target_Tran_Qty).
            Con.Execute("Update Tran_Track_Transaction set Source_Tran_Sno = 4, Target_Tran_Qty = 1 where Source_Type = 'KOT' and Source_Tran_No = " & Code)
            T = New DataTable
            T.Load(Con.GetValue_Sp("sp_kitchen_display", "@Ctr", "varchar", Ctr))
            ' Once the ticket is closed, the counter's display returns no rows.
            Assert.Equal(0, T.Rows.Count)
        Finally
            Run(Con, "delete from Tran_Track_Transaction where Source_Type = 'KOT' and Source_Tran_No = @p0; delete from Tran_Ticket_Dtl_Note where Bill_No = @p0; " &
                "delete from Tran_Ticket_Dtl where Bill_No = @p0; delete from Tran_Ticket_Head where Bill_No = @p0", Code)
            If Tracker Then Run(Con, "delete from Mast_Kitchen_Tracker where Track_Code = 1")
        End Try
    End Sub

    <Fact>
    Public Sub Transfer_Request_Gives_The_Rows_Of_The_Hq_Tables()
        Dim Con = Connect()
        ' The request goes to branch 7 with a net of 150, made up of detail lines of 100 and 50
        ' for items 11 and 12.
        Run(Con, "insert into Tran_STO_Head (Sto_No, Sto_Branch_Code, Sto_Ref_No, Sto_Date, Sto_Net_Amt) values (@p0, 7, 3, getdate(), 150)", Code)
        Run(Con, "insert into Tran_Sto_dtl (Sto_No, Sto_Sno, Sto_Item_Code, Sto_Qty, Sto_Net_Amt) values (@p0, 1, 11, 2, 100), (@p0, 2, 12, 1, 50)", Code)
        Try
            Dim Head = Fill_Sp(Con, "Oms_Request_Sto_Head", "@Code", "Int", CStr(Code))
            Dim Dtl = Fill_Sp(Con, "Oms_Request_Sto_Dtl", "@Code", "Int", CStr(Code))
            Assert.Equal(1, Head.Rows.Count)
            ' The source branch must be the highest Outlet_Code, while the target is the head's
            ' Sto_Branch_Code of 7.
            Assert.Equal(CLng(Run(Con, "select max(Outlet_Code) from Info_Outlet").Rows(0)(0)), CLng(Head.Rows(0)("Sto_Source_Branch_Code")))
            Assert.Equal(7L, CLng(Head.Rows(0)("Sto_To_Branch_Code")))
            Assert.Equal(150D, CDec(Head.Rows(0)("Sto_Net_Amt")))
            Assert.Equal({11L, 12L}, Dtl.Rows.Cast(Of DataRow).Select(Function(R) CLng(R("Sto_Item_Code"))).ToArray())
            ' Each detail row carries the request number in Notify_Tran_No.
            Assert.All(Dtl.Rows.Cast(Of DataRow), Sub(R) Assert.Equal(Code, CLng(R("Notify_Tran_No"))))
            ' 015's Insert_Data copies every column of the HQ table by name from these rows.
            For Each Pair In {({"Oms_Tran_STO_Head", Head}), ({"Oms_Tran_STO_Dtl", Dtl})}
                ' where 1 = -1 returns no rows but still gives the HQ table's columns. The TS
                ' column is left out of the name check.
                For Each C As DataColumn In Run(Con, "Select * from Bpartner_Hq..[" & CStr(Pair(0)) & "] where 1 = -1").Columns
                    If C.ColumnName.ToUpper <> "TS" Then Assert.True(CType(Pair(1), DataTable).Columns.Contains(C.ColumnName), C.ColumnName)
                Next
            Next
        Finally
            Run(Con, "delete from Tran_Sto_dtl where Sto_No = @p0; delete from Tran_STO_Head where Sto_No = @p0", Code)
        End Try
    End Sub

    <Fact>
    Public Sub Stock_Ledger_Sums_Opening_In_Out_And_Closing()
        Dim Con = Connect()
        ' Item, batch and batch detail all use Code as their key. The detail's purchase cost is 10
        ' taxable plus 1.2 tax.
        Run(Con, "insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status) values (@p0, 'Tst', 'Test Soap', 1); " &
            "insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp) values (@p0, @p0, 15, 16); " &
            "insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt) values (@p0, @p0, @p0, 10, 1.2)", Code)
        ' The four movements are: +20 before the period, +10 inside it, -4 late on the period's
        ' last day, and -1 after the period.
        Run(Con, "insert into Tran_Stock_Ledger (Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, Stkled_Qty, Stkled_Tran_Dt, Stkled_Comp, Stkled_Loca) values " &
            "(@p0, @p0, 1, 1, 20, '2026-02-20', 1, 1), (@p0, @p0, 1, 2, 10, '2026-03-05', 1, 1), (@p0, @p0, 3, 3, -4, '2026-03-31 18:30', 1, 1), (@p0, @p0, 3, 4, -1, '2026-04-01', 1, 1)", Code)
        Try
            ' The period is given as month/day/year text. The procedure fills Tmp_Stock_ledger,
            ' which is read back here.
            Con.Execute("Sp_Stock_Ledger '03/01/2026', '03/31/2026', 0, 0")
            Dim R = Run(Con, "Select * from Tmp_Stock_ledger where Item_Code = @p0", Code).Rows(0)
            ' Opening is 20, in is 10, and out is the 4 on the last day (the later 1 falls outside
            ' the period), so closing is 20 + 10 - 4 = 26.
            Assert.Equal({20D, 10D, 4D, 26D}, {"opn_qty", "trn_qty_in", "trn_qty_out", "clo_qty"}.Select(Function(C) CDec(R(C))).ToArray())
            ' At 10 taxable per unit, opening is 20 × 10 = 200 and closing is 26 × 10 = 260. With
            ' tax, closing is 26 × 11.2 = 291.2, and out is 4 × 15 at Batch_Selling = 60.
            Assert.Equal({200D, 260D, 291.2D, 60D}, {"opn_amt", "clo_amt", "clo_Netamt", "sal_amt_out"}.Select(Function(C) CDec(R(C))).ToArray())
            ' 001's item ledger (FrmDistItem): the period's movements with the opening quantity.
            Con.Execute("Exec Sp_Tmp_Item_Stock_Ledger '03/01/2026','03/31/2026'," & Code)
            ' Only the two in-period movements are listed, in Sno order, and the first row carries
            ' the opening 20.
            Dim Led = Run(Con, "Select Stkled_Qty, Open_Qty from Tmp_Report_Stock_Ledger order by Sno").Rows.Cast(Of DataRow)
            Assert.Equal({10D, -4D}, Led.Select(Function(X) CDec(X("Stkled_Qty"))).ToArray())
            Assert.Equal(20D, CDec(Led(0)("Open_Qty")))
        Finally
            Run(Con, "delete from Tran_Stock_Ledger where Stkled_Item_code = @p0; delete from Mast_Item_Batch_Dtl where BatchDtl_Code = @p0; " &
                "delete from Mast_Item_Batch where Batch_Code = @p0; delete from Mast_Item where Item_Code = @p0", Code)
        End Try
    End Sub

    <Fact>
    Public Sub Sale_Of_A_Batch_Without_Detail_Posts_To_Its_Opening_Row()
        ' A batch with no Mast_Item_Batch_Dtl row with its opening 10 posted to its own code, as the seed
        ' posts it, and a till sale line of 3 on it: the batch ledger keeps one row for the batch.
        Dim Con = Connect()
        ' The opening 10 is posted under transaction type 33 with Stkled_Batchdtl_Code set to the
        ' batch's own code, and a sale line of 3 is written on the same batch.
        Run(Con, "insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status) values (@p0, 'Tsb', 'Test Salt', 1); " &
            "insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp) values (@p0, @p0, 15, 16); " &
            "insert into Tran_Stock_Ledger (Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, Stkled_Qty, Stkled_Tran_Dt, Stkled_Comp, Stkled_Loca) values (@p0, @p0, 33, 0, 10, '2026-03-01', 1, 1); " &
            "insert into Tran_Sales_Dtl (Bill_No, Bill_Sno, Bill_Item_Code, Bill_Batch_Code, Bill_Qty, Bill_Comp, Bill_Loca) values (@p0, 1, @p0, @p0, 3, 1, 1)", Code)
        Try
            ' The period runs far into the future, so the sale line falls inside it.
            Con.Execute("Sp_Stock_Ledger_Batch '03/01/2026', '12/31/2099', 0, 0")
            Dim Rows = Run(Con, "Select clo_qty from Tmp_Stock_ledger_Batch where Item_Code = @p0", Code).Rows.Cast(Of DataRow)
            ' Only one row may exist for the batch, closing at 10 - 3 = 7.
            Assert.Equal({7D}, Rows.Select(Function(X) CDec(X("clo_qty"))).ToArray())
        Finally
            Run(Con, "delete from Tran_Stock_Ledger where Stkled_Item_code = @p0; delete from Tran_Sales_Dtl where Bill_No = @p0; " &
                "delete from Mast_Item_Batch where Batch_Code = @p0; delete from Mast_Item where Item_Code = @p0", Code)
        End Try
    End Sub
End Class
