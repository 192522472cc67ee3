Imports Xunit
Imports Mibevan

''' <summary>
''' The purchase, stock and GST reports of the back office against the SQL Server stand-in: a purchase of two items,
''' a receipt note and a return typed into FrmPurchase (2001, 2018, 2002) and saved with F2 and a wastage (4006), then each report opened
''' from FrmMain, shown for today (F5) and read back from the report its report bar shows. The distributor, items
''' and documents are removed again.
''' </summary>
Public Class Reports_Tests
    Implements IClassFixture(Of Reports_Tests.Purchase_Fixture)

    Private Const Dist As Long = 987901, Item1 As Long = 987901, Item2 As Long = 987902

    ''' <summary>The test distributor, its two items, a purchase and a receipt note of 5 and 2 of them at 10 and 20 and a return of 2 of the first, saved once for the class.</summary>
    Public Class Purchase_Fixture
        Implements IDisposable

        Public Sub New()
            Back_Office.Main_Form()
            Remove_Rows()
            Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Name, Dist_Status, Dist_Area, Dist_State, Dist_Gst_Number) values (@P0, 'Test dist 987901', 1, 1, 1, '32ABCDE9878F1Z1')", Dist)
            Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Basic_Cost, Item_Net_Cost, Item_Selling, Item_Mrp, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter) values" &
                               " (@P0, 'R987901', 'Test item 987901', 1, 1, 10, 10, 15, 16, 1, 1, 1, 1), (@P1, 'R987902', 'Test item 987902', 1, 1, 20, 20, 30, 32, 1, 1, 1, 1)", Item1, Item2)
            Enter_Document(2001, "INV/987901", {({"R987901", 5, 10}), ({"R987902", 2, 20})})
            Assert.Equal(1.0, Value("Select count(*) from Tran_Purc_Head where Purc_Dist_Code = @P0", Dist))
            Enter_Document(2018, "DC/987901", {({"R987901", 5, 10}), ({"R987902", 2, 20})})
            Enter_Document(2002, "", {({"R987901", 2, 10})})
            Enter_Wastage("R987901", "1")
        End Sub

        ''' <summary>Types Qty of item Item_Id into the wastage entry (4006) and saves (F2).</summary>
        Private Shared Sub Enter_Wastage(ByVal Item_Id As String, ByVal Qty As String)
            Using Closer As New Modal_Closer
                Dim Frm As FrmStockUpdate = CType(Back_Office.Open_Menu(4006), FrmStockUpdate)
                Try
                    Application.DoEvents()
                    Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
                    Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                    Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, Item_Id)
                    Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("Qty", 0)
                    Frm.Bp_Item.BeginEdit(True)
                    Back_Office.Type_Key(Frm.Bp_Item.EditingControl, Qty)
                    Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Finally
                    Frm.Dispose()
                End Try
            End Using
        End Sub

        ''' <summary>Types the distributor and the Lines (item id, quantity, rate) into menu Menu_Id's FrmPurchase and saves (F2).</summary>
        Private Shared Sub Enter_Document(ByVal Menu_Id As Integer, ByVal Doc_No As String, ByVal Lines As Object()())
            Using Closer As New Modal_Closer
                Dim Frm As FrmPurchase = CType(Back_Office.Open_Menu(Menu_Id), FrmPurchase)
                Try
                    Application.DoEvents()
                    Back_Office.Type_Key(Frm.TxtDistName, "Test dist 987901")
                    Back_Office.Type_Key(Frm.Lov_Dist.TxtSearch, "Test dist 987901")
                    For Row As Integer = 0 To Lines.Length - 1
                        Dim Line As Object() = Lines(Row)
                        Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", Row)
                        Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                        Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, Line(0))
                        For Each Col_Text In {({"Qty", Line(1)}), ({"Rate", Line(2)})}
                            Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item(Col_Text(0), Row)
                            Frm.Bp_Item.BeginEdit(True)
                            Frm.Bp_Item.EditingControl.Text = CStr(Col_Text(1))
                            Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                        Next
                    Next
                    Frm.TxtInvoiceNo.Text = Doc_No : Frm.TxtInvoiceAmt.Text = "90" : Frm.DtpPaymDate.Value = Frm.DtpGrnDt.Value.AddDays(30)
                    Frm.ChkBarPrint.Checked = False : Frm.ChkPrint.Checked = False
                    Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Finally
                    Frm.Dispose()
                End Try
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Remove_Rows()
        End Sub
    End Class

    ''' <summary>Removes the test masters and every document, stock and ledger row written for them.</summary>
    Private Shared Sub Remove_Rows()
        Con.Execute_Params("Delete from Tran_StkUpdt_Head where StkUpdt_No in (Select StkUpdt_No from Tran_StkUpdt_Dtl where StkUpdt_Item_Code in (@P0, @P1))", Item1, Item2)
        Con.Execute_Params("Delete from Tran_Wastage_Head where Wast_No in (Select Wast_No from Tran_Wastage_Dtl where Wast_Item_Code in (@P0, @P1))", Item1, Item2)
        For Each Table_Key As String In {"Mast_Item_Batch_Dtl:BatchDtl_Item_Code", "Mast_Item_Batch:Batch_Item_Code", "Tran_Purc_Dtl:Purc_Item_Code", "Tran_PurcRet_Dtl:PurRet_Item_Code",
                                         "Tran_PurcRn_Dtl:PurRn_Item_Code", "Tran_Stock_Ledger:Stkled_Item_code", "Tran_StkUpdt_Dtl:StkUpdt_Item_Code", "Tran_Wastage_Dtl:Wast_Item_Code", "Mast_Item:Item_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " in (@P0, @P1)", Item1, Item2)
        Next
        For Each Table_Key As String In {"Tran_Purc_Head:Purc_Dist_Code", "Tran_PurcRet_Head:PurRet_Dist_Code", "Tran_PurcRn_Head:PurRn_Dist_Code", "Out_Distributor:Out_Dist_Code", "Mast_Distributor:Dist_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " = @P0", Dist)
        Next
    End Sub

    Private Shared Function Field(ByVal Frm As Form, ByVal Name As String) As Object
        Return Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
    End Function

    Private Shared Function Value(ByVal Sql As String, ByVal ParamArray Values() As Object) As Double
        Return Val(Con.GetValue_Params(Sql, Values) & "")
    End Function

    ''' <summary>Opens report menu Menu_Id, shows today's rows (F5), picks entry Node of its report bar and returns the rows of the report that fit Filter.</summary>
    Friend Shared Function Report_Rows(ByVal Menu_Id As Integer, ByVal Node As String, ByVal Filter As String) As DataRow()
        Dim Frm As Form = Back_Office.Open_Menu(Menu_Id)
        Try
            Using Closer As New Modal_Closer
                Back_Office.Type_Key(Frm, Nothing, Keys.F5)
                Dim Tree As TreeView = CType(Frm.GetType().GetProperty("Tv_RepBar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), TreeView)
                Tree.SelectedNode = Tree.Nodes.Find(Node, True)(0)
                Dim Rep As ZendeNo.Bp_Report = CType(Frm.GetType().GetProperty("Report").GetValue(Frm), ZendeNo.Bp_Report)
                Assert.True(Closer.Texts.Count = 0, String.Join(" / ", Closer.Texts))
                Return Rep.Report_View.Table.Select(Filter)
            End Using
        Finally
            Frm.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' What the stock reports show of item Item_Code (named Item_Name) today: its closing stock in the current stock (4005)
    ''' and in its stock ledger, and the quantity the item stock ledger (4022) lists as Tran_Type.
    ''' </summary>
    Friend Shared Function Stock_Reported(ByVal Item_Code As Long, ByVal Item_Name As String, ByVal Tran_Type As String) As Double()
        Dim Closing() As Double = {"ProdSum", "ProdLedSum"}.Select(Function(Node) Report_Rows(4005, Node, "Item_Code = " & Item_Code).Sum(Function(R) Val(R("clo_qty") & ""))).ToArray
        Dim Frm As Form = Back_Office.Open_Menu(4022)
        Try
            Application.DoEvents()
            Back_Office.Type_Key(CType(Field(Frm, "Txt_ItemName"), Control), Item_Name)
            Back_Office.Type_Key(CType(Field(Frm, "Lov_Item"), ZendeNo.Bp_Lov).TxtSearch, Item_Name)
            CType(Field(Frm, "But_Load"), Button).PerformClick()
            Dim Lines = CType(Field(Frm, "Dgv_Item"), DataGridView).Rows.Cast(Of DataGridViewRow).Where(Function(R) R.Cells("Tran_Type").Value & "" = Tran_Type)
            Return {Closing(0), Closing(1), Lines.Sum(Function(R) Val(R.Cells("Trans_Qty").Value & ""))}
        Finally
            Frm.Dispose()
        End Try
    End Function

    <Fact>
    Public Sub Bill_Wise_Purchase_Report_Lists_The_Bill_With_Its_Amounts()
        Dim Bill As DataRow = Report_Rows(2008, "Detail", "Purc_Dist_Code = " & Dist).Single
        Assert.Equal("INV/987901", Bill("Purc_Inv_No") & "")
        Assert.Equal({90.0, 135.0, 45.0}, {Val(Bill("Purc_Net_Amt") & ""), Val(Bill("Taxable_Sales_Value") & ""), Val(Bill("Profit_Amt") & "")})
    End Sub

    <Fact>
    Public Sub Current_Stock_Report_Shows_The_Purchased_Stock()
        ' The first item: 5 purchased, 5 received (its own batch), 2 returned and 1 wasted, at its cost of 10.
        Dim Rows As DataRow() = Report_Rows(4005, "ProdSum", "Item_Code = " & Item1)
        Assert.Equal({7.0, 70.0}, {Rows.Sum(Function(R) Val(R("clo_qty") & "")), Rows.Sum(Function(R) Val(R("clo_amt") & ""))})
    End Sub

    <Fact>
    Public Sub Purchase_Annexure_Lists_Each_Line_With_Its_Taxable_Value()
        ' The GST annexure (9008, as 2014) reads the purchase lines of the period with their tax.
        Dim Lines As DataRow() = Report_Rows(9008, "Annexure_Purchase", "Purc_Inv_No = 'INV/987901'")
        Assert.Equal({"Test item 987901", "Test item 987902"}, Lines.Select(Function(R) R("Item_Name") & "").OrderBy(Function(N) N))
        Assert.Equal(90.0, Lines.Sum(Function(R) Val(R("Purc_Taxable_cost") & "")))
    End Sub

    <Fact>
    Public Sub Receipt_Note_Report_Lists_Its_Lines()
        Dim Line As DataRow = Report_Rows(2021, "PurRnProdDetail", "Item_Name = 'Test item 987902'").Single
        Assert.Equal({2.0, 20.0, 40.0}, {Val(Line("PurRn_Recd_Qty") & ""), Val(Line("PurRn_Cost") & ""), Val(Line("PurRn_Net_Amt") & "")})
    End Sub

    <Fact>
    Public Sub Bill_Wise_Receipt_Note_Report_Lists_The_Note()
        Dim Note As DataRow = Report_Rows(2020, "PurRnDetail", "PurRn_Dist_Code = " & Dist).Single
        Assert.Equal("DC/987901", Note("PurRn_Doc_no") & "")
        Assert.Equal({90.0, 135.0}, {Val(Note("PurRn_Net_Amt") & ""), Val(Note("Taxable_Sales_Value") & "")})
    End Sub

    <Fact>
    Public Sub Purchase_Statistics_Sum_The_Distributor_Purchases()
        Dim Row As DataRow = Report_Rows(2024, "PurcStatDistSum", "Dist_code = " & Dist).Single
        Assert.Equal({7.0, 90.0}, {Val(Row("Purchase_Stock") & ""), Val(Row("Purchase_Value") & "")})
    End Sub

    <Fact>
    Public Sub Item_Stock_Ledger_Runs_From_Opening_To_Closing()
        Dim Frm As Form = Back_Office.Open_Menu(4022)
        Try
            Using Closer As New Modal_Closer
                Dim Load_Button As Button = CType(Field(Frm, "But_Load"), Button)
                ' Loading with no item picked is the mistake the screen checks.
                Load_Button.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Please select the Corret Item"))
                Back_Office.Type_Key(CType(Field(Frm, "Txt_ItemName"), Control), "Test item 987901")
                Back_Office.Type_Key(CType(Field(Frm, "Lov_Item"), ZendeNo.Bp_Lov).TxtSearch, "Test item 987901")
                ' The pick shows the item's selling price and MRP.
                Assert.Equal({"15.00", "16.00"}, {CType(Field(Frm, "Txt_Selling"), Control).Text, CType(Field(Frm, "Txt_Mrp"), Control).Text})
                Load_Button.PerformClick()
                Dim Grid As DataGridView = CType(Field(Frm, "Dgv_Item"), DataGridView)
                ' The day's movements between the opening and the closing, in the order of their times: 5 + 5 - 2 - 1.
                Dim Types As List(Of String) = Grid.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells("Tran_Type").Value & "")).ToList
                Assert.Equal({"Opening Stock", "Closing Stock"}, {Types.First, Types.Last})
                Assert.Equal({"Purchase", "Purchase Return", "Receipt Note", "Wastage entry"}, Types.Skip(1).Take(4).OrderBy(Function(T) T))
                Assert.Equal(7.0, Val(Grid.Item("Clo_Qty", 5).Value & ""))
            End Using
        Finally
            Frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Two tills ask for the item stock ledger of the stock report, the first for today and the second for a day of 2001,
    ''' the second before the first's rows are read: the first still reads today's movements.
    ''' </summary>
    <Fact>
    Public Sub Item_Stock_Ledgers_Of_Two_Tills_Keep_Their_Own_Periods()
        Using Closer As New Modal_Closer
            Dim Today_Sql As String = Mod_Webservice_Stock.Get_Report_Stock_ItemGrpsum_Query("TmpRep_Test1_Stk", 1, "", False, False, False, False, False, False, False, 0, 2, False, "", Date.Today, Date.Today)
            Mod_Webservice_Stock.Get_Report_Stock_ItemGrpsum_Query("TmpRep_Test2_Stk", 1, "", False, False, False, False, False, False, False, 0, 2, False, "", #2/3/2001#, #2/3/2001#)
            Con.Remove_DataTable("Test_Item_Ledger", False)
            Con.Fill_DataSet(Today_Sql, "Test_Item_Ledger", False)
            Assert.True(Closer.Texts.Count = 0, String.Join(" / ", Closer.Texts))
            Assert.NotEmpty(Con_DataSet.Tables("Test_Item_Ledger").Select("ItemCode = " & Item1))
        End Using
    End Sub

    <Fact>
    Public Sub Gstr2A_Reconciliation_Matches_The_Purchase_With_The_Portal_Row()
        ' The portal's B2B sheet as the screen's OleDb read gives it (no header text: F1 supplier GSTIN, F3 invoice
        ' number, F6 invoice value, F9 rate, F10 taxable, F11 IGST, F12 CGST, F13 SGST). The ACE provider that reads
        ' the file is Windows only, so the rows are handed to the screen as that read leaves them.
        Dim Frm As Form = Back_Office.Open_Menu(9011)
        Try
            Using Closer As New Modal_Closer
                Dim Sheet As New DataTable
                For Col As Integer = 1 To 13 : Sheet.Columns.Add("F" & Col, If(Col >= 9 Or Col = 6, GetType(Double), GetType(String))) : Next
                Sheet.Rows.Add("32ABCDE9878F1Z1", "", "INV/987901", "", "", 90, "", "", 0, 90, 0, 0, 0)
                Frm.GetType().GetField("Dt_Gst", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Frm, Sheet)
                Frm.GetType().GetField("Dv_Gst", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Frm, New DataView(Sheet))
                Dim Grid As DataGridView = CType(Field(Frm, "Dgv_Item"), DataGridView)
                Dim Remark = Function() Grid.Rows.Cast(Of DataGridViewRow).Single(Function(R) R.Cells("Inv_No").Value & "" = "INV/987901").Cells("Remarks").Value & ""
                Back_Office.Run(Frm, "Fill_B2B_Entered_Details")
                Assert.True(Closer.Texts.Count = 0, String.Join(" / ", Closer.Texts))
                Assert.Equal("Matched", Remark())
                ' A taxable value that differs from the bill's is the mismatch it reports.
                Sheet.Rows(0)("F10") = 80
                Back_Office.Run(Frm, "Fill_B2B_Entered_Details")
                Assert.Equal("Taxable Amount Mismatched", Remark())
                Assert.True(Closer.Texts.Count = 0, String.Join(" / ", Closer.Texts))
            End Using
        Finally
            Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Gstr2A_Reconciliation_Keeps_The_Match_When_Another_Suppliers_Row_Has_The_Same_Amounts()
        ' The matching row of the bill, then another supplier's invoice of the same value and taxable amount.
        Dim Frm As Form = Back_Office.Open_Menu(9011)
        Try
            Using Closer As New Modal_Closer
                Dim Sheet As New DataTable
                For Col As Integer = 1 To 13 : Sheet.Columns.Add("F" & Col, If(Col >= 9 Or Col = 6, GetType(Double), GetType(String))) : Next
                Sheet.Rows.Add("32ABCDE9878F1Z1", "", "INV/987901", "", "", 90, "", "", 0, 90, 0, 0, 0)
                Sheet.Rows.Add("32VWXYZ9878F1Z1", "", "INV/987999", "", "", 90, "", "", 0, 90, 0, 0, 0)
                Frm.GetType().GetField("Dt_Gst", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Frm, Sheet)
                Frm.GetType().GetField("Dv_Gst", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Frm, New DataView(Sheet))
                Dim Grid As DataGridView = CType(Field(Frm, "Dgv_Item"), DataGridView)
                Back_Office.Run(Frm, "Fill_B2B_Entered_Details")
                Assert.True(Closer.Texts.Count = 0, String.Join(" / ", Closer.Texts))
                Assert.Equal("Matched", Grid.Rows.Cast(Of DataGridViewRow).Single(Function(R) R.Cells("Inv_No").Value & "" = "INV/987901").Cells("Remarks").Value & "")
            End Using
        Finally
            Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Stock_Update_Report_Shows_The_Counted_Stock()
        Using Closer As New Modal_Closer
            Dim Frm As FrmStockUpdate = CType(Back_Office.Open_Menu(4002), FrmStockUpdate)
            Try
                Application.DoEvents()
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "R987902")
                Frm.Bp_Item.Item("Qty", 0).Value = 1
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Finally
                Frm.Dispose()
            End Try
        End Using
        Dim Line As DataRow = Report_Rows(4015, "StkUpdtProdDtl", "Item_Code = " & Item2).Single
        ' The batch holds the 2 purchased and the 2 of the receipt note.
        Assert.Equal({1.0, 4.0, -3.0}, {Val(Line("StkUpdt_Phy_Stock") & ""), Val(Line("StkUpdt_Cur_Stock") & ""), Val(Line("Adjusted_Stock") & "")})
    End Sub

    <Fact>
    Public Sub Bill_Wise_Return_Report_Lists_The_Return()
        Dim Ret As DataRow = Report_Rows(2011, "PRetDetail", "PurRet_Dist_Code = " & Dist).Single
        Assert.Equal(20.0, Val(Ret("PurRet_Net_Amt") & ""))
    End Sub
End Class
