Imports Xunit
Imports Mibevan

''' <summary>
''' Stock transfers of the back office against the SQL Server stand-in, typed into FrmStockTransfer as
''' FrmMain opens it: a transfer out (8004) of two items to a branch, with its note printed on the CUPS
''' PDF printer, the same goods received by a transfer in (8003) from the STO number, and a pick list
''' (8018). The items, branch and documents a test adds are removed.
''' </summary>
Public Class Transfer_Tests

    Private Const Item1 As Long = 987721, Item2 As Long = 987722, Branch As Long = 98772

    Shared Sub New()
        Back_Office.Main_Form()
        ' The transfer note's print profile, as the start reads it from the program's folder.
        Dim App_Path As String = MyappPath
        MyappPath = AppDomain.CurrentDomain.BaseDirectory
        Get_Sto_Print_Config()
        Get_PickList_Print_Config()
        MyappPath = App_Path
    End Sub

    Private Shared Function Value(ByVal Sql As String, ByVal ParamArray Values() As Object) As Double
        Return Val(Con.GetValue_Params(Sql, Values) & "")
    End Function

    Private Shared Sub Remove_Rows()
        Dim Sto As String = "Select Sto_No from Tran_Sto_Dtl where Sto_Item_Code in (@P0, @P1)", Sti As String = "Select Sti_No from Tran_Sti_Dtl where Sti_Item_Code in (@P0, @P1)"
        For Each Sql As String In {"Delete from Notify_Transaction where Notify_Tran_Type in ('STO', 'STI') and Notify_Tran_No in (" & Sto & ")",
                                   "Delete from Oms_Tran_STO_Head where Sto_No in (" & Sto & ")", "Delete from Oms_Tran_STO_Dtl where Sto_Item_Code in (@P0, @P1)",
                                   "Delete from Tran_STO_Head where Sto_No in (" & Sto & ")", "Delete from Ack_Tran_Dtl where Ack_Tran_Type = 'STI' and Ack_Tran_No in (" & Sti & ")",
                                   "Delete from Tran_Sti_Head where Sti_No in (" & Sti & ")", "Delete from Tran_Picklist_Head where Pl_No in (Select Pl_No from Tran_PickList_Dtl where Pl_Item_Code in (@P0, @P1))",
                                   "Delete from Tran_PickList_Dtl where Pl_Item_Code in (@P0, @P1)", "Delete from Mast_Branch_Item_Dtl where DistItem_Item_Code in (@P0, @P1)"}
            Con.Execute_Params(Sql, Item1, Item2)
        Next
        For Each Table_Key As String In {"Tran_Stock_Ledger:Stkled_Item_code", "Tran_Sto_Dtl:Sto_Item_Code", "Tran_Sti_Dtl:Sti_Item_Code", "Mast_Item_Batch_Dtl:BatchDtl_Item_Code", "Mast_Item_Batch:Batch_Item_Code", "Mast_Item:Item_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " in (@P0, @P1)", Item1, Item2)
        Next
        Con.Execute_Params("Delete from Mast_Branch where Branch_Code = @P0", Branch)
    End Sub

    ''' <summary>Opens the item list on line Row, picks the item typed into its search and types the quantity.</summary>
    Private Shared Sub Enter_Line(ByVal Frm As FrmStockTransfer, ByVal Row As Integer, ByVal Item_Id As String, ByVal Qty As Double)
        Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", Row)
        Back_Office.Type_Key(Frm.Bp_Item, Nothing)
        Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, Item_Id)
        Frm.Bp_Item.Item("Qty", Row).Value = Qty
    End Sub

    ''' <summary>Report menu Menu_Id for today (F5), entry Node of its report bar: the Qty_Col of the test item 987721's line.</summary>
    Private Shared Function Reported_Qty(ByVal Menu_Id As Integer, ByVal Node As String, ByVal Qty_Col As String) As Double
        Dim Frm As FrmRep_Purchase = CType(Back_Office.Open_Menu(Menu_Id), FrmRep_Purchase)
        Try
            Back_Office.Type_Key(Frm, Nothing, Keys.F5)
            Frm.Tv_RepBar.SelectedNode = Frm.Tv_RepBar.Nodes.Find(Node, True)(0)
            Return Val(Frm.Report.Report_View.Table.Select("Item_Name = 'Test transfer 987721'").Single()(Qty_Col) & "")
        Finally
            Frm.Dispose()
        End Try
    End Function

    ''' <summary>The notes the CUPS PDF printer has written so far.</summary>
    Private Shared Function Printouts() As Integer
        Dim Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Return If(IO.Directory.Exists(Folder), IO.Directory.GetFiles(Folder, "*.pdf").Length, 0)
    End Function

    ''' <summary>The two items with 10 and 6 in stock (batch and batch detail) and the branch they go to.</summary>
    Private Shared Sub Add_Masters()
        Remove_Rows()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Net_Cost, Item_Selling, Item_Mrp) values" &
                           " (@P0, 'T987721', 'Test transfer 987721', 1, 1, 20, 25, 28), (@P1, 'T987722', 'Test transfer 987722', 1, 1, 30, 40, 45)", Item1, Item2)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status) values" &
                           " (@P0, @P0, 28, 25, 10, 1, 1, 1, 1), (@P1, @P1, 45, 40, 6, 1, 1, 1, 1)", Item1, Item2)
        Con.Execute_Params("Insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Recd_Qty, BatchDtl_Cur_Stock, BatchDtl_Pur_Taxable) values" &
                           " (@P0, @P0, @P0, 10, 10, 20), (@P1, @P1, @P1, 6, 6, 30)", Item1, Item2)
        Con.Execute_Params("Insert into Mast_Branch (Branch_Code, Branch_Name, Branch_Address_1, Branch_City, Branch_Status, Branch_Type) values (@P0, 'Test branch 98772', 'Harbour road', 'Kochi', 1, 'O')", Branch)
    End Sub

    ''' <summary>Opens menu Menu_Id and picks the test branch typed into its branch name.</summary>
    Private Shared Function Open_For_Branch(ByVal Menu_Id As Integer) As FrmStockTransfer
        Dim Frm As FrmStockTransfer = CType(Back_Office.Open_Menu(Menu_Id), FrmStockTransfer)
        Application.DoEvents()
        Back_Office.Type_Key(Frm.TxtBranchName, "Test branch")
        Back_Office.Type_Key(Frm.Lov_Branch.TxtSearch, "Test branch 98772")
        Return Frm
    End Function

    <Fact>
    Public Sub Transfer_Out_Lowers_The_Stock_Prints_Its_Note_And_The_Transfer_In_Receives_It()
        Add_Masters()
        Dim Frm As FrmStockTransfer = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(8004), FrmStockTransfer)
                Application.DoEvents()
                ' Saving with no branch is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Branch cannot be empty"))
                Back_Office.Type_Key(Frm.TxtBranchName, "Test branch")
                Back_Office.Type_Key(Frm.Lov_Branch.TxtSearch, "Test branch 98772")
                Assert.Equal(CStr(Branch), Frm.TxtBranchCode.Text)
                Enter_Line(Frm, 0, "T987721", 4)
                Enter_Line(Frm, 1, "T987722", 2)
                Frm.ChkPrint.Checked = True
                Dim Prints As Integer = Printouts()
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                ' Each batch and its detail row lose the goods sent; the branch is told once the transfer is uploaded.
                Assert.Equal({6.0, 4.0, 6.0, 4.0}, {Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = @P0", Item1), Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = @P0", Item2),
                                                    Value("Select BatchDtl_Cur_Stock from Mast_Item_Batch_Dtl where BatchDtl_Code = @P0", Item1), Value("Select BatchDtl_Cur_Stock from Mast_Item_Batch_Dtl where BatchDtl_Code = @P0", Item2)})
                Dim Sto_No As Long = Value("Select max(Sto_No) from Tran_Sto_Dtl where Sto_Item_Code = @P0", Item1)
                ' The stock ledger takes the goods out as a transfer out (type 15, the stock reports' STO).
                Assert.Equal(-4.0, Value("Select sum(Stkled_Qty) from Tran_Stock_Ledger where Stkled_Item_code = @P0 and stkled_tran_type = 15 and stkled_tran_no = @P1", Item1, Sto_No))
                Assert.Equal(140.0, Value("Select Sto_Net_Amt from Tran_STO_Head where Sto_No = @P0 and Sto_Branch_Code = @P1", Sto_No, Branch))
                Assert.Equal(99.0, Value("Select Notify_Action_Taken from Notify_Transaction where Notify_Tran_Type = 'STO' and Notify_Tran_No = @P0 and Notify_Outlet_Code = @P1", Sto_No, Branch))
                Dim Until As Date = Now.AddSeconds(20)
                Do While Printouts() = Prints And Now < Until
                    Threading.Thread.Sleep(200)
                Loop
                Assert.True(Printouts() > Prints, "No transfer note printout")
                Assert.Equal(4.0, Reported_Qty(8013, "StoProdDetail", "Sto_Qty"))
                Frm.Dispose()

                ' The HQ sync (015) delivers the transfer to the receiving outlet as it does: its rows in Oms_Tran_STO_*, an open 'STI' notification.
                Dim Outlet As Long = Value("Select max(Outlet_Code) from Info_Outlet")
                Con.Execute_Params("Insert into Oms_Tran_STO_Head (Sto_Source_Branch_Code, Sto_No, Notify_Source_Outlet_Code, Sto_Branch_Code, Sto_Ref_No, Sto_Date, Sto_Net_Amt)" &
                                   " Select @P1, Sto_No, @P1, Sto_Branch_Code, Sto_Ref_No, Sto_Date, Sto_Net_Amt from Tran_STO_Head where Sto_No = @P0", Sto_No, Outlet)
                Con.Execute_Params("Insert into Oms_Tran_STO_Dtl (Sto_Source_Branch_Code, Sto_No, Notify_Source_Outlet_Code, Notify_Tran_No, Sto_Sno, Sto_Item_Code, Sto_Qty, Sto_Cost, Sto_Net_Amt, Sto_Batch_Code)" &
                                   " Select @P1, Sto_No, @P1, Sto_No, Sto_Sno, Sto_Item_Code, Sto_Qty, Sto_Cost, Sto_Net_Amt, Sto_Batch_Code from Tran_Sto_Dtl where Sto_No = @P0", Sto_No, Outlet)
                Con.Execute_Params("Insert into Notify_Transaction (Notify_Outlet_Code, Notify_Tran_No, Notify_Tran_Type, Notify_Status, Notify_Action_Taken) values (@P1, @P0, 'STI', 'Open', 0)", Sto_No, Outlet)

                Frm = CType(Back_Office.Open_Menu(8003), FrmStockTransfer)
                Application.DoEvents()
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("STO number cannot be empty"))
                Back_Office.Type_Key(Frm.TxtStoNo, CStr(Sto_No))
                Back_Office.Type_Key(Frm.Lov_Pur.TxtSearch, CStr(Sto_No))
                Assert.Equal({"4", "2"}, {Val(Frm.Bp_Item.Item("Qty", 0).Value & "").ToString, Val(Frm.Bp_Item.Item("Qty", 1).Value & "").ToString})
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                ' The goods are back in stock, each line linked to its STO line, and the transfer no longer waits.
                Assert.Equal({10.0, 6.0}, {Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Item1), Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Item2)})
                Dim Sti_No As Long = Value("Select max(Sti_No) from Tran_Sti_Dtl where Sti_Item_Code = @P0", Item1)
                ' ... and back in as a transfer in (type 14, the stock reports' STI).
                Assert.Equal(4.0, Value("Select sum(Stkled_Qty) from Tran_Stock_Ledger where Stkled_Item_code = @P0 and stkled_tran_type = 14 and stkled_tran_no = @P1", Item1, Sti_No))
                Assert.Equal(2.0, Value("Select count(*) from Ack_Tran_Dtl where Ack_Tran_Type = 'STI' and Ack_Tran_No = @P0 and Ack_Source_Tran_No = @P1", Sti_No, Sto_No))
                Assert.Equal(1.0, Value("Select Notify_Action_Taken from Notify_Transaction where Notify_Tran_Type = 'STI' and Notify_Tran_No = @P0", Sto_No))
                Assert.Equal(4.0, Reported_Qty(8010, "StiProdDetail", "Sti_Qty"))
                ' A transfer received is no longer offered: it cannot be received twice.
                Back_Office.Type_Key(Frm.TxtStoNo, CStr(Sto_No))
                Assert.Empty(Con_DataSet.Tables("Transfer_Lov_Pur").Select("Sto_No = " & Sto_No))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Rows()
        End Try
    End Sub

    <Fact>
    Public Sub Pick_List_Is_Saved_And_Printed_Without_Moving_The_Stock()
        Add_Masters()
        Dim Spool As String = IO.Path.Combine(IO.Path.GetTempPath(), "Transfer_Tests_Spool")
        If IO.Directory.Exists(Spool) Then IO.Directory.Delete(Spool, True)
        Environment.SetEnvironmentVariable("RAWPRINT_SPOOL", Spool)
        Dim Frm As FrmStockTransfer = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Open_For_Branch(8018)
                ' Saving a branch with no item is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Item cannot be empty"))
                Enter_Line(Frm, 0, "T987722", 3)
                Frm.ChkPrint.Checked = True
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Equal({3.0, 6.0}, {Value("Select Pl_Qty from Tran_PickList_Dtl where Pl_Item_Code = @P0", Item2), Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = @P0", Item2)})
                Assert.Equal(Branch, CLng(Value("Select Pl_Branch from Tran_Picklist_Head where Pl_No in (Select Pl_No from Tran_PickList_Dtl where Pl_Item_Code = @P0)", Item2)))
                Assert.Contains("Test transfer 987722", IO.File.ReadAllText(IO.Directory.GetFiles(Spool).Single))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Rows()
        End Try
    End Sub
End Class
