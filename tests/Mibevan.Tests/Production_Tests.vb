Imports Xunit
Imports Mibevan

''' <summary>
''' Recipe production in the back office against the SQL Server stand-in, typed into the screens as FrmMain
''' opens them: the ingredients of a cake mapped (16004), a production of it planned (16005), its ingredients
''' issued (16006) and the cakes produced (16007). The items and rows a test adds are removed.
''' </summary>
Public Class Production_Tests

    Private Const Cake As Long = 987801, Flour As Long = 987802, Sugar As Long = 987803

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    Private Shared Function Value(ByVal Sql As String, ByVal ParamArray Values() As Object) As Double
        Return Val(Con.GetValue_Params(Sql, Values) & "")
    End Function

    ''' <summary>A control a screen keeps in a private field.</summary>
    Private Shared Function Field(ByVal Frm As Form, ByVal Name As String) As Object
        Return Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
    End Function

    ''' <summary>Enter on the item box above the grid opens the screen's recipe (or plan) list; the cake is picked in it.</summary>
    Private Shared Sub Pick_Cake(ByVal Frm As FrmOpening)
        Assert.True(Frm.TxtItemName.Visible And Frm.TxtQty.Visible)
        Back_Office.Type_Key(Frm.TxtItemName, "")
        Back_Office.Type_Key(Frm.Lov_Recipe.TxtSearch, "Test cake 987801")
    End Sub

    Private Shared Sub Remove_Items()
        Con.Execute_Params("Delete from Tran_Bom_Dtl where Bom_No in (Select Bom_No from Tran_Bom_Head where Bom_Prd_Item_code = @P0)", Cake)
        For Each Table_Key As String In {"Tran_Bom_Head:Bom_Prd_Item_code", "Tran_Production_Finished_Goods:Prd_Plan_Item_code", "Tran_Production_Plan_Dtl:Prd_Plan_Item_code",
                                         "Mast_Food_Recipe_Dtl:Fr_code", "Mast_Food_Recipe_Head:Fr_code", "Tran_Stock_Ledger:Stkled_Item_code", "Mast_Item_Batch_Dtl:BatchDtl_Item_Code", "Mast_Item_Batch:Batch_Item_Code", "Mast_Item:Item_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " in (@P0, @P1, @P2)", Cake, Flour, Sugar)
        Next
    End Sub

    ''' <summary>A cake and its two ingredients, flour (10 in stock) and sugar (5), at a cost of 40 and 60.</summary>
    Private Shared Sub Add_Items()
        Remove_Items()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Basic_Cost, Item_Net_Cost, Item_Selling, Item_Mrp, Item_Sal_TaxCode, Item_Pur_TaxCode) values" &
                           " (@P0, 'C987801', 'Test cake 987801', 1, 1, 0, 0, 300, 320, 1, 1), (@P1, 'F987802', 'Test flour 987802', 1, 1, 40, 40, 45, 50, 1, 1)" &
                           ", (@P2, 'S987803', 'Test sugar 987803', 1, 1, 60, 60, 65, 70, 1, 1)", Cake, Flour, Sugar)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status) values" &
                           " (@P0, @P0, 50, 45, 10, 1, 1, 1, 1), (@P1, @P1, 70, 65, 5, 1, 1, 1, 1)", Flour, Sugar)
        Con.Execute_Params("Insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Cur_Stock, BatchDtl_Pur_Cost, BatchDtl_Pur_Taxable) values" &
                           " (@P0, @P0, @P0, 10, 40, 40), (@P1, @P1, @P1, 5, 60, 60)", Flour, Sugar)
    End Sub

    <Fact>
    Public Sub Recipe_Mapped_Planned_Issued_And_Produced()
        Add_Items()
        Dim Frm As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                ' 16004: a cake (2 of them) takes 1 of flour and 0.5 of sugar.
                Dim Recipe As FrmOpening = CType(Back_Office.Open_Menu(16004), FrmOpening) : Frm = Recipe
                Application.DoEvents()
                Pick_Cake(Recipe)
                Assert.Equal(CStr(Cake), Recipe.TxtItemCode.Text)
                Recipe.TxtQty.Text = "2"
                ' Enter on a line's item id opens the item list; the quantity is typed into the line.
                For Each Line In {New With {.Row = 0, .Id = "F987802", .Qty = "1"}, New With {.Row = 1, .Id = "S987803", .Qty = "0.5"}}
                    Recipe.Bp_Item.CurrentCell = Recipe.Bp_Item.Item("UD_Id", Line.Row)
                    Back_Office.Type_Key(Recipe.Bp_Item, Nothing)
                    Back_Office.Type_Key(Recipe.Lov_Item.TxtSearch, Line.Id)
                    Back_Office.Type_Cell(Recipe.Bp_Item, "Qty", Line.Row, Line.Qty)
                Next
                Back_Office.Type_Key(Recipe, Nothing, Keys.F10)
                Assert.Equal(2.0, Value("Select Fr_Qty from Mast_Food_Recipe_Head where Fr_code = @P0", Cake))
                Assert.Equal(1.5, Value("Select sum(Fr_Item_Qty) from Mast_Food_Recipe_Dtl where Fr_code = @P0", Cake))
                Recipe.Dispose()

                ' 16005: 4 cakes planned.
                Dim Plan As FrmDistItem = CType(Back_Office.Open_Menu(16005), FrmDistItem) : Frm = Plan
                Application.DoEvents()
                Field(Plan, "Txt_Uomname").Select()
                Back_Office.Type_Key(Field(Plan, "Txt_Uomname"), "")
                Back_Office.Type_Key(CType(Field(Plan, "Lov_Production"), ZendeNo.Bp_Lov).TxtSearch, "Test cake 987801")
                Field(Plan, "Txt_Qty").Text = "4"
                Field(Plan, "ButNew").GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Field(Plan, "ButNew"), {EventArgs.Empty})
                Back_Office.Type_Key(Plan, Nothing, Keys.F3)
                Dim Plan_No As Long = Value("Select Prd_Plan_No from Tran_Production_Plan_Dtl where Prd_Plan_Item_code = @P0 and Prd_Plan_Qty = 4 and Prd_Plan_Status = 1", Cake)
                Assert.NotEqual(0L, Plan_No)
                Plan.Dispose()

                ' 16006: the plan's ingredients, twice the recipe, issued from their batches.
                Dim Issue As FrmOpening = CType(Back_Office.Open_Menu(16006), FrmOpening) : Frm = Issue
                Application.DoEvents()
                Pick_Cake(Issue)
                Back_Office.Type_Key(Issue, Nothing, Keys.F11)
                Assert.Equal({8.0, 4.0}, {Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = @P0", Flour), Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = @P0", Sugar)})
                Assert.Equal(140.0, Value("Select sum(Bom_Item_Net_cost) from Tran_Bom_Dtl inner join Tran_Bom_Head on Tran_Bom_Head.Bom_No = Tran_Bom_Dtl.Bom_No where Bom_Prd_Plan_no = @P0", Plan_No))
                ' The stock ledger takes them out as a BOM issue (type 121).
                Assert.Equal({-2.0, -1.0}, {Value("Select sum(Stkled_Qty) from Tran_Stock_Ledger where Stkled_Item_code = @P0 and stkled_tran_type = 121", Flour), Value("Select sum(Stkled_Qty) from Tran_Stock_Ledger where Stkled_Item_code = @P0 and stkled_tran_type = 121", Sugar)})
                Issue.Dispose()

                ' 16007: the 4 cakes produced into a batch of their own, at the cost of what was issued.
                Dim Produce As FrmOpening = CType(Back_Office.Open_Menu(16007), FrmOpening) : Frm = Produce
                Application.DoEvents()
                Pick_Cake(Produce)
                ' The plan picked shows its number beside the item.
                Assert.True(CType(Field(Produce, "Txt_PlanNo"), TextBox).Visible And CType(Field(Produce, "Txt_PlanNo"), TextBox).Text = CStr(Plan_No))
                Back_Office.Type_Key(Produce, Nothing, Keys.F12)
                Assert.Equal(4.0, Value("Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = @P0", Cake))
                Assert.Equal(35.0, Value("Select BatchDtl_Pur_Cost from Mast_Item_Batch_Dtl where BatchDtl_Item_Code = @P0", Cake))
                Assert.Equal(4.0, Value("Select Prd_Plan_Finished_Qty from Tran_Production_Finished_Goods where Prd_Plan_No = @P0", Plan_No))
                ' ... and the cakes in as finished goods (type 128), on their batch detail row.
                Assert.Equal({4.0, Value("Select BatchDtl_Code from Mast_Item_Batch_Dtl where BatchDtl_Item_Code = @P0", Cake)}, {Value("Select sum(Stkled_Qty) from Tran_Stock_Ledger where Stkled_Item_code = @P0 and stkled_tran_type = 128", Cake), Value("Select max(Stkled_Batchdtl_Code) from Tran_Stock_Ledger where Stkled_Item_code = @P0 and stkled_tran_type = 128", Cake)})
                ' Current stock (4005), the stock ledger and the item stock ledger (4022, the login's location) show them.
                Assert.Equal({4.0, 4.0, 4.0}, Reports_Tests.Stock_Reported(Cake, "Test cake 987801", "Bom Finished Goods"))
                ' The plan is closed: no longer offered for issue or production.
                Assert.Equal(2.0, Value("Select Prd_Plan_Status from Tran_Production_Plan_Dtl where Prd_Plan_No = @P0", Plan_No))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Recipe_Saved_Under_A_Comma_Decimal_Culture_Keeps_Its_Fractional_Quantities()
        Add_Items()
        Dim Frm As FrmOpening = Nothing, Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(16004), FrmOpening)
                Application.DoEvents()
                Pick_Cake(Frm)
                Frm.TxtQty.Text = "2.5"
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "F987802")
                Back_Office.Type_Cell(Frm.Bp_Item, "Qty", 0, "0.5")
                ' Saved (F10) where numbers are written with a decimal comma (de-DE): 2.5 cakes take 0.5 of flour.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                Back_Office.Type_Key(Frm, Nothing, Keys.F10)
            End Using
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            Assert.Equal({2.5, 0.5}, {Value("Select Fr_Qty from Mast_Food_Recipe_Head where Fr_code = @P0", Cake), Value("Select Fr_Item_Qty from Mast_Food_Recipe_Dtl where Fr_code = @P0", Cake)})
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub

    <Fact>
    Public Sub Each_Screen_Refuses_Its_Mistake()
        Add_Items()
        ' The cake's recipe, and a plan of 30 cakes: more flour (15) than the batch holds (10).
        Con.Execute_Params("Insert into Mast_Food_Recipe_Head (Fr_code, Fr_Qty) values (@P0, 2)", Cake)
        Con.Execute_Params("Insert into Mast_Food_Recipe_Dtl (Fr_code, Fr_Item_code, Fr_Item_Qty) values (@P0, @P1, 1), (@P0, @P2, 0.5)", Cake, Flour, Sugar)
        Con.Execute_Params("Insert into Tran_Production_Plan_Dtl (Prd_Plan_No, Prd_Plan_Date, Prd_Plan_Status, Prd_Plan_Item_code, Prd_Plan_Qty) values" &
                           " ((Select isnull(max(Prd_Plan_No), 0) + 1 from Tran_Production_Plan_Dtl), getdate(), 1, @P0, 30)", Cake)
        Dim Frm As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                ' A recipe saved with no item picked.
                Frm = Back_Office.Open_Menu(16004)
                Application.DoEvents()
                Back_Office.Type_Key(Frm, Nothing, Keys.F10)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Select the item"))
                Frm.Dispose()
                ' A plan saved with no recipe added.
                Frm = Back_Office.Open_Menu(16005)
                Application.DoEvents()
                Back_Office.Type_Key(Frm, Nothing, Keys.F3)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Please add the Recipes"))
                Frm.Dispose()
                ' An issue beyond the batch's stock is refused whole.
                Dim Issue As FrmOpening = CType(Back_Office.Open_Menu(16006), FrmOpening) : Frm = Issue
                Application.DoEvents()
                Pick_Cake(Issue)
                Back_Office.Type_Key(Issue, Nothing, Keys.F11)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Stock not available in batch " & Flour))
                Assert.Equal({10.0, 5.0, 0.0}, {Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = @P0", Flour), Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = @P0", Sugar),
                                                Value("Select count(*) from Tran_Bom_Head where Bom_Prd_Item_code = @P0", Cake)})
                Issue.Dispose()
                ' Finished goods come from a plan, not from an item typed into the grid.
                Dim Produce As FrmOpening = CType(Back_Office.Open_Menu(16007), FrmOpening) : Frm = Produce
                Application.DoEvents()
                Back_Office.Type_Key(Produce.Bp_Item, Nothing)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Manual selection not allowed"))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub
