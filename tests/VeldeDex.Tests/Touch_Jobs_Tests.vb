Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' The touch POS's other jobs: a table reopened offline, tickets merged, take-away and delivery orders, an item
''' returned on a paid bill (Edit Bill), crate status, the item catalogue, the alpha
''' calculator, the company choice and the accounts posting of the day's sales. Each frees the table it uses and
''' deletes the rows it adds.
''' </summary>
Public Class Touch_Jobs_Tests

    ''' <summary>
    ''' Offline, a table sold on and opened again: its sales screen builds its item list again with no error; a customer
    ''' cannot be chosen there offline.
    ''' </summary>
    <Fact>
    Public Sub Table_Reopened_Offline_After_A_Sale()
        Messages.Clear()
        Free_Table(17)
        Using Host As FrmTouch_Host = Login()
            Start_Session() : Messages.Clear()
            Dim Download As New OfflineDownload.SyncOffline With {.Download_Path = MyLocalDataPath,
                .ServerConnection = "Data Source=" & Con.Connection_DataSource & ";Initial Catalog=BPartner;User ID=sa;Password=" & Con.Connection_Password}
            Download.Sync_with_Server()
            Dim Offline As New Offline_Tests
            Run(Offline, "Go_Offline")
            Try
                Sell(Open_Table(Host, "T17"), "Offline Tea")
                Tender_Key(Host.Sales, "", Keys.F8)
                Open_Table(Host, "T17")
                Assert.True(Field(Host.Sales, "Lov_Prod") IsNot Nothing)
                Assert.Empty(Messages)
                ' A customer cannot be chosen offline.
                Click(Buttons(Field(Host.Sales, "Panel_Function")).First(Function(B) B.Name = "1084"))
                Assert.Contains(Messages, Function(M) M.Contains("Customer selection cannot be done in offline mode"))
            Finally
                Run(Offline, "Restart")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Two tickets held on one table (the second through New Ticket) are listed when the table opens; both picked
    ''' and merged, they become one ticket with both lines and the sum of their amounts.
    ''' </summary>
    <Fact>
    Public Sub Two_Tickets_Of_A_Table_Are_Merged()
        Messages.Clear()
        Free_Table(27)
        Using Host As FrmTouch_Host = Login()
            Start_Session() : Messages.Clear()
            Sell(Open_Table(Host, "T27"), "Tea")
            Tender_Key(Host.Sales, "", Keys.F6)
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T27")
            Click(Buttons(Field(Sales, "Panel_Function")).First(Function(B) B.Name = "10810"))
            Sell(Sales, "Coffee")
            Tender_Key(Sales, "", Keys.F6)
            Assert.Equal(2, CInt(Value("Select count(*) from Tran_Ticket_Head where Bill_Table_No = 27")))
            Sales = Open_Table(Host, "T27")
            Dim List As Control = Field(Sales, "Panel_Show_Ticket")
            Assert.True(List.Visible)
            Dim Rows As List(Of Cls_Button) = Buttons(List).Where(Function(B) B.Name = Keys.RShiftKey.ToString).ToList
            Dim Merge As Cls_Button = Buttons(List).First(Function(B) B.Name = "Bot_Btn_Merge")
            Click(Rows(0))
            Assert.False(Merge.Enabled, "One ticket cannot be merged")
            Click(Rows(1))
            Click(Merge)
            Assert.Equal(1, CInt(Value("Select count(*) from Tran_Ticket_Head where Bill_Table_No = 27")))
            Assert.Equal(25D, CDec(Value("Select Bill_Net_Amt from Tran_Ticket_Head where Bill_Table_No = 27")))
            Assert.Equal(1L, CLng(Value("Select Bill_Steward_Code from Tran_Ticket_Head where Bill_Table_No = 27")))
            Assert.Equal(2, CInt(Value("Select count(*) from Tran_Ticket_Dtl d join Tran_Ticket_Head h on h.Bill_No = d.Bill_No where h.Bill_Table_No = 27")))
            Assert.Empty(Messages)
        End Using
        Free_Table(27)
    End Sub

    ''' <summary>
    ''' Take away: its order-type key opens a new take-away ticket at once (New Ticket); sold and paid in cash, the bill
    ''' carries the take-away order type.
    ''' </summary>
    <Fact>
    Public Sub Take_Away_Order_Is_Billed()
        Messages.Clear()
        Using Host As FrmTouch_Host = Login()
            Start_Session() : Messages.Clear()
            Dim Last_Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Click(Buttons(Host.Tables).First(Function(B) B.Tag & "" = "3"))
            Assert.True(Host.Sales IsNot Nothing, "No sales screen; dialogs: " & String.Join(" | ", Messages))
            Sell(Host.Sales, "Coffee")
            Tender_Key(Host.Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.True(Bill > Last_Bill, "No bill; dialogs: " & String.Join(" | ", Messages))
            Assert.Equal(3, CInt(Value("Select Bill_Order_Type from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(15D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Delivery: its order-type key, then Select Customer picks the customer on FrmLov (found by mobile); the sales
    ''' screen opens on a new delivery ticket for that customer, and paid in cash the bill carries the delivery order
    ''' type and the customer.
    ''' </summary>
    <Fact>
    Public Sub Delivery_Order_For_A_Chosen_Customer_Is_Billed()
        Messages.Clear()
        Start()
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Status) values (@P0, @P1, @P2, @P3, 1)", 2701, "DLV2701", "Delivery Guest", "2701270127")
        Try
            Using Host As FrmTouch_Host = Login()
                Start_Session() : Messages.Clear()
                Click(Buttons(Host.Tables).First(Function(B) B.Tag & "" = "2"))
                Click(Buttons(Host.Tables).First(Function(B) B.Name = "10820" And B.Visible))
                Dim Lov As FrmLov = Application.OpenForms.OfType(Of FrmLov).Last
                Dim List As ZendeNo.Bp_Lov = Field(Lov, "Cust_Lov")
                List.TxtSearch.Text = "2701270127"
                Application.DoEvents()
                Click(Buttons(Lov).First(Function(B) B.Name = "10820"))
                Assert.True(Host.Sales IsNot Nothing, "No sales screen; dialogs: " & String.Join(" | ", Messages))
                Sell(Host.Sales, "Tea")
                Tender_Key(Host.Sales, "", Keys.F8)
                Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1' and Bill_Cust_Code = 2701") & "")
                Assert.True(Bill > 0, "No bill; dialogs: " & String.Join(" | ", Messages))
                Assert.Equal(2, CInt(Value("Select Bill_Order_Type from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Empty(Messages)
                Lov.Close()
            End Using
        Finally
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", 2701)
        End Try
    End Sub

    ''' <summary>
    ''' Crate status of a customer: an issue of 5 and a return of 2 saved (Out_Crate) and listed with the running balance;
    ''' a movement with no remark is refused and saves nothing.
    ''' </summary>
    <Fact>
    Public Sub Crates_Issued_And_Returned_Show_Their_Balance()
        Messages.Clear()
        Start()
        Con.Execute_Params("Delete from Out_Crate where Out_Cust_Code = @P0", 2703)
        Try
            Dim Crates As New Cls_CrateStatus With {.Cust_Code = 2703, .Cust_Name = "Crate Guest"}
            Crates.Show()
            Dim Update As Button = Field(Crates, "BtnUpdate")
            For Each Move As String() In {({"Txt_Iss", "5", "Issued"}), ({"Txt_Rec", "2", "Returned"}), ({"Txt_Iss", "4", ""})}
                DirectCast(Field(Crates, Move(0)), Control).Text = Move(1)
                DirectCast(Field(Crates, "Txt_Remark"), Control).Text = Move(2)
                Update.PerformClick()
            Next
            Assert.Contains(Messages, Function(M) M.Contains("Remarks cannot be empty"))
            Assert.Equal(3D, CDec(Value("Select sum(Out_Qty) from Out_Crate where Out_Cust_Code = @P0", 2703)))
            Dim Grid As DataGridView = Field(Crates, "DgvStatus")
            Assert.Equal(2, Grid.RowCount)
            Assert.Equal("3", Grid.Item("balance", 1).Value & "")
            Crates.Close()
        Finally
            Con.Execute_Params("Delete from Out_Crate where Out_Cust_Code = @P0", 2703)
        End Try
    End Sub

    ''' <summary>
    ''' Company choice: the active companies with their active locations are listed; the one searched for and picked
    ''' with Enter gives its name, phone and location, and the screen closes (not kept as the default).
    ''' </summary>
    <Fact>
    Public Sub Company_And_Location_Are_Chosen()
        Messages.Clear()
        Start()
        Con.Execute_Params("Insert into Mast_Company (Comp_Code, Comp_Name, Comp_Phone, Comp_Tin, Comp_Status) values (@P0, @P1, @P2, '', 1)", 27, "Branch Co", "27270")
        Con.Execute_Params("Insert into Mast_Location (Loca_Code, Loca_Comp_Code, Loca_Name, Loca_Status) values (@P0, @P0, @P1, 1)", 27, "Branch Shop")
        Try
            Dim Choice As New Cls_MultiCompny
            Choice.Show()
            Dim List As ZendeNo.Bp_Lov = Field(Choice, "Lov_Comp")
            List.TxtSearch.Text = "Branch"
            Application.DoEvents()
            List.TxtSearch_KeyDown(List.TxtSearch, New KeyEventArgs(Keys.Enter))
            Assert.Equal(27, Choice.MultiComp_Company_Code)
            Assert.Equal("Branch Co", Choice.MultiComp_Company_Name)
            Assert.Equal("27270", Choice.MultiComp_Company_Phone)
            Assert.Equal("Branch Shop", Choice.MultiComp_Location_Name)
            Assert.True(Choice.IsDisposed Or Not Choice.Visible)
            Assert.Empty(Messages)
        Finally
            Con.Execute_Params("Delete from Mast_Location where Loca_Code = @P0", 27)
            Con.Execute_Params("Delete from Mast_Company where Comp_Code = @P0", 27)
        End Try
    End Sub

    ''' <summary>
    ''' Item catalogue, as the item master opens it for a product: the images already kept in the item's folder are
    ''' shown, and Update writes them back as the product's numbered JPEGs.
    ''' </summary>
    <Fact>
    Public Sub Catalogue_Keeps_The_Items_Images()
        Messages.Clear()
        Start()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "Catalogue27")
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "TEA"))
        For Each Name As String In {"front.jpg", "back.jpg"}
            Using Img As New Bitmap(20, 20)
                Img.Save(IO.Path.Combine(Folder, "TEA", Name), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        Try
            Dim Catalogue As New FrmItemCatalouge With {.Image_Head_Title = "Product Catalouge (Soft Copy)", .Image_Sub_Title = "Catalouge for the product : Tea",
                .Image_Target_Dir = Folder, .Image_Target_SubDir = "TEA", .Image_Target_FileName = "Tea", .Image_Upload_Mandatory = False}
            Catalogue.Show()
            Application.DoEvents()
            Assert.Equal(2, DirectCast(Field(Catalogue, "_pnlimages"), Panel).Controls.Count)
            CType(Catalogue.Controls.Find("Butupdt", True)(0), Button).PerformClick()
            Assert.Equal({"Tea_1.jpg", "Tea_2.jpg"}, IO.Directory.GetFiles(IO.Path.Combine(Folder, "TEA")).Select(Function(F) IO.Path.GetFileName(F)).OrderBy(Function(F) F).ToArray)
            Assert.Contains(Messages, Function(M) M.Contains("Images Updated Successfully"))
        Finally
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' Item catalogue's Update writes the item's own pictures back (the folder holds their only copy), not the
    ''' stand-in a thumbnail shows while its file is not read.
    ''' </summary>
    <Fact>
    Public Sub Catalogue_Update_Keeps_The_Pictures()
        Messages.Clear()
        Start()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "Catalogue28")
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "TEA"))
        Using Img As New Bitmap(30, 20)
            Img.Save(IO.Path.Combine(Folder, "TEA", "front.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        Try
            Dim Catalogue As New FrmItemCatalouge With {.Image_Head_Title = "Product Catalouge (Soft Copy)", .Image_Sub_Title = "Catalouge for the product : Tea",
                .Image_Target_Dir = Folder, .Image_Target_SubDir = "TEA", .Image_Target_FileName = "Tea", .Image_Upload_Mandatory = False}
            Catalogue.Show()
            Application.DoEvents()
            CType(Catalogue.Controls.Find("Butupdt", True)(0), Button).PerformClick()
            Using Img As Image = Image.FromFile(IO.Path.Combine(Folder, "TEA", "Tea_1.jpg"))
                Assert.Equal(New Size(30, 20), Img.Size)
            End Using
        Finally
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' Alpha calculator (menu 1050): with the ten-letter word of the barcode settings (screen 17), a letter-coded price
    ''' times its count gives the amount and the total (BLACKHORSE: K = 5, E = 0).
    ''' </summary>
    <Fact>
    Public Sub Alpha_Calculator_Reads_Letter_Coded_Prices()
        Messages.Clear()
        Start()
        Con.Execute_Params("Insert into Mast_Config (Cfg_Screen_Code, Cfg_KeyValue, Cfg_value, Cfg_Caption) values (17, 1, @P0, 'Ten digit word')", "BLACKHORSE")
        Try
            Get_Config_data()
            Dim Calc As New FrmAlpha_Calc With {.Multi_Setting_type = FrmAlpha_Calc.Setting_Transaction.Setting_Alpha_Calculator}
            Calc.Show()
            Dim Grid As DataGridView = Calc.Dgv_Total
            For Each Cell As String() In {({"Denom", "KE"}), ({"Count", "3"})}
                Grid.CurrentCell = Grid.Item(Cell(0), 0)
                Grid.BeginEdit(True)
                Grid.EditingControl.Text = Cell(1)
                Grid.EndEdit()
            Next
            Assert.Equal(150D, CDec(Grid.Item("Amount", 0).Value))
            Assert.Equal(150D, CDec(Calc.Lbl_total_Txt.Text))
            Calc.Close()
            Assert.Empty(Messages)
        Finally
            Con.Execute_Params("Delete from Mast_Config where Cfg_Screen_Code = 17 and Cfg_KeyValue = 1 and Cfg_value = @P0", "BLACKHORSE")
            Get_Config_data()
        End Try
    End Sub

    ''' <summary>
    ''' Cash counted by denomination (as the settlement's opening cash opens FrmAlpha_Calc): a coin below one keeps
    ''' its value, so four 0.50 coins make 2.00.
    ''' </summary>
    <Fact>
    Public Sub Denomination_Below_One_Counts_At_Its_Value()
        Messages.Clear()
        Start()
        Con.Execute("Insert into Mast_Denomination (Denom_Amt, Denom_Valid) values (0.5, 1)")
        Try
            Dim Calc As New FrmAlpha_Calc With {.Is_Denomination = True}
            Calc.Show()
            Dim Grid As DataGridView = Calc.Dgv_Total
            ' Largest first, so the coin is the last row before the blank one.
            Dim Row As Integer = Grid.RowCount - 2
            Grid.CurrentCell = Grid.Item("Count", Row)
            Grid.BeginEdit(True)
            Grid.EditingControl.Text = "4"
            Grid.EndEdit()
            Assert.Equal(2D, CDec(Grid.Item("Amount", Row).Value))
            Calc.Close()
        Finally
            Con.Execute("Delete from Mast_Denomination where Denom_Amt = 0.5")
        End Try
    End Sub

    ''' <summary>
    ''' Accounts posting of the day's sales (as FrmAccPosting posts them): a bill sold on the till gets the day's sales
    ''' voucher, whose lines balance.
    ''' </summary>
    <Fact>
    Public Sub Days_Till_Sales_Are_Posted_To_Accounts()
        Messages.Clear()
        Free_Table(27)
        Using Host As FrmTouch_Host = Login()
            Start_Session() : Messages.Clear()
            Sell(Open_Table(Host, "T27"), "Coffee")
            Tender_Key(Host.Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Dim Day As String = Format(CDate(Value("Select Bill_Date from Tran_Sales_Head where Bill_No = @P0", Bill)), "MM/dd/yyyy")
            Con.Open()
            Con.BeginTransaction()
            Dim Err As String = New Cls_Accounts With {.Accounts_Tran_Type = ClsTransaction.Transaction.nt_sales}.Accounts_Execute(True, Day, Day)
            If Err = "" Then Con.CommitTransaction() Else Con.RollBack()
            Con.Close()
            Assert.Equal("", Err)
            Dim Voucher As Long = CLng(Value("Select Bill_AccVouc_No from Tran_Sales_Head where Bill_No = @P0", Bill))
            Assert.NotEqual(0L, Voucher)
            Assert.Equal(0D, CDec(Value("Select sum(Vouch_Amt) from Acc_Voucher where Vouch_No = @P0", Voucher)))
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>
    ''' An item returned on a paid take-away bill: Edit Bill lists the open session's bills, the bill picked opens again
    ''' with its lines, its coffee voided and the bill paid again: it is saved again with the tea alone.
    ''' </summary>
    <Fact>
    Public Sub Item_Returned_On_A_Paid_Bill()
        Messages.Clear()
        Using Host As FrmTouch_Host = Login()
            Start_Session() : Messages.Clear()
            Click(Buttons(Host.Tables).First(Function(B) B.Tag & "" = "3"))
            Sell(Host.Sales, "Tea", "Coffee")
            Tender_Key(Host.Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.Equal(25D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Click(Buttons(Host.Tables).First(Function(B) B.Tag & "" = "3"))
            Dim Sales As FrmSalesTouch = Host.Sales
            Click(Buttons(Field(Sales, "Panel_Function")).First(Function(B) B.Name = "10826"))
            Dim List As Control = Field(Sales, "Panel_Show_Ticket")
            Dim Row As Control = Find_All(List).First(Function(C) C.Name = "Lbl_Item" And C.Tag & "" = Bill.ToString)
            Tap(Row)
            Tap(Field(Sales, "Panel_Ticket").Controls.Find("Pan_Item_1", True)(0))
            Click(Buttons(Field(Sales, "Panel_Function")).First(Function(B) B.Name = "10814"))
            Tender_Key(Sales, "", Keys.F8)
            ' The edited bill is saved under the next bill number in place of the old one.
            Dim Edited As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.True(Edited > Bill)
            Assert.Equal(0, CInt(Value("Select count(*) from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(10D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Edited)))
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>The controls inside Parent, at every depth.</summary>
    Private Function Find_All(ByVal Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(C) Find_All(C).Concat({C}))
    End Function
End Class
