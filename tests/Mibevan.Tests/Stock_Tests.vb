Imports Xunit
Imports Mibevan

''' <summary>
''' Stock jobs of the back office against the SQL Server stand-in, typed into their screens as FrmMain
''' opens them: a stock update (4002), a wastage entry (4006) and a repack (9001) of a bulk item into
''' its packs. The items and rows a test adds are removed.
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
        Con.Execute_Params("Delete from Tran_DorrevikUpdt_Head where DorrevikUpdt_No in (Select DorrevikUpdt_No from Tran_DorrevikUpdt_Dtl where DorrevikUpdt_Item_Code = @P0)", Bulk)
        Con.Execute_Params("Delete from Tran_Wastage_Head where Wast_No in (Select Wast_No from Tran_Wastage_Dtl where Wast_Item_Code = @P0)", Bulk)
        For Each Table_Key As String In {"Tran_DorrevikUpdt_Dtl:DorrevikUpdt_Item_Code", "Tran_Wastage_Dtl:Wast_Item_Code", "Tran_Bulk_Dtl:Bulk_Item_Code", "Tran_Repack_Dtl:Rpk_Item_Code", "Mast_Item_Batch_Dtl:BatchDtl_Item_Code", "Mast_Item_Batch:Batch_Item_Code", "Mast_Item:Item_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " in (@P0, @P1, @P2)", Bulk, Pack1, Pack2)
        Next
    End Sub

    <Fact>
    Public Sub Stock_Update_Posts_The_Counted_Stock_To_The_Batch()
        Remove_Items()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Selling, Item_Mrp) values (@P0, 'B987711', 'Test bulk 987711', 1, 1, 50, 55)", Bulk)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status) values (@P0, @P0, 55, 50, 10, 1, 1, 1, 1)", Bulk)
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
                Assert.Equal(-2.0, Value("Select DorrevikUpdt_Adj_Stock from Tran_DorrevikUpdt_Dtl where DorrevikUpdt_Item_Code = @P0", Bulk))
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
        Dim Frm As FrmRepack = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(9001), FrmRepack)
                Application.DoEvents()
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "B987711")
                Assert.Equal({"Test bulk 987711", "10"}, {Frm.LblBulkItem.Text, Val(Frm.Bp_Item.Item("Stock", 0).Value & "").ToString})
                ' Saving with no bulk quantity is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Item quantity cannot be empty"))
                Frm.Bp_Item.Item("Qty", 0).Value = 3
                ' Packs typed into the repack items: 4 x 500 g and 1 x 1000 g.
                For Each Row As DataGridViewRow In Frm.Dgv_RepackItem.Rows
                    Row.Cells("Qty").Value = If(CLng(Row.Cells("Code").Value) = Pack1, 4, 1)
                Next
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
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub
End Class
