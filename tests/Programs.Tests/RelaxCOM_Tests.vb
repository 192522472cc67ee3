Imports Relax_COM
Imports Xunit

''' <summary>
''' 012: the HQ dashboard and reports with the globals as Get_App_Details sets them from
''' Register.ini, over a test branch's rows. The login stays out: in its demo state the licence
''' check ends the process once the databases hold more than a demo's data. The reports fall in
''' five paths: bill-wise per branch row (daily, monthly), bill-wise with a column per branch (cash,
''' card), item-wise with a column per branch or the totals of the branches picked (product ...
''' inter, and their group sums), stock from Sp_Stock_Ledger, and its non-moving part.
''' </summary>
Public Class RelaxCOM_Tests

    ''' <summary>
    ''' Runs Check with a branch (code, id) in MibeVan_HQ and in Bpartner's branch list that the
    ''' reports read; its code is also its item's code. Its rows go again afterwards.
    ''' </summary>
    Private Sub With_Branch(ByVal Check As Action(Of Long, String))
        Dim Branch As Long = 900000 + (Date.Now.Ticks \ 10) Mod 99999
        For Each Db In {"MibeVan_HQ", "Bpartner"}
            Run_Sql("insert into " & Db & "..Mast_Branch (Branch_Code, Branch_Id, Branch_Name, Branch_Status) values (@p0, @p1, @p1, 1)", Branch, "T" & Branch)
        Next
        Try
            Write_Register_Ini()
            Get_App_Details()
            Check(Branch, "T" & Branch)
        Finally
            For Each Rows In {"Bpartner_Hq..Tran_Sales_Head where Bill_Outlet_Code", "Bpartner_Hq..Tran_Sales_Dtl where Bill_Outlet_Code", "MibeVan_HQ..Tran_Sales_Head where Bill_Outlet_Code", "MibeVan_HQ..Tran_Sales_Dtl where Bill_Outlet_Code", "Bpartner_Hq..Mast_Item_Batch_Dtl where BatchDtl_Outlet_Code",
                              "Bpartner_Hq..Mast_Item_Batch where Batch_Outlet_Code", "MibeVan_HQ..Mast_Item_Batch where Batch_Outlet_Code", "Bpartner_Hq..Tran_Stock_Ledger where StkLed_Outlet_Code", "Bpartner..Tran_Stock_Ledger where Stkled_Item_code", "Bpartner..Mast_Item_Batch_Dtl where BatchDtl_Code", "Bpartner..Mast_Item_Batch where Batch_Code",
                              "Bpartner_Hq..Tran_Stock_Ledger where Stkled_Batchdtl_Code", "Bpartner..Mast_Item where Item_Code", "MibeVan_HQ..Mast_Item where Item_Code", "MibeVan_HQ..Mast_Branch where Branch_Code", "Bpartner..Mast_Branch where Branch_Code"}
                Run_Sql("delete from " & Rows & " in (@p0, @p1, @p2)", Branch, Branch + 1, Branch + 2)
            Next
        End Try
    End Sub

    ''' <summary>Two cash bills of the branch, 100.50 and 20.25, on Day.</summary>
    Private Sub Two_Bills(ByVal Branch As Long, ByVal Day As Date)
        Run_Sql("insert into MibeVan_HQ..Tran_Sales_Head (Bill_No, Bill_Outlet_Code, Bill_Date, Bill_Net_Amt, Bill_Cash_Amt, Bill_Card_Amt, Bill_Book_Type, Bill_Status) values (1, @p0, @p1, 100.5, 100.5, 0, 1, 1), (2, @p0, @p1, 20.25, 20.25, 0, 1, 1)", Branch, Day)
    End Sub

    ''' <summary>
    ''' Opens the report of the tree node Key over From_Dt..To_Dt as a user does: Custom period,
    ''' the dates, Go, then Enter on the node; returns the report it shows.
    ''' </summary>
    Private Function Open_Report(ByVal Frm As FrmReports, ByVal From_Dt As Date, ByVal To_Dt As Date, ByVal Key As String) As ZendeNo.Bp_Report
        Frm.Show()
        Frm.CmbPeriod.SelectedIndex = 3
        Frm.DtpFromDt.Value = From_Dt
        Frm.DtpToDt.Value = To_Dt
        Frm.CmdGo.PerformClick()
        Assert.True(Frm.Tv_RepBar.Enabled)
        Frm.Tv_RepBar.SelectedNode = Frm.Tv_RepBar.Nodes.Find(Key, True).Last
        Press_Enter(Frm.Tv_RepBar)
        Return Frm.Pan_Rep.Controls.OfType(Of ZendeNo.Bp_Report).FirstOrDefault
    End Function

    Private Sub Press_Enter(ByVal Ctl As Control)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl, {New KeyEventArgs(Keys.Enter)})
    End Sub

    ''' <summary>Picks the branch in the report's branch filter as a user does: choose it, Enter.</summary>
    Private Sub Pick_Branch(ByVal Frm As FrmReports, ByVal Branch As Long)
        Dim Pick As ComboBox = Frm.Controls.Find("RepFilt_Branch", True).Single.Controls.Find("Cmb_Filter", True).Single
        Pick.SelectedValue = Branch
        Press_Enter(Pick)
    End Sub

    Private Function Report_Row(ByVal Report As ZendeNo.Bp_Report, ByVal Column As String, ByVal Value As String) As DataGridViewRow
        Return Report.Dgv_Body.Rows.Cast(Of DataGridViewRow).Single(Function(R) CStr(R.Cells(Column).Value) = Value)
    End Function

    <Fact>
    Public Sub Dashboard_Shows_Todays_Sales_Per_Branch_And_Refreshes_Them()
        With_Branch(
            Sub(Branch, Branch_Id)
                Two_Bills(Branch, Date.Today)
                ' The branch's 12-month chart is left out: Mono's chart control adds no chart areas (a box at each drawing).
                Using Closer As New Modal_Closer, Frm As New Frm_DashBoard
                    Frm.Show()
                    For Each Grid In {"Rep_Sales_Data", "Rep_Sales_CellChart"}
                        Dim Sales As ZendeNo.Bp_Report = Frm.Controls.Find(Grid, True).Single
                        Assert.Equal(120.75, CDbl(Report_Row(Sales, "Branch_Name", Branch_Id).Cells("Today_TY").Value))
                    Next
                    ' A bill more, then Refresh (as its 60-second timer does); again, after the first refresh.
                    For Each Bill In {New With {.No = 3, .Amt = 9.25, .Total = 130.0}, New With {.No = 4, .Amt = 5.0, .Total = 135.0}}
                        Run_Sql("insert into MibeVan_HQ..Tran_Sales_Head (Bill_No, Bill_Outlet_Code, Bill_Date, Bill_Net_Amt, Bill_Book_Type, Bill_Status) values (@p2, @p0, @p1, @p3, 1, 1)", Branch, Date.Today, Bill.No, Bill.Amt)
                        CType(Frm.Controls.Find("BtnRefresh", True).Single, Button).PerformClick()
                        Assert.Equal(Bill.Total, CDbl(Report_Row(Frm.Controls.Find("Rep_Sales_Data", True).Single, "Branch_Name", Branch_Id).Cells("Today_TY").Value))
                    Next
                    Frm.Close()
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Dashboard_Opened_Empty_Refreshes_And_Its_Branch_Rows_Follow_The_Window()
        Write_Register_Ini()
        Get_App_Details()
        Using Closer As New Modal_Closer, Frm As New Frm_DashBoard With {.ClientSize = New Size(644, 300)}
            Frm.Show()
            Dim Sales As ZendeNo.Bp_Report = Frm.Controls.Find("Rep_Sales_Data", True).Single
            Dim Refresh As Button = Frm.Controls.Find("BtnRefresh", True).Single
            Assert.Equal(0, Sales.Dgv_Body.RowCount)
            Refresh.PerformClick()
            With_Branch(
                Sub(Branch, Branch_Id)
                    Two_Bills(Branch, Date.Today)
                    Refresh.PerformClick()
                    Assert.Equal(120.75, CDbl(Report_Row(Sales, "Branch_Name", Branch_Id).Cells("Today_TY").Value))
                    ' Laid out at 300 high the rows have no room; the window made larger (as the HQ window is
                    ' maximized after the dashboard's Load under Mono) brings them into view.
                    Frm.ClientSize = New Size(1200, 700)
                    Assert.True(Sales.Dgv_Body.DisplayedRowCount(False) >= 1)
                End Sub)
            ' No "Object reference" box from the empty refresh, no chart box from the filled one.
            Assert.Empty(Closer.Texts)
            Frm.Close()
        End Using
    End Sub

    ''' <summary>
    ''' 015 at this server as the DC outlet Branch (Info_Outlet under that code, its HQ this server) collects
    ''' the outlet's stock and new bills and merges them into the HQ, until the files named (Archived) are merged;
    ''' its worker is stopped afterwards as LanvaZo_Tests stop theirs.
    ''' </summary>
    Private Sub Sync_To_Hq(ByVal Branch As Long, ByVal ParamArray Archived() As String)
        Dim Branches As New DataTable
        Branches.Columns.Add("Branch_Code", GetType(Long))
        Branches.Rows.Add(Branch)
        Dim Local As String = "Data Source=" & Data_Source & ";Initial Catalog=BPartner;User ID=sa;Password=" & Sa_Password
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "oms_" & Guid.NewGuid.ToString("N"))
        WindowsFormsSynchronizationContext.AutoInstall = False
        Dim W As New LanvaZo.Cls_OutletManagementService With {.Index_Id = 0, .Local_ServerConnection = Local, .Remote_ServerConnection = Local, .Remote_Branch_Code = Branch,
            .RemoteData_XMLDir = Folder, .RemoteData_Outlet_XMLDir = Folder & "/Out_" & Branch, .Local_Outlet_Code = Branch, .Local_Outlet_Type = "DC", .Branch_List = Branches.DefaultView}
        Try
            W.Start()
            For I As Integer = 1 To 120
                If Archived.All(Function(F) IO.File.Exists(Folder & "/Out_" & Branch & "/Archive/" & F)) Then Exit For
                Threading.Thread.Sleep(500)
            Next
        Finally
            For Each F In GetType(LanvaZo.Cls_OutletManagementService).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(X) X.FieldType Is GetType(Threading.Timer))
                CType(F.GetValue(W), Threading.Timer).Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
                F.SetValue(W, New Threading.Timer(Sub(State) Return, Nothing, Threading.Timeout.Infinite, Threading.Timeout.Infinite))
            Next
            WindowsFormsSynchronizationContext.AutoInstall = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs Check with this server's outlet (Info_Outlet) as the outlet Branch whose HQ is this server, its stock
    ''' collected afresh and its bills from No on; the outlet and its collections as they were afterwards.
    ''' </summary>
    Private Sub As_Outlet(ByVal Branch As Long, ByVal No As Long, ByVal Check As Action)
        Dim Outlet = Run_Sql("select Outlet_Code from Info_Outlet where Outlet_Status = 1"), Hq_Ip = Run_Sql("select Outlet_Hq_Sql_IP from Info_Outlet where Outlet_Status = 1")
        Dim Collected = Run_Sql("select Sync_Max_No from Sync_Tran where Sync_Type = 5"), Stock_Ts = Run_Sql("select Sync_Ts from Sync_Tran where Sync_Type = 1")
        Run_Sql("update Info_Outlet set Outlet_Code = @p0, Outlet_Hq_Sql_IP = @p1 where Outlet_Status = 1", Branch, Data_Source)
        Run_Sql("delete from Sync_Tran where Sync_Type in (1, 5); insert into Sync_Tran (Sync_Type, Sync_Ts, Sync_Max_No) values (5, '1900-01-01', @p0), (1, '1900-01-01', 0)", No - 1)
        Try
            Check()
        Finally
            Run_Sql("update Info_Outlet set Outlet_Code = @p0, Outlet_Hq_Sql_IP = @p1 where Outlet_Status = 1", Outlet, Hq_Ip)
            Run_Sql("delete from Sync_Tran where Sync_Type in (1, 5)")
            If Collected IsNot Nothing Then Run_Sql("insert into Sync_Tran (Sync_Type, Sync_Ts, Sync_Max_No) values (5, '1900-01-01', @p0)", Collected)
            If Stock_Ts IsNot Nothing Then Run_Sql("insert into Sync_Tran (Sync_Type, Sync_Ts, Sync_Max_No) values (1, @p0, 0)", Stock_Ts)
        End Try
    End Sub

    <Fact>
    Public Sub Daily_And_Product_Summaries_List_The_Bills_015_Brings_From_An_Outlet_And_The_Daily_Opens_Them_On_Enter()
        With_Branch(
            Sub(Branch, Branch_Id)
                Dim First_No As Long = CLng(Run_Sql("select isnull(max(Bill_No), 0) + 1 from Tran_Sales_Head"))
                ' The outlet's earlier bills are collected; two new bills of a day (Tea and Coffee) as its till leaves them (no outlet code).
                Run_Sql("insert into Tran_Sales_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cash_Amt, Bill_Card_Amt, Bill_Book_Type, Bill_Status) values (@p0, 1, @p2, 100.5, 100.5, 0, 1, 1), (@p1, 2, @p2, 20.25, 0, 20.25, 1, 1)", First_No, First_No + 1, #1/8/2001#)
                Run_Sql("insert into Tran_Sales_Dtl (Bill_No, Bill_Sno, Bill_Batch_Code, Bill_Item_Code, Bill_Qty, Bill_Net_Amt, Bill_Vat_Amt, Bill_Profit_Amt) values (@p0, 1, 1, 1, 3, 60, 0, 6), (@p0, 2, 2, 2, 2, 40.5, 0, 4), (@p1, 1, 1, 1, 1, 20.25, 0, 2)", First_No, First_No + 1)
                Try
                    As_Outlet(Branch, First_No,
                        Sub()
                            Sync_To_Hq(Branch, "Tran_Sales_Head_20010108.xml", "Tran_Sales_Dtl_20010108.xml")
                            Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Bill_Wise}
                                Dim Day = Open_Report(Frm, #1/8/2001#, #1/8/2001#, "DailySum")
                                Dim Row = Report_Row(Day, "Branch_Id", Branch_Id)
                                Assert.Equal({120.75, 100.5, 20.25, 2}, {CDbl(Row.Cells("Bill_Net_Amt").Value), CDbl(Row.Cells("Cash").Value), CDbl(Row.Cells("CreditCard").Value), CDbl(Row.Cells("Total_Bills").Value)})
                                ' Enter on the day opens its bills.
                                Day.Dgv_Body.CurrentCell = Row.Cells("Bill_Net_Amt")
                                Press_Enter(Day.Dgv_Body)
                                Dim Bills = Frm.Pan_Rep.Controls.OfType(Of ZendeNo.Bp_Report).First.Dgv_Body.Rows.Cast(Of DataGridViewRow).Where(Function(R) CStr(R.Cells("Branch_Id").Value) = Branch_Id)
                                Assert.Equal({100.5, 20.25}, Bills.Select(Function(R) CDbl(R.Cells("Bill_Net_Amt").Value)))
                                Assert.Empty(Closer.Texts)
                            End Using
                            ' The bills' lines: each item's sales in the branch's column.
                            Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Item_Wise}
                                Dim Items = Open_Report(Frm, #1/8/2001#, #1/8/2001#, "ProdSum")
                                Assert.Equal({80.25, 40.5}, {CDbl(Report_Row(Items, "Item_Id", "TEA").Cells(Branch_Id).Value), CDbl(Report_Row(Items, "Item_Id", "COFFEE").Cells(Branch_Id).Value)})
                                Assert.Empty(Closer.Texts)
                            End Using
                        End Sub)
                Finally
                    Run_Sql("delete from Tran_Sales_Head where Bill_No in (@p0, @p1); delete from Tran_Sales_Dtl where Bill_No in (@p0, @p1)", First_No, First_No + 1)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub Stock_Summary_Lists_Each_Item_015_Collects_With_Its_Branchs_Stock_Also_After_A_Second_Collection()
        With_Branch(
            Sub(Branch, Branch_Id)
                ' The outlet's item Branch: a batch with 7 and 3 in on a day (two lines of one kind), in its ledger.
                Run_Sql("insert into Mast_Item (Item_Code, Item_Id, Item_Name) values (@p0, @p1, @p1)", Branch, "I" & Branch)
                Run_Sql("insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp, TS) values (@p0, @p0, 12, 15, getdate()); insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt) values (@p0, @p0, @p0, 10, 1)", Branch)
                Run_Sql("insert into Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, StkLed_Tran_Type, Stkled_Qty) values (@p1, @p0, @p0, 1, 7), (@p1, @p0, @p0, 1, 3)", Branch, #1/9/2001#)
                As_Outlet(Branch, CLng(Run_Sql("select isnull(max(Bill_No), 0) + 1 from Tran_Sales_Head")),
                    Sub()
                        For Each Collection In {1, 2}
                            Run_Sql("update Sync_Tran set Sync_Ts = '1900-01-01' where Sync_Type = 1")
                            Sync_To_Hq(Branch, "Mast_Item_Batch_Dtl.xml", "Tran_Stock_Ledger_20010109.xml")
                            Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Stock_Wise}
                                Dim Row = Report_Row(Open_Report(Frm, #1/9/2001#, #1/9/2001#, "StkProdSum"), "Item_Id", "I" & Branch)
                                Assert.Equal({"I" & Branch, "10"}, {CStr(Row.Cells("Item_Name").Value), CDbl(Row.Cells(Branch_Id).Value).ToString})
                                Assert.Empty(Closer.Texts)
                            End Using
                        Next
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub Stock_Summary_Values_Each_Branchs_Stock_At_The_Latest_MRP_And_Selling_Of_The_Batches_015_Collects()
        With_Branch(
            Sub(Branch, Branch_Id)
                ' Items Branch (4 in) and Branch + 1 (2 in), each on a batch; outlets Branch and Branch + 1 sell them at their own prices.
                For Each Db In {"MibeVan_HQ", "Bpartner"}
                    Run_Sql("insert into " & Db & "..Mast_Branch (Branch_Code, Branch_Id, Branch_Name, Branch_Status) values (@p0, @p1, @p1, 1)", Branch + 1, "T" & Branch + 1)
                Next
                ' Item Branch also has a later batch Branch + 2 (1 in), priced 5 below its first: valued at the latest batch's price.
                For Each Item In {New With {.Code = Branch, .Batch = Branch, .Qty = 4}, New With {.Code = Branch + 1, .Batch = Branch + 1, .Qty = 2}, New With {.Code = Branch, .Batch = Branch + 2, .Qty = 1}}
                    If Item.Batch = Item.Code Then Run_Sql("insert into Mast_Item (Item_Code, Item_Id, Item_Name) values (@p0, @p1, @p1)", Item.Code, "I" & Item.Code)
                    Run_Sql("insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code) values (@p1, @p0); insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code) values (@p1, @p1, @p0)", Item.Code, Item.Batch)
                    Run_Sql("insert into Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, StkLed_Tran_Type, Stkled_Qty) values (@p1, @p0, @p3, 1, @p2)", Item.Code, #1/10/2001#, Item.Qty, Item.Batch)
                Next
                ' Each outlet's MRP and selling (the second item's one more), collected by 015 there; then its stock report on each.
                For Each Outlet In {New With {.Code = Branch, .Mrp = 15, .Selling = 12}, New With {.Code = Branch + 1, .Mrp = 20, .Selling = 18}}
                    Run_Sql("update Mast_Item_Batch set Batch_Mrp = @p1 + Batch_Code - @p0, Batch_Selling = @p2 + Batch_Code - @p0, TS = getdate() where Batch_Code in (@p0, @p0 + 1); update Mast_Item_Batch set Batch_Mrp = @p1 - 5, Batch_Selling = @p2 - 5, TS = getdate() where Batch_Code = @p0 + 2", Branch, Outlet.Mrp, Outlet.Selling)
                    As_Outlet(Outlet.Code, CLng(Run_Sql("select isnull(max(Bill_No), 0) + 1 from Tran_Sales_Head")), Sub() Sync_To_Hq(Outlet.Code, "Mast_Item_Batch.xml", "Tran_Stock_Ledger_20010110.xml"))
                Next
                For Each Outlet In {New With {.Code = Branch, .Mrp = 15, .Selling = 12}, New With {.Code = Branch + 1, .Mrp = 20, .Selling = 18}}
                    Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Stock_Wise}
                        Frm.Show()
                        Pick_Branch(Frm, Outlet.Code)
                        For Each Stock_On In {New With {.Index = 5, .Price = Outlet.Mrp}, New With {.Index = 4, .Price = Outlet.Selling}}
                            Frm.CmbStkOn.SelectedIndex = Stock_On.Index
                            Dim Stock = Open_Report(Frm, #1/10/2001#, #1/10/2001#, "StkProdSum")
                            Assert.Equal({5.0 * (Stock_On.Price - 5), 2.0 * (Stock_On.Price + 1)}, {CDbl(Report_Row(Stock, "Item_Id", "I" & Branch).Cells("clo_amt").Value), CDbl(Report_Row(Stock, "Item_Id", "I" & Branch + 1).Cells("clo_amt").Value)})
                        Next
                        Assert.Empty(Closer.Texts)
                    End Using
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub Daily_Summary_Sums_The_Sales_Of_The_Chosen_Days()
        With_Branch(
            Sub(Branch, Branch_Id)
                Two_Bills(Branch, #1/1/2001#)
                Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Bill_Wise}
                    Dim Row = Report_Row(Open_Report(Frm, #1/1/2001#, #1/1/2001#, "DailySum"), "Branch_Id", Branch_Id)
                    Assert.Empty(Closer.Texts)
                    Assert.Equal(120.75, CDbl(Row.Cells("Bill_Net_Amt").Value))
                    Assert.Equal(2, CInt(Row.Cells("Total_Bills").Value))
                    ' A changed date locks the tree until Go builds the sales of the new days.
                    Frm.DtpToDt.Value = #1/2/2001#
                    Assert.False(Frm.Tv_RepBar.Enabled)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Monthly_Summary_Opens_The_Days_Of_A_Month_On_Enter()
        With_Branch(
            Sub(Branch, Branch_Id)
                Two_Bills(Branch, #1/5/2001#)
                Run_Sql("update MibeVan_HQ..Tran_Sales_Head set Bill_Date = @p1 where Bill_Outlet_Code = @p0 and Bill_No = 2", Branch, #1/6/2001#)
                Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Bill_Wise}
                    Dim Month = Open_Report(Frm, #1/1/2001#, #1/31/2001#, "MonSum")
                    Month.Dgv_Body.CurrentCell = Report_Row(Month, "Branch_Id", Branch_Id).Cells("Bill_Net_Amt")
                    Assert.Equal(120.75, CDbl(Month.Dgv_Body.CurrentCell.Value))
                    Press_Enter(Month.Dgv_Body)
                    Dim Days = Frm.Pan_Rep.Controls.OfType(Of ZendeNo.Bp_Report).First.Dgv_Body.Rows.Cast(Of DataGridViewRow).Where(Function(R) CStr(R.Cells("Branch_Id").Value) = Branch_Id)
                    Assert.Equal({100.5, 20.25}, Days.Select(Function(R) CDbl(R.Cells("Bill_Net_Amt").Value)))
                    Assert.Empty(Closer.Texts)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Cash_Report_Gives_Each_Branch_A_Column_And_The_Card_Report_Leaves_Cash_Bills_Out()
        With_Branch(
            Sub(Branch, Branch_Id)
                Two_Bills(Branch, #1/3/2001#)
                Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Bill_Wise}
                    Dim Cash = Open_Report(Frm, #1/3/2001#, #1/3/2001#, "Cash")
                    Assert.Equal(120.75, CDbl(Cash.Dgv_Body.Rows(0).Cells(Branch_Id).Value))
                    Assert.Equal(0, Open_Report(Frm, #1/3/2001#, #1/3/2001#, "CreditCard").Dgv_Body.Rows.Cast(Of DataGridViewRow).Count(Function(R) Val(R.Cells(Branch_Id).Value & "") <> 0))
                    Assert.Empty(Closer.Texts)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Cash_And_Product_Reports_Give_A_Column_Also_To_A_Branch_Whose_Id_Has_A_Hyphen()
        With_Branch(
            Sub(Branch, Branch_Id)
                ' A second branch, its id with a hyphen ("T-" and its code): its bills and an item's sale on a day.
                For Each Db In {"MibeVan_HQ", "Bpartner"}
                    Run_Sql("insert into " & Db & "..Mast_Branch (Branch_Code, Branch_Id, Branch_Name, Branch_Status) values (@p0, @p1, @p1, 1)", Branch + 1, "T-" & Branch + 1)
                Next
                Two_Bills(Branch + 1, #1/12/2001#)
                Run_Sql("insert into Bpartner..Mast_Item (Item_Code, Item_Id, Item_Name) values (@p0, @p1, @p1)", Branch + 1, "I" & Branch + 1)
                Run_Sql("insert into MibeVan_HQ..Tran_Sales_Dtl (Bill_Outlet_Code, Bill_Date, Bill_Book_Type, Bill_Item_Code, Bill_Qty, Bill_Net_Amt, Bill_Vat_Amt, Bill_Profit_Amt) values (@p0, @p1, 1, @p0, 2, 50, 0, 5)", Branch + 1, #1/12/2001#)
                Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Bill_Wise}
                    Assert.Equal(120.75, CDbl(Open_Report(Frm, #1/12/2001#, #1/12/2001#, "Cash").Dgv_Body.Rows(0).Cells("T-" & Branch + 1).Value))
                    Assert.Empty(Closer.Texts)
                End Using
                Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Item_Wise}
                    Assert.Equal(50, CDbl(Report_Row(Open_Report(Frm, #1/12/2001#, #1/12/2001#, "ProdSum"), "Item_Id", "I" & Branch + 1).Cells("T-" & Branch + 1).Value))
                    Assert.Empty(Closer.Texts)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Product_Summary_Gives_Each_Branch_Its_Items_Sales_Or_The_Totals_Of_The_Branch_Picked()
        With_Branch(
            Sub(Branch, Branch_Id)
                Run_Sql("insert into Bpartner..Mast_Item (Item_Code, Item_Id, Item_Name) values (@p0, @p1, @p1)", Branch, "I" & Branch)
                Run_Sql("insert into MibeVan_HQ..Tran_Sales_Dtl (Bill_Outlet_Code, Bill_Date, Bill_Book_Type, Bill_Item_Code, Bill_Qty, Bill_Net_Amt, Bill_Vat_Amt, Bill_Profit_Amt) values (@p0, @p1, 1, @p0, 2, 50, 0, 5), (@p0, @p1, 1, @p0, 1, 25.5, 0, 2)", Branch, #1/4/2001#)
                Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Item_Wise}
                    Dim Row = Report_Row(Open_Report(Frm, #1/4/2001#, #1/4/2001#, "ProdSum"), "Item_Id", "I" & Branch)
                    Assert.Empty(Closer.Texts)
                    Assert.Equal(75.5, CDbl(Row.Cells(Branch_Id).Value))
                    ' The branch picked in the filter gives its totals instead of a column per branch.
                    Pick_Branch(Frm, Branch)
                    Row = Report_Row(Open_Report(Frm, #1/4/2001#, #1/4/2001#, "ProdSum"), "Item_Id", "I" & Branch)
                    Assert.Equal({3.0, 75.5}, {CDbl(Row.Cells("Bill_Qty").Value), CDbl(Row.Cells("Bill_Net_Amt").Value)})
                    Assert.Empty(Closer.Texts)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Stock_Summary_Closes_Each_Branchs_Ledger_At_The_Chosen_Value_And_Non_Moving_Stock_Lists_Items_Not_Sold()
        With_Branch(
            Sub(Branch, Branch_Id)
                ' Item Branch: 10 in before the period, 3 out in it. Item Branch + 1: 5 in, none out.
                For Each Item In {Branch, Branch + 1}
                    For Each Db In {"Bpartner", "MibeVan_HQ"}
                        Run_Sql("insert into " & Db & "..Mast_Item (Item_Code, Item_Id, Item_Name) values (@p0, @p1, @p1)", Item, "I" & Item)
                    Next
                    Run_Sql("insert into Bpartner_Hq..Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Outlet_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt) values (@p0, @p0, @p0, @p1, 10, 1)", Item, Branch)
                Next
                Run_Sql("insert into Bpartner_Hq..Tran_Stock_Ledger (StkLed_Outlet_Code, Stkled_Item_code, Stkled_Batchdtl_Code, Stkled_Qty, Stkled_Tran_Dt) values (@p0, @p0, @p0, 10, @p2), (@p0, @p0, @p0, -3, @p3), (@p0, @p1, @p1, 5, @p2)", Branch, Branch + 1, #1/5/2001#, #2/10/2001#)
                Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Stock_Wise}
                    Dim Stock = Open_Report(Frm, #2/1/2001#, #2/28/2001#, "StkProdSum")
                    Assert.Equal(7, CDbl(Report_Row(Stock, "Item_Id", "I" & Branch).Cells(Branch_Id).Value))
                    Assert.Equal(5, CDbl(Report_Row(Stock, "Item_Id", "I" & Branch + 1).Cells(Branch_Id).Value))
                    Dim Non_Moving = Open_Report(Frm, #2/1/2001#, #2/28/2001#, "NonMovProdSum")
                    Assert.Equal(5, CDbl(Report_Row(Non_Moving, "Item_Id", "I" & Branch + 1).Cells(Branch_Id).Value))
                    Assert.DoesNotContain("I" & Branch, Non_Moving.Dgv_Body.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells("Item_Id").Value)))
                    ' For the branch picked, the stock valued at the latest cost with tax: 7 x (10 + 1).
                    Pick_Branch(Frm, Branch)
                    Frm.CmbStkOn.SelectedIndex = 3
                    Assert.Equal(77, CDbl(Report_Row(Open_Report(Frm, #2/1/2001#, #2/28/2001#, "StkProdSum"), "Item_Id", "I" & Branch).Cells("clo_amt").Value))
                    Assert.Empty(Closer.Texts)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Menu_Opens_The_Three_Report_Screens_But_None_After_The_Login_Day()
        Write_Register_Ini()
        Get_App_Details()
        Using Closer As New Modal_Closer, Main As New FrmMain
            Login_Date = Format(GetSqlDate(), "dd/MM/yyyy")
            For Each Menu_Id In {10001, 10002, 1002}
                Main.Call_Menu(Menu_Id)
            Next
            Assert.Equal({FrmReports.Reports_Type.Bill_Wise, FrmReports.Reports_Type.Item_Wise, FrmReports.Reports_Type.Stock_Wise}, Main.MdiChildren.Cast(Of FrmReports).Select(Function(F) F.Report_Type).ToArray)
            Login_Date = Format(GetSqlDate().AddDays(-1), "dd/MM/yyyy")
            Main.Call_Menu(10001)
            Assert.Equal(3, Main.MdiChildren.Count)
            Assert.StartsWith("FrmMain - Date Mismatch: ", Closer.Texts.Single)
        End Using
    End Sub
End Class
