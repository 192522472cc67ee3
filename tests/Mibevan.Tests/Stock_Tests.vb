Imports Xunit
Imports Mibevan

''' <summary>
''' Stock jobs of the back office against the SQL Server stand-in, typed into their screens as FrmMain
''' opens them: a stock update (4002), a wastage entry (4006), a repack (9001) of a bulk item into
''' its packs, opening stock (4001), a stock split (4012, one from a seeded batch, one costed at the rows it draws), a combo pack (4016, one from a seeded batch), a price change (4004) and
''' a location transfer (4011), with their reports;
''' a counter refill (2029) and a repack schedule (9006). The items and rows a test adds are removed.
''' </summary>
Public Class Stock_Tests

    Private Const Bulk As Long = 987711, Pack1 As Long = 987712, Pack2 As Long = 987713

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    Private Shared Function Value(ByVal Sql As String, ByVal ParamArray Values() As Object) As Double
        Return Val(Con.GetValue_Params(Sql, Values) & "")
    End Function

    Private Shared Sub Remove_Items()
        Con.Execute_Params("Delete from Tran_Repack_Head where Rpk_No in (Select Rpk_No from Tran_Bulk_Dtl where Bulk_Item_Code = @P0)", Bulk)
        Con.Execute_Params("Delete from Tran_StkUpdt_Head where StkUpdt_No in (Select StkUpdt_No from Tran_StkUpdt_Dtl where StkUpdt_Item_Code = @P0)", Bulk)
        Con.Execute_Params("Delete from Tran_Wastage_Head where Wast_No in (Select Wast_No from Tran_Wastage_Dtl where Wast_Item_Code = @P0)", Bulk)
        ' An opening, split or combo with a test item, all its lines (a seeded item's too) and their stock ledger rows.
        For Each Head_Dtl As String In {"Tran_Open_Head:Open_No:Tran_Open_Dtl:Open_Item_Code:33", "Tran_Split_Head:Split_No:Tran_Split_Dtl:Split_Item_Code:54", "Tran_Combo_Head:Combo_No:Tran_Combo_Dtl:Combo_Item_Code:74"}
            Dim P() As String = Split(Head_Dtl, ":"), Nos As String = "Select " & P(1) & " from " & P(2) & " where " & P(3) & " in (@P0, @P1, @P2)"
            For Each Table As String In {"Tran_Stock_Ledger where stkled_tran_type = " & P(4) & " and stkled_tran_no", P(0) & " where " & P(1), P(2) & " where " & P(1)}
                Con.Execute_Params("Delete from " & Table & " in (" & Nos & ")", Bulk, Pack1, Pack2)
            Next
        Next
        For Each Table_Key As String In {"Tran_Stock_Ledger:Stkled_Item_code", "Tran_StkUpdt_Dtl:StkUpdt_Item_Code", "Tran_Wastage_Dtl:Wast_Item_Code", "Tran_Bulk_Dtl:Bulk_Item_Code", "Tran_Repack_Dtl:Rpk_Item_Code", "Mast_Item_Batch_Dtl:BatchDtl_Item_Code", "Mast_Item_Batch:Batch_Item_Code", "Mast_Item:Item_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " in (@P0, @P1, @P2)", Bulk, Pack1, Pack2)
        Next
    End Sub

    <Fact>
    Public Sub Stock_Update_Posts_The_Counted_Stock_To_The_Batch()
        Remove_Items()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Selling, Item_Mrp) values (@P0, 'B987711', 'Test bulk 987711', 1, 1, 50, 55)", Bulk)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status) values (@P0, @P0, 55, 50, 10, 1, 1, 1, 1)", Bulk)
        Con.Execute_Params("Insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Cur_Stock) values (@P1, @P0, @P0, 10)", Bulk, Bulk * 100)
        Dim Frm As FrmStockUpdate = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4002), FrmStockUpdate)
                Application.DoEvents()
                ' Saving with no item is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Item cannot be empty"))
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
                Assert.Equal(10.0, Val(Frm.Bp_Item.Item("Stock", 0).Value & ""))
                ' 8 counted: the batch loses the 2 missing.
                Frm.Bp_Item.Item("Qty", 0).Value = 8
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Equal(8.0, Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = @P0", Bulk))
                Assert.Equal(-2.0, Value("Select StkUpdt_Adj_Stock from Tran_StkUpdt_Dtl where StkUpdt_Item_Code = @P0", Bulk))
                ' The stock ledger takes the 2 off the batch's detail row.
                Assert.Equal(Bulk * 100, CLng(Value("Select Stkled_Batchdtl_Code from Tran_Stock_Ledger where Stkled_Item_code = @P0 and stkled_tran_type = 34", Bulk)))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Wastage_Entry_Writes_The_Quantity_Off_The_Batch_And_Is_Reported()
        Remove_Items()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Net_Cost, Item_Selling, Item_Mrp) values (@P0, 'B987711', 'Test bulk 987711', 1, 1, 40, 50, 55)", Bulk)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status) values (@P0, @P0, 55, 50, 10, 1, 1, 1, 1)", Bulk)
        Dim Frm As FrmStockUpdate = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4006), FrmStockUpdate)
                Application.DoEvents()
                ' Saving with no item is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Item cannot be empty"))
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("Qty", 0)
                Frm.Bp_Item.BeginEdit(True)
                Back_Office.Type_Key(Frm.Bp_Item.EditingControl, "3")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                ' 3 wasted: the batch keeps 7, the line the value lost at cost, which the wastage report (4009) lists.
                Assert.Equal({7.0, -120.0}, {Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = @P0", Bulk),
                                             Value("Select Wast_Net_Amt from Tran_Wastage_Dtl where Wast_Item_Code = @P0 and Wast_Qty = 3", Bulk)})
                Dim Report As FrmRep_Stock = CType(Back_Office.Open_Menu(4009), FrmRep_Stock)
                Back_Office.Type_Key(Report, Nothing, Keys.F5)
                Report.Tv_RepBar.SelectedNode = Report.Tv_RepBar.Nodes.Find("WastProdSum", True)(0)
                Assert.Equal(3.0, Val(Report.Report.Report_View.Table.Select("Item_Name = 'Test bulk 987711'").Single()("Wast_Qty") & ""))
                Report.Dispose()
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Repack_Takes_The_Bulk_Stock_Into_Its_Packs()
        Remove_Items()
        ' A bulk item with 10 (kg) in stock, repacked into packs of 500 g and 1000 g.
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Net_Cost, Item_Selling, Item_Mrp, Item_Weight, Item_Bulk_Code, Item_Sal_TaxCode) values" &
                           " (@P0, 'B987711', 'Test bulk 987711', 1, 1, 40, 50, 55, 0, 0, 1), (@P1, 'K987712', 'Test pack 987712', 1, 1, 0, 30, 32, 500, @P0, 1)" &
                           ", (@P2, 'K987713', 'Test pack 987713', 1, 1, 0, 55, 60, 1000, @P0, 1)", Bulk, Pack1, Pack2)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status) values (@P0, @P0, 55, 50, 10, 1, 1, 1, 1)", Bulk)
        Add_Opening_Ledger()
        Dim Frm As FrmRepack = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(9001), FrmRepack)
                Application.DoEvents()
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
                Assert.Equal({"Test bulk 987711", "10"}, {Frm.LblBulkItem.Text, Val(Frm.Bp_Item.Item("Stock", 0).Value & "").ToString})
                ' The repack items show under the lines, their grid filled for the bulk item picked.
                Assert.True(Frm.Pan_Bot.Top >= Frm.Pan_Fill.Bottom And Frm.Dgv_RepackItem.RowCount = 2, Frm.Pan_Bot.Bounds.ToString & " " & Frm.Pan_Fill.Bounds.ToString)
                Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("DataSource"))
                ' Saving with no bulk quantity is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Item quantity cannot be empty"))
                Back_Office.Type_Cell(Frm.Bp_Item, "Qty", 0, "3")
                ' Packs typed into the repack items: 4 x 500 g and 1 x 1000 g.
                For Each Row As DataGridViewRow In Frm.Dgv_RepackItem.Rows
                    Back_Office.Type_Cell(Frm.Dgv_RepackItem, "Qty", Row.Index, If(CLng(Row.Cells("Code").Value) = Pack1, "4", "1"))
                Next
                Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("Object reference"))
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Equal({7.0, 4.0, 1.0}, {Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Bulk),
                                               Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Pack1),
                                               Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Pack2)})
                Assert.Equal(3.0, Value("Select Bulk_Packed_Weight from Tran_Bulk_Dtl where Bulk_Item_Code = @P0", Bulk))
                ' A pack costs the bulk's cost for its weight; the repack report (9004) lists it.
                Assert.Equal(20.0, Value("Select BatchDtl_Pur_Cost from Mast_Item_Batch_Dtl where BatchDtl_Item_Code = @P0", Pack1))
                Dim Report As FrmRep_Repack = CType(Back_Office.Open_Menu(9004), FrmRep_Repack)
                Back_Office.Type_Key(Report, Nothing, Keys.F5)
                Assert.Equal(4.0, Val(Report.Report.Report_View.Table.Select("Item_Name = 'Test pack 987712'").Single()("Rpk_Qty") & ""))
                Report.Dispose()
                Frm.Dispose()
                ' Current stock (4005), the stock ledger and the item stock ledger (4022) show the repack.
                Assert.Equal({7.0, 7.0, -3.0}, Reports_Tests.Stock_Reported(Bulk, "Test bulk 987711", "Repack"))
                Assert.Equal({4.0, 4.0, 4.0}, Reports_Tests.Stock_Reported(Pack1, "Test pack 987712", "Repack"))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Opening_Stock_Brings_The_Item_Into_A_Batch_And_Is_Reported()
        Remove_Items()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Basic_Cost, Item_Net_Cost, Item_Selling, Item_Mrp, Item_Pur_TaxCode, Item_Sal_TaxCode)" &
                           " values (@P0, 'B987711', 'Test bulk 987711', 1, 1, 40, 40, 50, 55, 1, 1)", Bulk)
        Dim Frm As FrmOpening = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4001), FrmOpening)
                Application.DoEvents()
                ' Saving with no line is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F5)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("No item to save"))
                ' Enter on the first line opens the item list and the grid's Enter moves on to the next line; the item typed for is
                ' picked onto the line the list was opened on.
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                If Frm.Bp_Item.CurrentCell.RowIndex = 0 Then Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 1)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
                Assert.Equal({"B987711", ""}, {Frm.Bp_Item.Item("UD_Id", 0).Value & "", Frm.Bp_Item.Item("UD_Id", 1).Value & ""})
                For Each Col_Text In {({"Qty", "6"}), ({"Rate", "40"})}
                    Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item(Col_Text(0), 0)
                    Frm.Bp_Item.BeginEdit(True)
                    Back_Office.Type_Key(Frm.Bp_Item.EditingControl, Col_Text(1))
                Next
                Back_Office.Type_Key(Frm, Nothing, Keys.F5)
                ' 6 at 40 come into a batch of the item.
                Assert.Equal({6.0, 6.0}, {Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Bulk),
                                         Value("Select sum(Open_Qty) from Tran_Open_Dtl where Open_Item_Code = @P0", Bulk)})
                Dim Report As FrmRep_Stock = CType(Back_Office.Open_Menu(4010), FrmRep_Stock)
                Back_Office.Type_Key(Report, Nothing, Keys.F5)
                Report.Tv_RepBar.SelectedNode = Report.Tv_RepBar.Nodes.Find("OpenProdSum", True)(0)
                ' The opening report (4010) lists the 6 at their cost of 40.
                Dim Row As DataRow = Report.Report.Report_View.Table.Select("Item_Name = 'Test bulk 987711'").Single()
                Report.Dispose()
                Assert.Equal({6.0, 240.0}, {Val(Row("Open_Qty") & ""), Val(Row("Open_Net_Amt") & "")})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub

    ''' <summary>The bulk item with 10 in a batch bought at 40, and its two packs.</summary>
    Private Shared Sub Add_Bulk_And_Packs()
        Remove_Items()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Basic_Cost, Item_Net_Cost, Item_Selling, Item_Mrp, Item_Pur_TaxCode, Item_Sal_TaxCode) values" &
                           " (@P0, 'B987711', 'Test bulk 987711', 1, 1, 40, 40, 50, 55, 1, 1), (@P1, 'K987712', 'Test pack 987712', 1, 1, 20, 20, 30, 32, 1, 1)" &
                           ", (@P2, 'K987713', 'Test pack 987713', 1, 1, 60, 60, 90, 95, 1, 1)", Bulk, Pack1, Pack2)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status, Batch_Exp_Dt, Batch_Pkd_Dt) values (@P0, @P0, 55, 50, 10, 1, 1, 1, 1, '1900-01-01', '1900-01-01')", Bulk)
        Con.Execute_Params("Insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Cur_Stock, BatchDtl_Pur_Cost, BatchDtl_Pur_Taxable) values (@P0, @P0, @P0, 10, 40, 40)", Bulk)
        Add_Opening_Ledger()
    End Sub

    ''' <summary>A later receipt of 2 at 50 into the bulk batch: a newer detail row, in the stock ledger.</summary>
    Private Shared Sub Add_Later_Receipt()
        Con.Execute_Params("Insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Cur_Stock, BatchDtl_Pur_Cost, BatchDtl_Pur_Taxable) values (@P1, @P0, @P0, 2, 50, 50)", Bulk, Bulk + 3)
        Con.Execute_Params("Update Mast_Item_Batch set Batch_Cur_Stock = 12 where Batch_Code = @P0", Bulk)
        Con.Execute_Params("Insert into Tran_Stock_Ledger (Stkled_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, Stkled_Qty, Stkled_Comp, Stkled_Loca)" &
                           " values (cast(getdate() AS date), @P0, @P1, 33, 0, 2, 1, 1)", Bulk, Bulk + 3)
    End Sub

    ''' <summary>The bulk item's 10 in the stock ledger, as the seed enters its batches' stock (opening, type 33).</summary>
    Private Shared Sub Add_Opening_Ledger()
        Con.Execute_Params("Insert into Tran_Stock_Ledger (Stkled_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, Stkled_Qty, Stkled_Comp, Stkled_Loca)" &
                           " values (cast(getdate() AS date), @P0, @P0, 33, 0, 10, 1, 1)", Bulk)
    End Sub

    ''' <summary>Enter on the first line of Frm's grid opens the item list (then its batch list); Item_Id is picked and Qty typed.</summary>
    Private Shared Sub Enter_Line(ByVal Frm As FrmOpening, ByVal Item_Id As String, ByVal Qty As String)
        Back_Office.Type_Key(Frm.Bp_Item, Nothing)
        Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, Item_Id)
        If Frm.Lov_Batch.Visible Then Back_Office.Type_Key(Frm.Lov_Batch.TxtSearch, "")
        Dim Row As Integer = Frm.Bp_Item.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("UD_Id").Value & "" = Item_Id).Index
        Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("Qty", Row)
        Frm.Bp_Item.BeginEdit(True)
        Back_Office.Type_Key(Frm.Bp_Item.EditingControl, Qty)
    End Sub

    ''' <summary>Ctrl+Key pressed and released on Frm: the key bar shows the Ctrl keys while Ctrl is down.</summary>
    Private Shared Sub Ctrl_Key(ByVal Frm As Form, ByVal Key As Keys)
        Back_Office.Type_Key(Frm, Nothing, Keys.Control Or Key)
        Frm.GetType().GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Frm, {New KeyEventArgs(Keys.ControlKey)})
    End Sub

    <Fact>
    Public Sub Stock_Split_Takes_The_Bulk_Batch_Into_Its_Packs_And_Is_Reported()
        Add_Bulk_And_Packs()
        Dim Frm As FrmOpening = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4012), FrmOpening)
                Application.DoEvents()
                ' Saving (Ctrl+F5) with no item to split is the mistake the screen checks.
                Ctrl_Key(Frm, Keys.F5)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Select the item"))
                ' The item split, its quantity and its batch's stock have their boxes above the lines.
                Assert.True(Frm.TxtItemId.Visible And Frm.TxtQty.Visible And Frm.TxtStock.Visible And Frm.TxtNetCost.Visible)
                ' The item split: its id and Enter open the item list, then its batch list.
                Back_Office.Type_Key(Frm.TxtItemId, "B987711")
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
                Back_Office.Type_Key(Frm.Lov_Batch.TxtSearch, "")
                Assert.Equal({CStr(Bulk), "40"}, {Frm.TxtBatchCode.Text, Frm.TxtNetCost.Text})
                Frm.TxtQty.Text = "2"
                Enter_Line(Frm, "K987712", "4")
                Ctrl_Key(Frm, Keys.F5)
                ' 2 of the bulk batch become 4 packs.
                Assert.Equal({8.0, 4.0}, {Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Bulk),
                                         Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Pack1)})
                Dim Report As FrmRep_Stock = CType(Back_Office.Open_Menu(4021), FrmRep_Stock)
                Back_Office.Type_Key(Report, Nothing, Keys.F5)
                Report.Tv_RepBar.SelectedNode = Report.Tv_RepBar.Nodes.Find("SplitStockDetail", True)(0)
                ' The split report (4021) lists the pack against the bulk item it came from, at its share of the cost (2 x 40 / 4).
                Dim Row As DataRow = Report.Report.Report_View.Table.Select("Item_Name = 'Test pack 987712'").Single()
                Report.Dispose()
                Assert.Equal({"Test bulk 987711", "2", "4", "20"}, {Row("Main_Name") & "", Val(Row("Main_Qty") & "").ToString, Val(Row("Split_Qty") & "").ToString, Val(Row("Split_Cost") & "").ToString})
                ' Current stock (4005), the stock ledger and the item stock ledger (4022) show the split.
                Assert.Equal({8.0, 8.0, -2.0}, Reports_Tests.Stock_Reported(Bulk, "Test bulk 987711", "StockSplit"))
                Assert.Equal({4.0, 4.0, 4.0}, Reports_Tests.Stock_Reported(Pack1, "Test pack 987712", "StockSplit"))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Stock_Split_Takes_Offline_Teas_Seeded_Batch()
        Add_Bulk_And_Packs()
        ' Offline Tea's seeded batch 1701 and its detail row, put back as they were after the test.
        Dim Stock As Double = Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = 1701"), Dtl_Stock As Double = Value("Select BatchDtl_Cur_Stock from Mast_Item_Batch_Dtl where BatchDtl_Code = 1701")
        Dim Frm As FrmOpening = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4012), FrmOpening)
                Application.DoEvents()
                Back_Office.Type_Key(Frm.TxtItemId, "OFFTEA")
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "OFFTEA")
                Back_Office.Type_Key(Frm.Lov_Batch.TxtSearch, "")
                ' The seeded batch is taken, with its dates and its cost.
                Assert.Empty(Closer.Texts)
                Assert.Equal({"1701", "01/01/1900", "8"}, {Frm.TxtBatchCode.Text, Frm.TxtExpDt.Text, Frm.TxtNetCost.Text})
                Frm.TxtQty.Text = "1"
                Enter_Line(Frm, "K987712", "2")
                Ctrl_Key(Frm, Keys.F5)
                Assert.Equal({Stock - 1, Dtl_Stock - 1, 2.0}, {Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = 1701"),
                                                              Value("Select BatchDtl_Cur_Stock from Mast_Item_Batch_Dtl where BatchDtl_Code = 1701"),
                                                              Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Pack1)})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Update Mast_Item_Batch set Batch_Cur_Stock = @P0 where Batch_Code = 1701", Stock)
            Con.Execute_Params("Update Mast_Item_Batch_Dtl set BatchDtl_Cur_Stock = @P0 where BatchDtl_Code = 1701", Dtl_Stock)
            Remove_Items()
        End Try
    End Sub

    ''' <summary>A new stock split (4012) of Qty of the bulk's batch into Packs of the first pack, saved with Ctrl+F5.</summary>
    Private Shared Function Enter_Split(ByVal Qty As String, ByVal Packs As String) As FrmOpening
        Dim Frm As FrmOpening = CType(Back_Office.Open_Menu(4012), FrmOpening)
        Application.DoEvents()
        Back_Office.Type_Key(Frm.TxtItemId, "B987711")
        Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
        Back_Office.Type_Key(Frm.Lov_Batch.TxtSearch, "")
        Frm.TxtQty.Text = Qty
        Enter_Line(Frm, "K987712", Packs)
        Ctrl_Key(Frm, Keys.F5)
        Return Frm
    End Function

    <Fact>
    Public Sub Stock_Split_Brings_Its_Packs_In_At_The_Cost_Of_The_Rows_It_Draws()
        Add_Bulk_And_Packs()
        ' A later receipt of 2 at 50 into the bulk batch (a newer detail row): the split draws from the older row at 40.
        Add_Later_Receipt()
        Dim Frm As FrmOpening = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Enter_Split("3", "6")
                ' 4005's stock value is what it was (10 x 40 + 2 x 50): 7 x 40 + 2 x 50 left, the 6 packs at 3 x 40 / 6.
                Dim Lines As DataRow() = Reports_Tests.Report_Rows(4005, "ProdLedSum", "Item_Code in (" & Bulk & ", " & Pack1 & ")")
                Assert.Equal({15.0, 500.0}, {Lines.Sum(Function(R) Val(R("clo_qty") & "")), Lines.Sum(Function(R) Val(R("clo_amt") & ""))})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub

    ''' <summary>The bulk item picked into a new stock update (4002) or wastage (4006), Qty typed and saved with F2.</summary>
    Private Shared Sub Enter_Count(ByVal Menu_Id As Integer, ByVal Qty As String)
        Dim Frm As FrmStockUpdate = CType(Back_Office.Open_Menu(Menu_Id), FrmStockUpdate)
        Try
            Application.DoEvents()
            Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
            Back_Office.Type_Key(Frm.Bp_Item, Nothing)
            Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
            Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("Qty", 0)
            Frm.Bp_Item.BeginEdit(True)
            Back_Office.Type_Key(Frm.Bp_Item.EditingControl, Qty)
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
        Finally
            Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Stock_Update_And_Wastage_Move_The_Detail_Rows_A_Later_Split_Draws()
        Add_Bulk_And_Packs()
        Add_Later_Receipt()
        ' The detail rows of the bulk and its pack whose stock is not their stock ledger balance.
        Dim Rows_Off_Ledger = Function() Value("Select count(*) from Mast_Item_Batch_Dtl d where BatchDtl_Item_Code in (@P0, @P1) and isnull(BatchDtl_Cur_Stock, 0) <>" &
                                               " isnull((Select sum(Stkled_Qty) from Tran_Stock_Ledger where Stkled_Batchdtl_Code = d.BatchDtl_Code), 0)", Bulk, Pack1)
        Dim Frm As FrmOpening = Nothing
        Try
            Using Closer As New Modal_Closer
                ' 9 counted of 12 (3 off the older row at 40), 10 counted of 9 (1 onto the newer at 50), 2 wasted (off the older).
                Enter_Count(4002, "9") : Enter_Count(4002, "10") : Enter_Count(4006, "2")
                Assert.Equal({0.0, 5.0}, {Rows_Off_Ledger(), Value("Select BatchDtl_Cur_Stock from Mast_Item_Batch_Dtl where BatchDtl_Code = @P0", Bulk)})
                ' A split of 6 into 10 packs draws the 5 at 40 and 1 at 50, the rows the stock ledger takes them from.
                Frm = Enter_Split("6", "10")
                Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("Stock not available"))
                ' 4005's stock value is what it was (5 x 40 + 3 x 50): 2 x 50 left, the 10 packs at 250 / 10.
                Dim Lines As DataRow() = Reports_Tests.Report_Rows(4005, "ProdLedSum", "Item_Code in (" & Bulk & ", " & Pack1 & ")")
                Assert.Equal({0.0, 12.0, 350.0}, {Rows_Off_Ledger(), Lines.Sum(Function(R) Val(R("clo_qty") & "")), Lines.Sum(Function(R) Val(R("clo_amt") & ""))})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Stock_Combo_Packs_Its_Items_Out_Of_Their_Batches()
        Add_Bulk_And_Packs()
        ' A later receipt of 2 at 50 into the bulk batch (a newer detail row): the combo draws from the older row first.
        Add_Later_Receipt()
        Dim Frm As FrmOpening = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4016), FrmOpening)
                Application.DoEvents()
                Enter_Line(Frm, "B987711", "3")
                ' The combo pack: its id and Enter open the item list (its boxes above the lines).
                Assert.True(Frm.TxtItemId.Visible And Frm.TxtQty.Visible And Frm.TxtMrp.Visible)
                Back_Office.Type_Key(Frm.TxtItemId, "K987713")
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "K987713")
                ' Saving (F9) with no quantity is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F9)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Quantity cannot be empty"))
                Frm.TxtQty.Text = "1"
                Back_Office.Type_Key(Frm, Nothing, Keys.F9)
                ' 3 of the bulk item go out of its batch into one pack, which comes in at their cost (3 x 40).
                Assert.Equal({9.0, 1.0, 120.0}, {Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Bulk),
                                                Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Pack2),
                                                Value("Select sum(Combo_Taxable_Cost) from Tran_Combo_Dtl where Combo_Item_Code = @P0", Pack2)})
                ' Current stock (4005), the stock ledger and the item stock ledger (4022) show the combo.
                Assert.Equal({9.0, 9.0, -3.0}, Reports_Tests.Stock_Reported(Bulk, "Test bulk 987711", "StockCombo"))
                ' 4005's stock ledger lines are the detail rows as the combo left them: 7 at 40 and 2 at 50.
                Dim Lines As DataRow() = Reports_Tests.Report_Rows(4005, "ProdLedSum", "Item_Code = " & Bulk)
                Assert.Equal({2.0, 7.0}, Lines.Select(Function(R) Val(R("clo_qty") & "")).OrderBy(Function(Q) Q))
                Assert.Equal(380.0, Lines.Sum(Function(R) Val(R("clo_amt") & "")))
                Assert.Equal({1.0, 1.0, 1.0}, Reports_Tests.Stock_Reported(Pack2, "Test pack 987713", "StockCombo"))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Stock_Combo_Is_Made_From_A_Seeded_Batch()
        Add_Bulk_And_Packs()
        ' Tea's seeded batch 1 and its detail row 1, put back as they were after the test.
        Dim Stock As Double = Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = 1"), Dtl_Stock As Double = Value("Select BatchDtl_Cur_Stock from Mast_Item_Batch_Dtl where BatchDtl_Code = 1")
        Dim Frm As FrmOpening = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4016), FrmOpening)
                Application.DoEvents()
                Enter_Line(Frm, "TEA", "2")
                Assert.Equal(1.0, Val(Frm.Bp_Item.Item("BatchSumId", 0).Value & ""))
                Back_Office.Type_Key(Frm.TxtItemId, "K987713")
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "K987713")
                Frm.TxtQty.Text = "1"
                Back_Office.Type_Key(Frm, Nothing, Keys.F9)
                Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("Stock not available"))
                ' 2 of Tea leave the seeded batch and its detail row into one pack, at Tea's cost (2 x 8).
                Assert.Equal({Stock - 2, Dtl_Stock - 2, 1.0, 16.0}, {Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = 1"),
                                                                    Value("Select BatchDtl_Cur_Stock from Mast_Item_Batch_Dtl where BatchDtl_Code = 1"),
                                                                    Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Pack2),
                                                                    Value("Select sum(Combo_Taxable_Cost) from Tran_Combo_Dtl where Combo_Item_Code = @P0", Pack2)})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Update Mast_Item_Batch set Batch_Cur_Stock = @P0 where Batch_Code = 1", Stock)
            Con.Execute_Params("Update Mast_Item_Batch_Dtl set BatchDtl_Cur_Stock = @P0 where BatchDtl_Code = 1", Dtl_Stock)
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Item_Stock_Ledger_Runs_In_The_Order_The_Entries_Were_Made()
        Add_Bulk_And_Packs()
        ' The bulk's 10 came in under a higher entry number than the combo made after it today.
        Con.Execute_Params("Update Tran_Stock_Ledger set stkled_tran_no = @P0 where Stkled_Item_code = @P0", Bulk)
        Dim Frm As FrmOpening = Nothing, Ledger As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4016), FrmOpening)
                Application.DoEvents()
                Enter_Line(Frm, "B987711", "3")
                Back_Office.Type_Key(Frm.TxtItemId, "K987713")
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "K987713")
                Frm.TxtQty.Text = "1"
                Back_Office.Type_Key(Frm, Nothing, Keys.F9)
                ' 4022: the bulk's running stock is opening 0, 10 in, 3 out to the combo, closing 7.
                Ledger = Back_Office.Open_Menu(4022)
                Application.DoEvents()
                Dim Ctl = Function(Name As String) Ledger.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Ledger)
                Back_Office.Type_Key(CType(Ctl("Txt_ItemName"), Control), "Test bulk 987711")
                Back_Office.Type_Key(CType(Ctl("Lov_Item"), ZendeNo.Bp_Lov).TxtSearch, "Test bulk 987711")
                CType(Ctl("But_Load"), Button).PerformClick()
                Assert.Equal({0.0, 10.0, 7.0, 7.0}, CType(Ctl("Dgv_Item"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(R) Val(R.Cells("Clo_Qty").Value & "")))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            If Ledger IsNot Nothing Then Ledger.Dispose()
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Price_Change_Of_A_Batch_Is_Listed_By_The_Price_Change_Report()
        Add_Bulk_And_Packs()
        ' The outlet's stock as 015 collected it just now (Sync_Ts), the batch stamped by then.
        Dim Collected As Object = Con.GetValue("Select Sync_Ts from Sync_Tran where Sync_Type = 1")
        Con.Execute_Params("Delete from Sync_Tran where Sync_Type = 1; Insert into Sync_Tran (Sync_Type, Sync_Ts, Sync_Max_No) values (1, getdate(), 0); Update Mast_Item_Batch set TS = (Select Sync_Ts from Sync_Tran where Sync_Type = 1) where Batch_Code = @P0", Bulk)
        Dim Frm As FrmRateEdit = Nothing
        Try
            Using Closer As New Modal_Closer
                Back_Office.Main_Form().Call_Menu(4004)
                Frm = Back_Office.Main_Form().MdiChildren.OfType(Of FrmRateEdit).Last
                ' The item typed and Enter show the item list, then its batches.
                Back_Office.Type_Key(Frm.TxtItemName, "Test bulk 987711")
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "Test bulk 987711")
                Back_Office.Type_Key(Frm.Lov_Batch.TxtSearch, "")
                Frm.TxtNewSelling.Text = "52" : Frm.TxtNewMrp.Text = "56"
                Frm.FuncKey_2.PerformClick()
            End Using
            Assert.Equal(52.0, Value("Select Batch_Selling from Mast_Item_Batch where Batch_Code = @P0", Bulk))
            ' The next collection (Sp_Hq_Stock, as 015 calls it at the outlet) sends the batch at its new prices.
            Con.Remove_DataTable("Hq_Stock_Test", False)
            Con.Fill_DataSet_Sp("Sp_Hq_Stock", "Hq_Stock_Test")
            Assert.Equal({52.0, 56.0}, Con_DataSet.Tables("Hq_Stock_Test").Select("Batch_Code = " & Bulk).Select(Function(R) {Val(R("Batch_Selling") & ""), Val(R("Batch_Mrp") & "")}).Single)
            ' The price change report (4017) lists the batch's old and new prices.
            Dim Report As FrmRep_Stock = CType(Back_Office.Open_Menu(4017), FrmRep_Stock)
            Back_Office.Type_Key(Report, Nothing, Keys.F5)
            Report.Tv_RepBar.SelectedNode = Report.Tv_RepBar.Nodes.Find("SPUpdtProdDtl", True)(0)
            Dim Row As DataRow = Report.Report.Report_View.Table.Select("Item_Name = 'Test bulk 987711'").Single()
            Report.Dispose()
            Assert.Equal({50.0, 52.0, 55.0, 56.0}, {Val(Row("Old_Selling") & ""), Val(Row("New_Selling") & ""), Val(Row("Old_Mrp") & ""), Val(Row("New_Mrp") & "")})
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Audit_Rate_Edit where RE_Item_Code = @P0", Bulk)
            Con.Execute_Params("Delete from Sync_Tran where Sync_Type = 1")
            If Collected IsNot Nothing Then Con.Execute_Params("Insert into Sync_Tran (Sync_Type, Sync_Ts, Sync_Max_No) values (1, @P0, 0)", Collected)
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Location_Transfer_Moves_The_Stock_To_The_Target_Location_And_Is_Reported()
        Add_Bulk_And_Packs()
        Con.Execute_Params("Insert into Mast_Location (Loca_Code, Loca_Comp_Code, Loca_Name, Loca_Status) values (@P0, 1, 'Test store 987711', 1)", Bulk)
        Dim Frm As FrmStockUpdate = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4011), FrmStockUpdate)
                Application.DoEvents()
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("Qty", 0)
                Frm.Bp_Item.BeginEdit(True)
                Back_Office.Type_Key(Frm.Bp_Item.EditingControl, "4")
                ' From the main location to itself is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Source and target location cannot be the same"))
                Frm.CmbToLoca.SelectedIndex = Frm.CmbToLoca.FindStringExact("Test store 987711")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            End Using
            ' 4 leave the batch for a batch of the store.
            Assert.Equal({6.0, 4.0}, {Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = @P0", Bulk),
                                     Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0 and Batch_Loca = @P0", Bulk)})
            Dim Report As FrmRep_Stock = CType(Back_Office.Open_Menu(4020), FrmRep_Stock)
            Back_Office.Type_Key(Report, Nothing, Keys.F5)
            Report.Tv_RepBar.SelectedNode = Report.Tv_RepBar.Nodes.Find("LocaTransDetail", True)(0)
            ' The location transfer report (4020) lists the line from the main location to the store, at its cost.
            Dim Row As DataRow = Report.Report.Report_View.Table.Select("Item_Name = 'Test bulk 987711'").Single()
            Report.Dispose()
            Assert.Equal({"Main", "Test store 987711", "4", "160"}, {Row("From_Location") & "", Row("Destination_Location") & "", Val(Row("Loca_Qty") & "").ToString, Val(Row("Loca_Net_Amt") & "").ToString})
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Tran_Location_Transfer_Head where Loca_No in (Select Loca_No from Tran_Location_Transfer_Dtl where Loca_Item_Code = @P0)", Bulk)
            Con.Execute_Params("Delete from Tran_Location_Transfer_Dtl where Loca_Item_Code = @P0", Bulk)
            Con.Execute_Params("Delete from Mast_Location where Loca_Code = @P0", Bulk)
            Remove_Items()
        End Try
    End Sub

    <Theory, InlineData("en-GB", "4"), InlineData("de-DE", "2.5")>
    Public Sub Location_Transfer_Saved_Under_A_Day_First_Culture_Keeps_Its_Date_And_Quantity(ByVal Culture_Name As String, ByVal Qty As String)
        Add_Bulk_And_Packs()
        Con.Execute_Params("Insert into Mast_Location (Loca_Code, Loca_Comp_Code, Loca_Name, Loca_Status) values (@P0, 1, 'Test store 987711', 1)", Bulk)
        Dim Frm As FrmStockUpdate = Nothing, Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture, UI_Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4011), FrmStockUpdate)
                Application.DoEvents()
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("Qty", 0)
                Frm.Bp_Item.BeginEdit(True)
                Back_Office.Type_Key(Frm.Bp_Item.EditingControl, Qty)
                Frm.CmbToLoca.SelectedIndex = Frm.CmbToLoca.FindStringExact("Test store 987711")
                ' Saved (F2) where dates are written day first (en-GB, as the home en-IN; de-DE, with a decimal comma too):
                ' the head keeps the day's date, the line its quantity.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(Culture_Name)
                Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            End Using
            Threading.Thread.CurrentThread.CurrentCulture = Culture : Threading.Thread.CurrentThread.CurrentUICulture = UI_Culture
            Assert.Equal(GetSqlDate().Date, CDate(Con.GetValue_Params("Select Loca_Date from Tran_Location_Transfer_Head where Loca_No in (Select Loca_No from Tran_Location_Transfer_Dtl where Loca_Item_Code = @P0)", Bulk)))
            Assert.Equal(Val(Qty), CDbl(Con.GetValue_Params("Select Loca_Qty from Tran_Location_Transfer_Dtl where Loca_Item_Code = @P0", Bulk)))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture : Threading.Thread.CurrentThread.CurrentUICulture = UI_Culture
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Tran_Location_Transfer_Head where Loca_No in (Select Loca_No from Tran_Location_Transfer_Dtl where Loca_Item_Code = @P0)", Bulk)
            Con.Execute_Params("Delete from Tran_Location_Transfer_Dtl where Loca_Item_Code = @P0", Bulk)
            Con.Execute_Params("Delete from Mast_Location where Loca_Code = @P0", Bulk)
            Remove_Items()
        End Try
    End Sub

    ''' <summary>Removes the counter refill's rows of Items (schedule, transfers, sales, items).</summary>
    Private Shared Sub Remove_Refill(ByVal ParamArray Items() As Object)
        For Each Table_Key As String In {"Tran_Sales_Dtl:Bill_Item_Code", "Tran_Sales_Head:Bill_No", "Tran_Schedule_Item_Dtl:Sch_Item_Code", "Mast_Schedule_Item_Dtl:SchItem_Item_Code", "Mast_Item:Item_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " in (@P0, @P1)", Items)
        Next
    End Sub

    <Fact>
    Public Sub Counter_Refill_Uploads_And_Sends_What_The_Schedule_Sold()
        Const Item1 As Long = 987761, Item2 As Long = 987762
        Remove_Refill(Item1, Item2)
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Selling, Item_Mrp) values (@P0, 'C987761', 'Test refill 987761', 1, 1, 50, 55), (@P1, 'C987762', 'Test refill 987762', 1, 1, 30, 32)", Item1, Item2)
        ' Both items on the morning schedule (1), refilled today; 3 of the first sold since.
        Con.Execute_Params("Insert into Mast_Schedule_Item_Dtl (SchItem_Item_Code, SchItem_sch1, SchItem_LastUpdt_Time) values (@P0, '1', getdate()), (@P1, '1', getdate())", Item1, Item2)
        Con.Execute_Params("Insert into Tran_Sales_Dtl (Bill_No, Bill_Sno, Bill_Item_Code, Bill_Qty) values (@P0, 1, @P0, 3)", Item1)
        Con.Execute_Params("Insert into Tran_Sales_Head (Bill_No, Bill_Date) values (@P0, getdate())", Item1)
        Dim Frm As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Back_Office.Open_Menu(2029)
                Application.DoEvents()
                Dim Field = Function(Name As String) Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
                Frm.ActiveControl = CType(Field("Txt_DistName"), Control)
                Back_Office.Type_Key(Frm.ActiveControl, "")
                Back_Office.Type_Key(CType(Field("Lov_Schedule"), ZendeNo.Bp_Lov).TxtSearch, "S1")
                CType(Field("_Btn_Load"), Button).PerformClick()
                Dim Grid As DataGridView = Field("Dgv_Item")
                Dim Sugg = Function(Code As Long) Grid.Rows.Cast(Of DataGridViewRow).Single(Function(R) Val(R.Cells("FlexSch_Item_code").Value & "") = Code).Cells("FlexSch_Item_SugQty")
                Assert.Equal(3.0, Val(Sugg(Item1).Value & ""))
                ' Accepted (F1) before the upload key (F2) shows the quantities to send, the refill is refused.
                Back_Office.Type_Key(Frm, Nothing, Keys.F1)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Please Use Upload Key"))
                Sugg(Item2).Value = 2
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Back_Office.Type_Key(Frm, Nothing, Keys.F1)
                Assert.Equal({3.0, 2.0}, {Value("Select Sch_Qty from Tran_Schedule_Item_Dtl where Sch_Item_Code = @P0 and Sch_Dist_Code = 1", Item1),
                                          Value("Select SchItem_Sch1_Qty from Mast_Schedule_Item_Dtl where SchItem_Item_Code = @P0", Item2)})
                ' The schedule picked and loaded again, its sheet is printed (F5).
                Frm.ActiveControl = CType(Field("Txt_DistName"), Control)
                Back_Office.Type_Key(Frm.ActiveControl, "")
                Back_Office.Type_Key(CType(Field("Lov_Schedule"), ZendeNo.Bp_Lov).TxtSearch, "S1")
                CType(Field("_Btn_Load"), Button).PerformClick()
                Dim Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
                Dim Printouts = Function() If(IO.Directory.Exists(Folder), IO.Directory.GetFiles(Folder, "*.pdf").Length, 0)
                Dim Prints As Integer = Printouts()
                Back_Office.Type_Key(Frm, Nothing, Keys.F5)
                Dim Until As Date = Now.AddSeconds(20)
                Do While Printouts() = Prints And Now < Until
                    Threading.Thread.Sleep(200)
                Loop
                Assert.True(Printouts() > Prints, "No schedule printout " & String.Join(" | ", Closer.Texts))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Refill(Item1, Item2)
        End Try
    End Sub

    <Fact>
    Public Sub Repack_Scheduler_Schedules_The_Quantities_Typed_For_The_Distributors_Items()
        Const Dist As Long = 98776, Item1 As Long = 987763, Item2 As Long = 987764
        Dim Remove = Sub()
                         Con.Execute_Params("Delete from Tran_RepackSch_Head where RpkSch_No in (Select RpkSch_No from Tran_RepackSch_Dtl where RpkSch_Item_Code in (@P0, @P1))", Item1, Item2)
                         Con.Execute_Params("Delete from Tran_RepackSch_Dtl where RpkSch_Item_Code in (@P0, @P1)", Item1, Item2)
                         Con.Execute_Params("Delete from Mast_Dist_Item_Dtl where DistItem_Dist_Code = @P0", Dist)
                         Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Dist)
                         Con.Execute_Params("Delete from Mast_Item_Batch where Batch_Item_Code in (@P0, @P1)", Item1, Item2)
                         Remove_Refill(Item1, Item2)
                     End Sub
        Remove()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Net_Cost, Item_Mrp) values (@P0, 'C987763', 'Test repack 987763', 1, 1, 10, 16), (@P1, 'C987764', 'Test repack 987764', 1, 1, 20, 32)", Item1, Item2)
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status, Dist_Area) values (@P0, 'D98776', 'Test dist 98776', 1, 1)", Dist)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Status) values (@P0, @P0, 32, 30, 9, 1)", Item2)
        Con.Execute_Params("Insert into Mast_Dist_Item_Dtl (DistItem_Dist_Code, DistItem_Item_Code, DistItem_Cost, DistItem_Mrp) values (@P0, @P1, 10, 16), (@P0, @P2, 20, 32)", Dist, Item1, Item2)
        Dim Frm As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Back_Office.Open_Menu(9006)
                Application.DoEvents()
                Dim Field = Function(Name As String) Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
                ' A schedule with no distributor is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Distributor cannot be empty"))
                Frm.ActiveControl = CType(Field("Txt_DistName"), Control)
                Back_Office.Type_Key(Frm.ActiveControl, "Test dist 98776")
                Back_Office.Type_Key(CType(Field("Lov_Dist"), ZendeNo.Bp_Lov).TxtSearch, Nothing)
                CType(Field("_Btn_Load"), Button).PerformClick()
                Dim Grid As DataGridView = Field("Dgv_Item")
                Back_Office.Type_Cell(Grid, "Ord_Qty", Grid.Rows.Cast(Of DataGridViewRow).Single(Function(R) Val(R.Cells("Item_Code").Value & "") = Item2).Index, "4")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Please note the Repack Scheduler no"))
                Assert.Equal({0.0, 4.0}, {Value("Select count(*) from Tran_RepackSch_Dtl where RpkSch_Item_Code = @P0", Item1), Value("Select RpkSch_Qty from Tran_RepackSch_Dtl where RpkSch_Item_Code = @P0", Item2)})
                ' Reprinted (F5, the schedule picked by its number): the repack schedule's own note, in text mode.
                Dim Note As String = IO.Path.Combine(MyappPath, "RepackSchPrint.txt")
                If IO.File.Exists(Note) Then IO.File.Delete(Note)
                Back_Office.Type_Key(Frm, Nothing, Keys.F5)
                Back_Office.Type_Key(CType(Field("Lov_Reprint"), ZendeNo.Bp_Lov).TxtSearch, CStr(Value("Select RpkSch_No from Tran_RepackSch_Dtl where RpkSch_Item_Code = @P0", Item2)))
                Assert.Contains("Test repack 987764", IO.File.ReadAllText(Note))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove()
        End Try
    End Sub

    <Fact>
    Public Sub Opening_Stock_Saves_A_Units_Cost_In_Each_Cost_Column()
        Remove_Items()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Basic_Cost, Item_Net_Cost, Item_Selling, Item_Mrp, Item_Pur_TaxCode, Item_Sal_TaxCode)" &
                           " values (@P0, 'B987711', 'Test bulk 987711', 1, 1, 40, 40, 50, 55, 1, 1)", Bulk)
        Dim Frm As FrmOpening = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4001), FrmOpening)
                Application.DoEvents()
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                If Frm.Bp_Item.CurrentCell.RowIndex = 0 Then Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 1)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
                For Each Col_Text In {({"Qty", "10"}), ({"Rate", "8"})}
                    Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item(Col_Text(0), 0)
                    Frm.Bp_Item.BeginEdit(True)
                    Back_Office.Type_Key(Frm.Bp_Item.EditingControl, Col_Text(1))
                Next
                ' 10 at 8: the line's Net Cost is a unit's 8, its amount 80.
                Assert.Equal({8.0, 80.0}, {Val(Frm.Bp_Item.Item("NetCost", 0).Value & ""), Val(Frm.Bp_Item.Item("Net_Amt", 0).Value & "")})
                Back_Office.Type_Key(Frm, Nothing, Keys.F5)
                ' Each cost column holds 8 (was Pur_Taxable 80), profit and ROI at selling 50 are from 8.
                Assert.Equal({10.0, 8.0, 8.0, 84.0, 525.0, 8.0}, {
                    Value("Select sum(BatchDtl_Cur_Stock) from Mast_Item_Batch_Dtl where BatchDtl_Item_Code = @P0", Bulk),
                    Value("Select max(BatchDtl_Pur_Cost) from Mast_Item_Batch_Dtl where BatchDtl_Item_Code = @P0", Bulk),
                    Value("Select max(BatchDtl_Pur_Taxable) from Mast_Item_Batch_Dtl where BatchDtl_Item_Code = @P0", Bulk),
                    Value("Select max(BatchDtl_Profit) from Mast_Item_Batch_Dtl where BatchDtl_Item_Code = @P0", Bulk),
                    Value("Select max(BatchDtl_ROI) from Mast_Item_Batch_Dtl where BatchDtl_Item_Code = @P0", Bulk),
                    Value("Select max(Open_Taxable_Cost) from Tran_Open_Dtl where Open_Item_Code = @P0", Bulk)})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Opening_Stock_Saved_Under_A_Comma_Decimal_Culture_Keeps_Its_Fractional_Quantity()
        Remove_Items()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Basic_Cost, Item_Net_Cost, Item_Selling, Item_Mrp, Item_Pur_TaxCode, Item_Sal_TaxCode)" &
                           " values (@P0, 'B987711', 'Test bulk 987711', 1, 1, 40, 40, 50, 55, 1, 1)", Bulk)
        Dim Frm As FrmOpening = Nothing, Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(4001), FrmOpening)
                Application.DoEvents()
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                If Frm.Bp_Item.CurrentCell.RowIndex = 0 Then Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 1)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
                For Each Col_Text In {({"Qty", "2.5"}), ({"Rate", "40"})}
                    Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item(Col_Text(0), 0)
                    Frm.Bp_Item.BeginEdit(True)
                    Back_Office.Type_Key(Frm.Bp_Item.EditingControl, Col_Text(1))
                Next
                ' Saved (F5) where numbers are written with a decimal comma (de-DE): the line keeps its 2.5.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                Back_Office.Type_Key(Frm, Nothing, Keys.F5)
            End Using
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            Assert.Equal(2.5, Value("Select sum(Open_Qty) from Tran_Open_Dtl where Open_Item_Code = @P0", Bulk))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub
End Class