End Class

''' <summary>
''' A service job card created (14009) for a customer's item, under a service type of the service type master, typed into
''' the screen and saved with its key bar's Save button.
''' </summary>
Public Class JobCard_Tests

    Private Const Mobile As String = "9879870001"

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    <Fact>
    Public Sub Job_Card_Created_For_The_Customers_Item()
        Remove_Card()
        Con.Execute_Params("Insert into Srv_Mast_Engineer (Eng_Code, Eng_Type, Eng_Id, Eng_Name, Eng_Status) values (987801, @P0, 'R987801', 'Test repair 987801', 1)", CInt(ClsTransaction.Transaction.Nt_SrvType_Master))
        Dim Frm As FrmSm_Jobcard_Creation = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(14009), FrmSm_Jobcard_Creation)
                Application.DoEvents()
                Dim Box = Function(Name As String) CType(GetType(FrmSm_Jobcard_Creation).GetProperty(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), Control)
                ' Saving with no customer is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Customer Name cannot be empty"))
                ' The customer, the item with its quantity, warranty, service, dates, estimate and complaint, each box left with Enter.
                Back_Office.Type_Key(Box("TxtCustName"), "Test customer 987801")
                Back_Office.Type_Key(Frm.TxtMobile, Mobile)
                Back_Office.Type_Key(Frm.TxtAddress1, "12 Test Street")
                Back_Office.Type_Key(Frm.TxtPlace, "Kochi")
                Back_Office.Type_Key(Frm.Txtitem, "Test phone 987801")
                Back_Office.Type_Key(Box("txt_qty"), "2")
                CType(Box("Chq_warranty"), CheckBox).Checked = True
                Back_Office.Type_Key(Box("Chq_warranty"), Nothing)
                Frm.SrvChqlistbox.SetItemChecked(Frm.SrvChqlistbox.Items.IndexOf("Test repair 987801"), True)
                CType(Box("Dttodate"), DateTimePicker).Value = Today.AddDays(3)
                Back_Office.Type_Key(Box("Dttodate"), Nothing)
                Back_Office.Type_Key(Frm.TxtEstAmt, "250")
                Box("Txtcomplaint").Text = "No display"
                ' Saved with the key bar's Save (F2) button, the card's acknowledgement is printed (CUPS PDF printer).
                Get_JobCard_Print_Config()
                Dim Prints As Integer = Order_Tests.Printouts(), Until As Date = Now.AddSeconds(20)
                Frm.FuncKey_2.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Please note the Job Card No"))
                Do While Order_Tests.Printouts() = Prints And Now < Until
                    Application.DoEvents() : Threading.Thread.Sleep(50)
                Loop
                Assert.True(Order_Tests.Printouts() > Prints, "No job card printout / " & String.Join(" / ", Closer.Texts))
                Assert.False(Closer.Texts.Any(Function(T) T.Contains("Print")), String.Join(" / ", Closer.Texts))
                Dim Card As DataRow = Get_Row("Select JobCard_Item, JobCard_Est_Amt, JobCard_Srv_Type, JobCard_Date, Jobcard_Qty, JobCard_Warranty, JobCard_Delivery_Date, JobCard_Complaint from Srv_Tran_Job_Card_Head where JobCard_Cust_Mobile = @P0", Mobile)
                Assert.Equal({"Test phone 987801", "250", "987801", Today.ToString("d"), "2", "1", Today.AddDays(3).ToString("d"), "No display"},
                             {Card(0) & "", Val(Card(1) & "").ToString, Card(2) & "", CDate(Card(3)).ToString("d"), Val(Card(4) & "").ToString, Card(5) & "", CDate(Card(6)).ToString("d"), Card(7) & ""})
                ' The new customer is kept by the mobile, with the name and address the card's prints read.
                Dim Cust As DataRow = Get_Row("Select Cust_Name, Cust_Address_1, Cust_Place from Mast_Customer where Cust_Mobile = @P0", Mobile)
                Assert.Equal({"Test customer 987801", "12 Test Street", "Kochi"}, {Cust(0) & "", Cust(1) & "", Cust(2) & ""})
                ' The screen is cleared for the next card.
                Assert.Equal({"", "1", ""}, {Box("TxtCustName").Text, Box("txt_qty").Text, Box("Txtcomplaint").Text})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Card()
        End Try
    End Sub

    <Fact>
    Public Sub Job_Card_Bill_Prints_A_Spare_Quantity_With_Its_Items_Decimals()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Name, Item_Decimal, Item_Status) values (987802, 'Test spare 987802', '3', 1)")
        Con.Execute_Params("Insert into Srv_Tran_Job_Card_Head (JobCard_No, JobCard_Group_No, JobCard_Date, JobCard_Bill_No, JobCard_Bill_Date, JobCard_Est_Amt, JobCard_Bill_Amt) values (987802, 987802, getdate(), 987802, getdate(), 0, 150)")
        Con.Execute_Params("Insert into Srv_Tran_Job_Card_Spares (Spares_JobCard_No, Spares_Item_Code, Spares_Qty, Spares_Rate, Spares_Amount) values (987802, 987802, 1.5, 100, 150)")
        Try
            Get_JobCard_Print_Config()
            Dim Since As Date = Now
            PrintJobCardBill(987802)
            ' 1.5 of an item kept to 3 decimals prints as 1.500 (not rounded to 2).
            Assert.Matches("TEST SPARE 987802\s+1\.500\s+100\.00\s+150\.00", Back_Office.Printed_Text(Since, "TEST SPARE 987802"))
        Finally
            Con.Execute_Params("Delete from Srv_Tran_Job_Card_Spares where Spares_JobCard_No = 987802")
            Con.Execute_Params("Delete from Srv_Tran_Job_Card_Head where JobCard_No = 987802")
            Con.Execute_Params("Delete from Mast_Item where Item_Code = 987802")
        End Try
    End Sub

    Private Shared Sub Remove_Card()
        Con.Execute_Params("Delete from Srv_Tran_Job_Card_Head where JobCard_Cust_Mobile = @P0", Mobile)
        Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code in (Select Cust_Code from Mast_Customer where Cust_Mobile = @P0)", Mobile)
        Con.Execute_Params("Delete from Mast_Customer where Cust_Mobile = @P0", Mobile)
        Con.Execute_Params("Delete from Srv_Mast_Engineer where Eng_Code = 987801")
    End Sub

    Private Shared Function Get_Row(ByVal Sql As String, ByVal ParamArray Values() As Object) As DataRow
        Con.Remove_DataTable("JobCard_Test", False)
        Con.Fill_DataSet_Params(Sql, "JobCard_Test", Values)
        Return Con_DataSet.Tables("JobCard_Test").Rows(0)
    End Function
End Class
