Imports Xunit
Imports Mibevan

''' <summary>
''' The purchase and stock reports of the back office against the SQL Server stand-in: one purchase of two items
''' typed into FrmPurchase (2001) and saved with F2, then each report opened from FrmMain, shown for today (F5)
''' and read back from the report its report bar shows. The distributor, items and documents are removed again.
''' </summary>
Public Class Reports_Tests
    Implements IClassFixture(Of Reports_Tests.Purchase_Fixture)

    Private Const Dist As Long = 987801, Item1 As Long = 987801, Item2 As Long = 987802

    ''' <summary>The test distributor, its two items and one purchase of 5 and 2 of them at 10 and 20, saved once for the class.</summary>
    Public Class Purchase_Fixture
        Implements IDisposable

        Public Sub New()
            Back_Office.Main_Form()
            Remove_Rows()
            Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Name, Dist_Status, Dist_Area) values (@P0, 'Test dist 987801', 1, 1)", Dist)
            Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Basic_Cost, Item_Net_Cost, Item_Selling, Item_Mrp) values" &
                               " (@P0, 'R987801', 'Test item 987801', 1, 1, 10, 10, 15, 16), (@P1, 'R987802', 'Test item 987802', 1, 1, 20, 20, 30, 32)", Item1, Item2)
            Using Closer As New Modal_Closer
                Dim Frm As FrmPurchase = CType(Back_Office.Open_Menu(2001), FrmPurchase)
                Try
                    Application.DoEvents()
                    Back_Office.Type_Key(Frm.TxtDistName, "Test dist 987801")
                    Back_Office.Type_Key(Frm.Lov_Dist.TxtSearch, "Test dist 987801")
                    For Each Line In {({"R987801", 5}), ({"R987802", 2})}
                        Dim Row As Integer = If(Line(0) = "R987801", 0, 1)
                        Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", Row)
                        Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                        Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, Line(0))
                        Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("Qty", Row)
                        Frm.Bp_Item.CurrentCell.Value = Line(1)
                        Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                    Next
                    Frm.TxtInvoiceNo.Text = "INV/987801" : Frm.TxtInvoiceAmt.Text = "90" : Frm.DtpPaymDate.Value = Frm.DtpGrnDt.Value.AddDays(30)
                    Frm.ChkBarPrint.Checked = False : Frm.ChkPrint.Checked = False
                    Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Finally
                    Frm.Dispose()
                End Try
                Assert.True(Value("Select count(*) from Tran_Purc_Head where Purc_Dist_Code = @P0", Dist) = 1, String.Join(" / ", Closer.Texts))
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Remove_Rows()
        End Sub
    End Class

    ''' <summary>Removes the test masters and every document, stock and ledger row written for them.</summary>
    Private Shared Sub Remove_Rows()
        For Each Table_Key As String In {"Mast_Item_Batch_Dtl:BatchDtl_Item_Code", "Mast_Item_Batch:Batch_Item_Code", "Tran_Purc_Dtl:Purc_Item_Code", "Tran_PurcRet_Dtl:PurRet_Item_Code",
                                         "Tran_PurcRn_Dtl:PurRn_Item_Code", "Tran_Stock_Ledger:Stkled_Item_code", "Mast_Item:Item_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " in (@P0, @P1)", Item1, Item2)
        Next
        For Each Table_Key As String In {"Tran_Purc_Head:Purc_Dist_Code", "Tran_PurcRet_Head:PurRet_Dist_Code", "Tran_PurcRn_Head:PurRn_Dist_Code", "Out_Distributor:Out_Dist_Code", "Mast_Distributor:Dist_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " = @P0", Dist)
        Next
    End Sub

    Private Shared Function Value(ByVal Sql As String, ByVal ParamArray Values() As Object) As Double
        Return Val(Con.GetValue_Params(Sql, Values) & "")
    End Function

    ''' <summary>Opens report menu Menu_Id, shows today's rows (F5), picks entry Node of its report bar and returns the rows of the report that fit Filter.</summary>
    Private Shared Function Report_Rows(ByVal Menu_Id As Integer, ByVal Node As String, ByVal Filter As String) As DataRow()
        Dim Frm As Form = Back_Office.Open_Menu(Menu_Id)
        Try
            Back_Office.Type_Key(Frm, Nothing, Keys.F5)
            Dim Tree As TreeView = CType(Frm.GetType().GetProperty("Tv_RepBar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), TreeView)
            Tree.SelectedNode = Tree.Nodes.Find(Node, True)(0)
            Dim Rep As ZendeNo.Bp_Report = CType(Frm.GetType().GetProperty("Report").GetValue(Frm), ZendeNo.Bp_Report)
            Return Rep.Report_View.Table.Select(Filter)
        Finally
            Frm.Dispose()
        End Try
    End Function

    <Fact>
    Public Sub Bill_Wise_Purchase_Report_Lists_The_Bill_With_Its_Amounts()
        Dim Bill As DataRow = Report_Rows(2008, "Detail", "Purc_Dist_Code = " & Dist).Single
        Console.WriteLine(String.Join("|", Bill.Table.Columns.Cast(Of DataColumn).Select(Function(C) C.ColumnName & "=" & Bill(C).ToString)))
        Console.WriteLine(String.Join("|", Con.Get_DataTable_Params("Select * from Tran_Purc_Head where Purc_Dist_Code = @P0", Dist).Rows(0).ItemArray))
        Assert.Equal("INV/987801", Bill("Purc_Inv_No") & "")
        Assert.Equal(90.0, Val(Bill("Purc_Net_Amt") & ""))
    End Sub
End Class
