Imports Xunit
Imports Mibevan

''' <summary>
''' Purchase jobs of the back office against the SQL Server stand-in, typed into FrmPurchase as FrmMain
''' opens it and saved with its F2 key: a purchase (2001) with its stock, bill and report, a receipt note
''' (2018), a damage entry (2030) and a return (2002); the distributor's purchase formula (tax added to the bill
''' or included in the rate); the auto reorder (2003); the purchase damage (2033) and audit (2022) reports.
''' The distributor, items and documents a test adds are removed again.
''' </summary>
Public Class Purchase_Tests

    Friend Const Dist As Long = 987701, Item1 As Long = 987701, Item2 As Long = 987702

    Shared Sub New()
        Back_Office.Main_Form()
        ' The purchase and return print profiles, as the start reads them from the program's folder.
        Dim App_Path As String = MyappPath
        MyappPath = AppDomain.CurrentDomain.BaseDirectory
        Get_Purchase_Print_Config()
        Get_PurchaseRet_Print_Config()
        MyappPath = App_Path
    End Sub

    ''' <summary>Opens the item list on the grid's current line, picks the item typed into its search and types the quantity into its cell.</summary>
    Friend Shared Sub Enter_Line(ByVal Frm As FrmPurchase, ByVal Row As Integer, ByVal Item_Id As String, ByVal Qty As Double)
        Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", Row)
        Back_Office.Type_Key(Frm.Bp_Item, Nothing)
        Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, Item_Id)
        Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("Qty", Row)
        Frm.Bp_Item.BeginEdit(True)
        Back_Office.Type_Key(Frm.Bp_Item.EditingControl, CStr(Qty))
        Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("Rate", Row)
    End Sub

    ''' <summary>Opens menu Menu_Id and types the test distributor, the two items and the invoice into it.</summary>
    Friend Shared Function Enter_Purchase(ByVal Menu_Id As Integer, ByVal Invoice_No As String) As FrmPurchase
        Dim Frm As FrmPurchase = CType(Back_Office.Open_Menu(Menu_Id), FrmPurchase)
        Application.DoEvents()
        Back_Office.Type_Key(Frm.TxtDistName, "Test dist 987701")
        Back_Office.Type_Key(Frm.Lov_Dist.TxtSearch, "Test dist 987701")
        Enter_Line(Frm, 0, "P987701", 5)
        Enter_Line(Frm, 1, "P987702", 2)
        Frm.TxtInvoiceNo.Text = Invoice_No : Frm.TxtInvoiceAmt.Text = "90" : Frm.DtpPaymDate.Value = Frm.DtpGrnDt.Value.AddDays(30)
        Frm.ChkBarPrint.Checked = False
        Return Frm
    End Function

    ''' <summary>An empty spool folder for the RawPrint stand-in: the documents a test prints land there.</summary>
    Private Shared Function New_Spool() As String
        Dim Spool As String = IO.Path.Combine(IO.Path.GetTempPath(), "Purchase_Tests_Spool")
        If IO.Directory.Exists(Spool) Then IO.Directory.Delete(Spool, True)
        Environment.SetEnvironmentVariable("RAWPRINT_SPOOL", Spool)
        Return Spool
    End Function

    ''' <summary>Opens report menu Menu_Id, shows today's rows (F5), picks entry Node of its report bar and returns the row of the report that fits Filter.</summary>
    Private Shared Function Report_Row(ByVal Menu_Id As Integer, ByVal Node As String, ByVal Filter As String) As DataRow
        Dim Frm As FrmRep_Purchase = CType(Back_Office.Open_Menu(Menu_Id), FrmRep_Purchase)
        Try
            Back_Office.Type_Key(Frm, Nothing, Keys.F5)
            Frm.Tv_RepBar.SelectedNode = Frm.Tv_RepBar.Nodes.Find(Node, True)(0)
            Return Frm.Report.Report_View.Table.Select(Filter).Single
        Finally
            Frm.Dispose()
        End Try
    End Function

    Private Shared Function Value(ByVal Sql As String, ByVal ParamArray Values() As Object) As Double
        Return Val(Con.GetValue_Params(Sql, Values) & "")
    End Function

    ''' <summary>The test distributor and its two items (rows a broken run left are removed first).</summary>
    Friend Shared Sub Add_Masters()
        Remove_Masters()
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Name, Dist_Status, Dist_Area) values (@P0, 'Test dist 987701', 1, 1)", Dist)
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Basic_Cost, Item_Net_Cost, Item_Selling, Item_Mrp) values" &
                           " (@P0, 'P987701', 'Test item 987701', 1, 1, 10, 10, 15, 16), (@P1, 'P987702', 'Test item 987702', 1, 1, 20, 20, 30, 32)", Item1, Item2)
    End Sub

    ''' <summary>Removes the test masters and every document and stock row written for them; prints go to the usual spool again.</summary>
    Friend Shared Sub Remove_Masters()
        Environment.SetEnvironmentVariable("RAWPRINT_SPOOL", Nothing)
        For Each Table_Key As String In {"Mast_Item_Batch_Dtl:BatchDtl_Item_Code", "Mast_Item_Batch:Batch_Item_Code", "Tran_Purc_Dtl:Purc_Item_Code", "Tran_PurcRet_Dtl:PurRet_Item_Code", "Tran_PurcRn_Dtl:PurRn_Item_Code", "Tran_Stock_Ledger:Stkled_Item_code", "Mast_Item:Item_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " in (@P0, @P1)", Item1, Item2)
        Next
        For Each Table_Key As String In {"Tran_Purc_Head:Purc_Dist_Code", "Tran_PurcRet_Head:PurRet_Dist_Code", "Tran_PurcRn_Head:PurRn_Dist_Code", "Out_Distributor:Out_Dist_Code", "Mast_Dist_Item_Dtl:DistItem_Dist_Code", "Mast_Distributor:Dist_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " = @P0", Dist)
        Next
    End Sub

    <Fact>
    Public Sub Receipt_Note_Brings_The_Goods_Into_Stock()
        Add_Masters()
        Dim Frm As FrmPurchase = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Enter_Purchase(2018, "DC/987703")
                Frm.ChkPrint.Checked = False
                Frm.TxtInvoiceAmt.Text = ""
                ' A document with no amount is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Document Amount cannot be ZERO"))
                Frm.TxtInvoiceAmt.Text = "90"
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Dim Rn_No As Long = Value("Select PurRn_No from Tran_PurcRn_Head where PurRn_Dist_Code = @P0 and PurRn_Doc_No = 'DC/987703'", Dist)
                Assert.Equal(7.0, Value("Select sum(PurRn_Recd_Qty) from Tran_PurcRn_Dtl where PurRn_No = @P0", Rn_No))
                Assert.Equal({5.0, 2.0}, {Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Item1),
                                          Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Item2)})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Receipt_Note_Refuses_A_Line_With_A_Quantity_But_No_Item()
        Add_Masters()
        Dim Frm As FrmPurchase = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Enter_Purchase(2018, "DC/987705")
                Frm.ChkPrint.Checked = False
                ' The third line gets a quantity but no item: the note is refused, not saved without that line.
                Back_Office.Type_Cell(Frm.Bp_Item, "Qty", 2, "4")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Item Code cannot be empty"))
                Assert.Equal(0.0, Value("Select count(*) from Tran_PurcRn_Head where PurRn_Dist_Code = @P0", Dist))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Damage_Entry_Books_The_Damaged_Goods_Into_Their_Batch()
        Add_Masters()
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status) values (@P0, @P0, 16, 15, 10, 1, 1, 1, 1)", Item1)
        Dim Frm As FrmPurchase = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(2030), FrmPurchase)
                Application.DoEvents()
                Enter_Line(Frm, 0, "P987701", 3)
                ' A damage entry with no distributor is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Distributor Name cannot be empty"))
                Back_Office.Type_Key(Frm.TxtDistName, "Test dist 987701")
                Back_Office.Type_Key(Frm.Lov_Dist.TxtSearch, "Test dist 987701")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Equal(3.0, Value("Select sum(DmgEnt_Qty) from Tran_Damage_Dtl where DmgEnt_Item_Code = @P0 and DmgEnt_Batch_Code = @P0", Item1))
                Assert.Equal(13.0, Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = @P0", Item1))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Tran_Damage_Head where DmgEnt_No in (Select DmgEnt_No from Tran_Damage_Dtl where DmgEnt_Item_Code = @P0)", Item1)
            Con.Execute_Params("Delete from Tran_Damage_Dtl where DmgEnt_Item_Code = @P0", Item1)
            Remove_Masters()
        End Try
    End Sub

    ''' <summary>
    ''' A damage entry of 60 lines of the test item (line n: n damaged for n * 10) printed in its page layout (job 1):
    ''' the lines the first page cannot hold go on to the next, down to the last line and the totals.
    ''' </summary>
    <Fact>
    Public Sub Damage_Entry_Of_More_Lines_Than_A_Page_Prints_Them_All()
        Add_Masters()
        Con.Execute_Params("Insert into Tran_Damage_Head (DmgEnt_No, DmgEnt_Ref_No, DmgEnt_Date, DmgEnt_Dist_Code, DmgEnt_Book_Type, User_Id, Ctr_Code, DmgEnt_Comp, DmgEnt_Loca, DmgEnt_Net_Amt)" &
                           " values (@P0, @P0, @P1, @P0, 1, 'admin', 'Serve', 1, 1, 18300)", Dist, Today)
        For Line As Integer = 1 To 60
            Con.Execute_Params("Insert into Tran_Damage_Dtl (DmgEnt_No, DmgEnt_SlNo, DmgEnt_Item_Code, DmgEnt_Qty, DmgEnt_Cost, DmgEnt_Selling, DmgEnt_Mrp, DmgEnt_Net_Amt, DmgEnt_Comp, DmgEnt_Loca, DmgEnt_Dist_Code, DmgEnt_Item_Status)" &
                               " values (@P0, @P2, @P1, @P2, 10, 15, 16, @P3, 1, 1, @P0, 1)", Dist, Item1, Line, Line * 10)
        Next
        Try
            ' The damage entry's print profile, as the start reads it from the program's folder.
            Dim App_Path As String = MyappPath
            MyappPath = AppDomain.CurrentDomain.BaseDirectory
            Get_DamageStock_Print_Config()
            MyappPath = App_Path
            Dim Since As Date = Now
            Dim Doc_Print As New Cls_Print With {.Print_CompName = InstComp_Name, .Print_CompAddr = InstComp_Address, .Print_CompPlace = InstComp_Place, .Print_CompCity = InstComp_City,
                .Print_CompPhone = InstComp_Phone, .Print_CompTin = InstComp_Tin, .Print_RefNo = Dist, .Print_Job_Id = 1}
            Doc_Print.Print_DamageStock_Entry()
            Dim Text As String = Back_Office.Printed_Text(Since, "DmgEnt Number")
            Assert.Matches("Test item 987701\s+60\s+10\.00\s+600\.00", Text)
            Assert.Matches("1830\s+18300\.00", Text)
        Finally
            Con.Execute_Params("Delete from Tran_Damage_Dtl where DmgEnt_No = @P0", Dist)
            Con.Execute_Params("Delete from Tran_Damage_Head where DmgEnt_No = @P0", Dist)
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Purchase_Damage_Report_Lists_A_Return_Request_By_Its_Distributor()
        Add_Masters()
        ' A return request (2031) as it is kept: a damage head with no distributor, its line naming the distributor.
        Con.Execute_Params("Insert into Tran_Damage_Head (DmgEnt_No, DmgEnt_Ref_No, DmgEnt_Date, DmgEnt_Dist_Code, DmgEnt_Book_Type, User_Id, Ctr_Code, DmgEnt_Comp, DmgEnt_Loca, DmgEnt_Net_Amt)" &
                           " values (@P0, @P0, @P1, 0, 1, 'admin', 'Serve', 1, 1, 40)", Dist, Today)
        Con.Execute_Params("Insert into Tran_Damage_Dtl (DmgEnt_No, DmgEnt_SlNo, DmgEnt_Item_Code, DmgEnt_Qty, DmgEnt_Cost, DmgEnt_Selling, DmgEnt_Mrp, DmgEnt_Net_Amt, DmgEnt_Comp, DmgEnt_Loca, DmgEnt_Dist_Code, DmgEnt_Item_Status)" &
                           " values (@P0, 1, @P1, 4, 10, 15, 16, 40, 1, 1, @P0, 1)", Dist, Item1)
        Try
            Using Closer As New Modal_Closer
                Dim Row As DataRow = Report_Row(2033, "PrrItemStatus", "Item_Name = 'Test item 987701'")
                Assert.Equal({"Test dist 987701", "4", "Pending"}, {Row("Dist_Name") & "", Val(Row("DmgEnt_qty") & "").ToString, Row("Status") & ""})
            End Using
        Finally
            Con.Execute_Params("Delete from Tran_Damage_Dtl where DmgEnt_No = @P0", Dist)
            Con.Execute_Params("Delete from Tran_Damage_Head where DmgEnt_No = @P0", Dist)
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Purchase_Audit_Report_Lists_An_Edited_Purchase()
        ' An edit of a purchase as its save audits it: the audit master, its head and a line (Bpartner_Audit).
        Dim Audit As String = "Bpartner_Audit..Aud_Master:Aud_No, Aud_Date, Aud_Tran_No, Aud_Tran_Id, Aud_Tran_Type, Aud_Tran_Name, Aud_Tran_Action, Aud_Ctr_Code, Aud_Login:@P0, @P1, @P0, 'PUR-1', 'Transaction', 'Purchase Entry', 'Edit', 'Serve', 'admin'" &
                              "|Bpartner_Audit..Aud_Tran_Head:Aud_No, Aud_Party_Name, Aud_Net_Amt:@P0, 'Test dist 987701', 90|Bpartner_Audit..Aud_Tran_Dtl:Aud_No, Aud_Item_Code, Aud_Qty, Aud_Net_Amt:@P0, @P0, 5, 90"
        For Each Table As String() In Audit.Split("|"c).Select(Function(T) T.Split(":"c))
            Con.Execute_Params("Delete from " & Table(0) & " where Aud_No = @P0", Dist)
            Con.Execute_Params("Insert into " & Table(0) & " (" & Table(1) & ") values (" & Table(2) & ")", Dist, Now)
        Next
        Try
            Using Closer As New Modal_Closer
                Dim Row As DataRow = Report_Row(2022, "PurcAuditSum", "Aud_Tran_No = " & Dist)
                Assert.Equal({"Test dist 987701", "90", "Edit"}, {Row("Aud_Party_Name") & "", Val(Row("Aud_Net_Amt") & "").ToString, Row("Aud_Tran_Action") & ""})
            End Using
        Finally
            For Each Table As String In Audit.Split("|"c).Select(Function(T) T.Split(":"c)(0))
                Con.Execute_Params("Delete from " & Table & " where Aud_No = @P0", Dist)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Auto_Reorder_Orders_The_Distributors_Items()
        Add_Masters()
        ' The distributor's items (1053), the second with 4 in stock.
        Con.Execute_Params("Insert into Mast_Dist_Item_Dtl (DistItem_Dist_Code, DistItem_Item_Code, DistItem_Cost, DistItem_Mrp) values (@P0, @P1, 10, 16), (@P0, @P2, 20, 32)", Dist, Item1, Item2)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status) values (@P0, @P0, 32, 30, 4, 1, 1, 1, 1)", Item2)
        Dim Frm As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Back_Office.Open_Menu(2003)
                Application.DoEvents()
                Dim Field = Function(Name As String) Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
                ' An order with no distributor is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Distributor cannot be empty"))
                Frm.ActiveControl = CType(Field("Txt_DistName"), Control)
                Back_Office.Type_Key(Frm.ActiveControl, "Test dist 987701")
                Back_Office.Type_Key(CType(Field("Lov_Dist"), ZendeNo.Bp_Lov).TxtSearch, Nothing)
                CType(Field("_Btn_Load"), Button).PerformClick()
                Dim Grid As DataGridView = CType(Field("Dgv_Item"), DataGridView)
                Dim Line As DataGridViewRow = Grid.Rows.Cast(Of DataGridViewRow).Single(Function(R) Val(R.Cells("Item_Code").Value & "") = Item2)
                Assert.Equal(4.0, Val(Line.Cells("Cur_Stock").Value & ""))
                Back_Office.Type_Cell(Grid, "Ord_Qty", Line.Index, "6")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Equal(6.0, Value("Select sum(PurOrd_Qty) from Tran_PurcOrd_Dtl where PurOrd_Item_Code = @P1 and PurOrd_No in (Select PurOrd_No from Tran_PurcOrd_Head where PurOrd_Dist_Code = @P0)", Dist, Item2))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Tran_PurcOrd_Dtl where PurOrd_No in (Select PurOrd_No from Tran_PurcOrd_Head where PurOrd_Dist_Code = @P0)", Dist)
            Con.Execute_Params("Delete from Tran_PurcOrd_Head where PurOrd_Dist_Code = @P0", Dist)
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Purchase_Return_Takes_The_Stock_Back_Out_Of_The_Batch()
        Add_Masters()
        Dim Spool As String = New_Spool()
        Dim Frm As FrmPurchase = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Enter_Purchase(2001, "INV/987702")
                Frm.ChkPrint.Checked = False
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Frm.Dispose()
                ' A return of 2 of the first item (2002) against the distributor.
                Frm = CType(Back_Office.Open_Menu(2002), FrmPurchase)
                Application.DoEvents()
                Back_Office.Type_Key(Frm.TxtDistName, "Test dist 987701")
                Back_Office.Type_Key(Frm.Lov_Dist.TxtSearch, "Test dist 987701")
                Enter_Line(Frm, 0, "P987701", 2)
                Frm.Bp_Item.Item("Rate", 0).Value = Nothing
                ' A line with no rate is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Rate cannot be empty"))
                Frm.Bp_Item.Item("Rate", 0).Value = 10
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Dim Ret_No As Long = Value("Select PurRet_No from Tran_PurcRet_Head where PurRet_Dist_Code = @P0", Dist)
                Assert.Equal(2.0, Value("Select sum(PurRet_Qty) from Tran_PurcRet_Dtl where PurRet_No = @P0 and PurRet_Item_Code = @P1", Ret_No, Item1))
                Assert.Equal({3.0, 2.0}, {Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Item1),
                                          Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Item2)})
                ' Its note is printed, and the item-wise return report (2012) lists the line.
                Assert.Contains("Test item 987701", IO.File.ReadAllText(IO.Directory.GetFiles(Spool).Single))
                Assert.Equal(2.0, Val(Report_Row(2012, "PRetProdDetail", "Item_Name = 'Test item 987701'")("PurRet_Qty") & ""))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Purchase_Saves_With_F2_Pressed_In_A_Line_Being_Typed()
        Add_Masters()
        Dim Frm As FrmPurchase = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Enter_Purchase(2001, "INV/987704")
                Frm.ChkPrint.Checked = False
                ' The second line's quantity is being typed (3 for 2) when F2 is pressed in its cell.
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("Qty", 1)
                Frm.Bp_Item.BeginEdit(True)
                Frm.Bp_Item.EditingControl.Text = "3"
                Back_Office.Press_Keys(Frm, "", Keys.F2)
                Assert.Equal(3.0, Value("Select sum(Purc_Recd_Qty) from Tran_Purc_Dtl where Purc_Item_Code = @P0", Item2))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Purchase_Of_Two_Items_Is_Saved_Stocked_Printed_And_Reported()
        Add_Masters()
        Dim Spool As String = New_Spool()
        Dim Frm As FrmPurchase = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Enter_Purchase(2001, "")
                Assert.Equal(CStr(Dist), Frm.TxtDistCode.Text)
                ' Saving with no invoice number is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Invoice Number cannot be Empty"))
                ' The lines typed in give the bill's net (5 x 10 + 2 x 20), which its head keeps.
                Assert.Equal("90.00", Frm.TxtGrnAmt.Text)
                Frm.TxtInvoiceNo.Text = "INV/987701"
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("out of range"))
                Dim Purc_No As Long = Value("Select Purc_No from Tran_Purc_Head where Purc_Dist_Code = @P0 and Purc_Status = 1 and Purc_Net_Amt = 90", Dist)
                Assert.Equal(2.0, Value("Select count(*) from Tran_Purc_Dtl where Purc_No = @P0", Purc_No))
                ' Each item's batch holds the received stock, its batch detail the line.
                Assert.Equal({5.0, 2.0}, {Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Item1),
                                          Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Item2)})
                Assert.Equal(5.0, Value("Select sum(BatchDtl_Recd_Qty) from Mast_Item_Batch_Dtl where BatchDtl_Item_Code = @P0", Item1))
                Dim Bill As String = IO.File.ReadAllText(IO.Directory.GetFiles(Spool).Single)
                Assert.Contains("INV/987701", Bill)
                Assert.Contains("Test item 987702", Bill)
                ' The item-wise purchase report (2009) lists its lines.
                Assert.Equal(5.0, Val(Report_Row(2009, "ProdDetail", "Item_Name = 'Test item 987701'")("Purc_Recd_Qty") & ""))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Item_Wise_Purchase_Report_Lists_A_Free_Line()
        Add_Masters()
        Dim Frm As FrmPurchase = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Enter_Purchase(2001, "INV/987706")
                Frm.ChkPrint.Checked = False
                ' The second item comes free: no rate, so its line has no taxable cost.
                Type_Cell(Frm, "Rate", 1, "0")
                Type_Cell(Frm, "FreeQty", 1, "2")
                Frm.TxtInvoiceAmt.Text = "50"
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Equal(2.0, Value("Select count(*) from Tran_Purc_Dtl where Purc_Item_Code in (@P0, @P1)", Item1, Item2))
                ' The item-wise purchase report (2009) lists the free line beside the bought one.
                Assert.Equal(2.0, Val(Report_Row(2009, "ProdDetail", "Item_Name = 'Test item 987702'")("Purc_Free_Qty") & ""))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Credit_Purchase_Of_The_Seeded_Items_Leaves_Its_Due_With_The_Distributor()
        Add_Masters()
        Dim Last_Batch As Long = CLng(Value("Select isnull(max(Batch_Code), 0) from Mast_Item_Batch")), Last_Dtl As Long = CLng(Value("Select isnull(max(BatchDtl_Code), 0) from Mast_Item_Batch_Dtl"))
        ' The purchase adds to the seeded batches of their prices (1 and 2): their stock is put back after the test.
        Dim Seeded() As Double = {Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = 1"), Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = 2")}
        Dim Frm As FrmPurchase = Nothing
        Try
            Using Closer As New Modal_Closer
                ' Tea and Coffee as the seed gives them (the item master's type, cost and MRP), on the screen's credit payment.
                Frm = CType(Back_Office.Open_Menu(2001), FrmPurchase)
                Application.DoEvents()
                ' The payment type, due date and totals show under the lines, not behind them.
                Assert.True(Frm.Pan_Bot.Top >= Frm.Pan_Fill.Bottom And Frm.Pan_Bot.Bottom <= Frm.ClientSize.Height, Frm.Pan_Bot.Bounds.ToString & " " & Frm.Pan_Fill.Bounds.ToString)
                Back_Office.Type_Key(Frm.TxtDistName, "Test dist 987701")
                Back_Office.Type_Key(Frm.Lov_Dist.TxtSearch, "Test dist 987701")
                Enter_Line(Frm, 0, "TEA", 10)
                Enter_Line(Frm, 1, "COFFEE", 2)
                Frm.TxtInvoiceNo.Text = "INV/987706" : Frm.TxtInvoiceAmt.Text = "104" : Frm.ChkPrint.Checked = False : Frm.ChkBarPrint.Checked = False
                Assert.Equal("Credit", Frm.CmbPayment.Text)
                Frm.DtpPaymDate.Value = Frm.DtpGrnDt.Value.AddDays(30).Date
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("DBNull"))
                ' 10 x 8 + 2 x 12 owed to the distributor until the due date typed.
                Dim Purc_No As Long = CLng(Value("Select Purc_No from Tran_Purc_Head where Purc_Dist_Code = @P0 and Purc_Inv_No = 'INV/987706'", Dist))
                Assert.Equal(2.0, Value("Select count(*) from Tran_Purc_Dtl where Purc_No = @P0 and Purc_Item_Code in (1, 2)", Purc_No))
                Assert.Equal(104.0, Value("Select sum(Out_Amt) from Out_Distributor where Out_Dist_Code = @P0", Dist))
                Assert.Equal(Frm.DtpGrnDt.Value.AddDays(30).Date, CDate(Con.GetValue_Params("Select max(Out_Paym_Ref_Dt) from Out_Distributor where Out_Dist_Code = @P0", Dist)).Date)
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Tran_Purc_Dtl where Purc_No in (Select Purc_No from Tran_Purc_Head where Purc_Dist_Code = @P0)", Dist)
            Con.Execute_Params("Delete from Mast_Item_Batch_Dtl where BatchDtl_Code > @P0 and BatchDtl_Item_Code in (1, 2)", Last_Dtl)
            Con.Execute_Params("Delete from Mast_Item_Batch where Batch_Code > @P0 and Batch_Item_Code in (1, 2)", Last_Batch)
            Con.Execute_Params("Update Mast_Item_Batch set Batch_Cur_Stock = case Batch_Code when 1 then @P0 else @P1 end where Batch_Code in (1, 2)", Seeded(0), Seeded(1))
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Purchase_Acknowledgement_Takes_The_Invoices_Typed_For_The_Distributor()
        Add_Masters()
        Dim Frm As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Back_Office.Open_Menu(2016)
                Application.DoEvents()
                Dim Invoices As DataGridView = CType(Frm.GetType().GetField("_Dgv_Deliv", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), DataGridView)
                ' The distributor typed and Enter show the invoice grid; an invoice typed into it is acknowledged (F2).
                Back_Office.Type_Key(Frm.Controls.Find("TxtDistName", True).Single, "Test dist 987701")
                Assert.True(Invoices.Visible)
                For Each Col_Text As String() In {({"FlexPa_Inv_Date", Today.ToString("dd/MM/yyyy")}), ({"FlexPa_Inv_No", "AK/987701"}), ({"FlexPa_Inv_Amt", "90"})}
                    Back_Office.Type_Cell(Invoices, Col_Text(0), 0, Col_Text(1))
                Next
                ' Typed with no error box from the grid.
                Assert.Empty(Closer.Texts)
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Equal(90.0, Value("Select sum(PurAck_Inv_Amt) from Tran_PurAck_Dtl where PurAck_Dist_Code = @P0 and PurAck_Inv_No = 'AK/987701'", Dist))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Tran_PurAck_Dtl where PurAck_Dist_Code = @P0", Dist)
            Remove_Masters()
        End Try
    End Sub

    ''' <summary>Gives the test distributor purchase formula Formula (34_Purchase_Formula_Seed) and its items the 5% purchase tax.</summary>
    Private Shared Sub Set_Formula(ByVal Formula As Integer)
        Con.Execute_Params("Update Mast_Distributor set Dist_Formula = @P1 where Dist_Code = @P0", Dist, Formula)
        Con.Execute_Params("Update Mast_Item set Item_Pur_TaxCode = 2 where Item_Code in (@P0, @P1)", Item1, Item2)
    End Sub

    ''' <summary>Types Text into the Column cell of line Row, as a user edits a line.</summary>
    Private Shared Sub Type_Cell(ByVal Frm As FrmPurchase, ByVal Column As String, ByVal Row As Integer, ByVal Text As String)
        Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item(Column, Row)
        Frm.Bp_Item.BeginEdit(True)
        Back_Office.Type_Key(Frm.Bp_Item.EditingControl, Text)
    End Sub

    <Fact>
    Public Sub Purchase_Formula_Adds_Each_Lines_Tax_To_The_Bill()
        Add_Masters()
        Set_Formula(1)
        Dim Frm As FrmPurchase = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Enter_Purchase(2001, "INV/987704")
                Frm.ChkPrint.Checked = False
                ' 5% of 5 x 10 and of 2 x 20 on the lines, added to the bill's 90 (before its round off).
                Assert.Equal({2.5, 2.0}, {Val(Frm.Bp_Item.Item("Tax_Amt", 0).Value & ""), Val(Frm.Bp_Item.Item("Tax_Amt", 1).Value & "")})
                Assert.Equal(94.5, Val(Frm.TxtGrnAmt.Text) - Val(Frm.Bp_InvTotal.Item(1, 90).Value & ""))
                ' A rate whose cost before tax passes the selling price (16 against 15) is the mistake the screen checks.
                Type_Cell(Frm, "Rate", 0, "16")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Selling price cannot be less than Net Cost"))
                Type_Cell(Frm, "Rate", 0, "10")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Dim Purc_No As Long = Value("Select Purc_No from Tran_Purc_Head where Purc_Dist_Code = @P0 and Purc_Inv_No = 'INV/987704'", Dist)
                Assert.Equal(4.5, Value("Select Purc_Vat_Amt from Tran_Purc_Head where Purc_No = @P0", Purc_No))
                Assert.Equal(4.5, Value("Select sum(Purc_Vat_Amt) from Tran_Purc_Dtl where Purc_No = @P0 and Purc_Formula_Id = 1", Purc_No))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Purchase_Formula_Takes_A_Tax_Included_In_The_Rate_Out_Of_The_Amount()
        Add_Masters()
        Set_Formula(2)
        Dim Frm As FrmPurchase = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Enter_Purchase(2001, "INV/987705")
                ' 5 / 105 of 50 and of 40; the bill stays at the lines' 90.
                Assert.Equal({2.38, 1.9}, {Val(Frm.Bp_Item.Item("Tax_Amt", 0).Value & ""), Val(Frm.Bp_Item.Item("Tax_Amt", 1).Value & "")})
                Assert.Equal({"4.28", "90.00"}, {Format(Val(Frm.Bp_InvTotal.Item(1, 54).Value & ""), "0.00"), Frm.TxtGrnAmt.Text})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Purchase_Statistics_Shows_The_Purchase_And_Its_Stock_Update_In_Their_Columns()
        Add_Masters()
        ' The statistics read an item's brand and categories.
        Con.Execute_Params("Update Mast_Item set Item_Brand = 1, Item_Cat_Major = 1, Item_Cat_Minor = 1, Item_Cat_Inter = 1 where Item_Code in (@P0, @P1)", Item1, Item2)
        Try
            Using Closer As New Modal_Closer
                Dim Frm As FrmPurchase = Enter_Purchase(2001, "INV/987706")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Frm.Dispose()
                ' The first item counted 3 of the 5 bought: a stock update (4002) of -2.
                Dim Upd As FrmStockUpdate = CType(Back_Office.Open_Menu(4002), FrmStockUpdate)
                Application.DoEvents()
                Upd.Bp_Item.CurrentCell = Upd.Bp_Item.Item("UD_Id", 0)
                Back_Office.Type_Key(Upd.Bp_Item, Nothing)
                Back_Office.Type_Key(Upd.Lov_Item.TxtSearch, "P987701")
                Upd.Bp_Item.CurrentCell = Upd.Bp_Item.Item("Qty", 0)
                Upd.Bp_Item.BeginEdit(True)
                Back_Office.Type_Key(Upd.Bp_Item.EditingControl, "3")
                Back_Office.Type_Key(Upd, Nothing, Keys.F2)
                Upd.Dispose()
            End Using
            Dim Rep As FrmRep_Purchase = CType(Back_Office.Open_Menu(2024), FrmRep_Purchase)
            Try
                Back_Office.Type_Key(Rep, Nothing, Keys.F5)
                ' The report bar lies below the distributor filter, so its first entries can be clicked.
                Assert.True(Rep.Tv_RepBar.Top >= Rep.Tv_RepBar.Parent.Controls.OfType(Of Cls_Report_Filter).Single.Bottom)
                Rep.Tv_RepBar.SelectedNode = Rep.Tv_RepBar.Nodes.Find("PurcStatDistSum", True)(0)
                Dim Row As DataRow = Rep.Report.Report_View.Table.Select("Dist_code = " & Dist).Single
                Assert.Equal({7.0, -2.0, 0.0}, {Val(Row("Purchase_Stock") & ""), Val(Row("Stock_Update") & ""), Val(Row("Others_Outward_Stock") & "")})
                ' The invoice entry of the report bar shows the bill with the same.
                Rep.Tv_RepBar.SelectedNode = Rep.Tv_RepBar.Nodes.Find("PurcStatDistInvSum", True)(0)
                Row = Rep.Report.Report_View.Table.Select("Dist_code = " & Dist).Single
                Assert.Equal({"INV/987706", "-2"}, {Row("Purc_Inv_No") & "", CStr(Val(Row("Stock_Update") & ""))})
            Finally
                Rep.Dispose()
            End Try
        Finally
            Con.Execute_Params("Delete from Tran_StkUpdt_Head where StkUpdt_No in (Select StkUpdt_No from Tran_StkUpdt_Dtl where StkUpdt_Item_Code = @P0)", Item1)
            Con.Execute_Params("Delete from Tran_StkUpdt_Dtl where StkUpdt_Item_Code = @P0", Item1)
            Remove_Masters()
        End Try
    End Sub
End Class
