' Drives the back-office screens through real key presses and clicks and then checks the rows they
' write to the database. The screens covered are home delivery stages, cheque books and deposits,
' damage requests, purchase acknowledgements, batch status and eancodes, repack and price-level
' selling rules, and sales orders printed from their report. Each test first deletes the rows it
' is about to add and deletes them again in its Finally block, so a run that was cut short does
' not break the next one. All test keys are derived from the shared constants Code and Bill, with
' a different offset for each kind of row. Printing is checked by counting the PDF files in the
' user's PDF folder before an action and then polling until the count grows.
Imports Xunit
Imports Mibevan

''' <summary>
''' FrmHomeDelivery's modes as FrmMain opens them, against the SQL Server stand-in: a home delivery
''' bill (3004) as the till leaves it goes through its stages on what is typed into the list, its
''' slip printed; a sales order listed by its report (3022) and printed from it. The rows a test adds are
''' removed again.
''' </summary>
Public Class Order_Tests

    ''' <summary>
    ''' Base key for every row the tests add. Code itself is the delivery boy. Code+1 is the payment
    ''' and deposit number, Code+2 and Code+3 are the cheque and bank ledgers, and Code+4 is the
    ''' distributor. Code+5 is the damaged item, Code+6 the batched item, Code+7 and Code+8 its two
    ''' batches, Code+9 the price level and Code+10 the order customer.
    ''' </summary>
    Private Const Code As Long = 987681
    ''' <summary>The test's sales bill, far from the numbers the tills give.</summary>
    Private Const Bill As Long = 98768100

    ''' <summary>
    ''' Runs once, before any test in the class. The main form is opened first, then the three print
    ''' profiles are loaded.
    ''' </summary>
    Shared Sub New()
        Back_Office.Main_Form()
        ' The sales and acknowledgement print profiles, as the start reads them from the program's folder.
        Dim App_Path As String = MyappPath
        ' MyappPath is pointed at the test output folder only while the three profiles are read,
        ' then put back. The profile readers therefore find their files next to the test assembly,
        ' while the rest of the program keeps its own path.
        MyappPath = AppDomain.CurrentDomain.BaseDirectory
        Get_Sales_Print_Config()
        Get_PurchaseAck_Print_Config()
        Get_SalesOrd_Print_Config()
        MyappPath = App_Path
    End Sub

    ''' <summary>A control of a screen by its (WithEvents) name.</summary>
    Private Shared Function Field(ByVal Frm As Form, ByVal Name As String) As Object
        ' A VB WithEvents field is exposed as a property, so GetProperty finds the control.
        ' NonPublic also reaches Friend and Private controls. A misspelt name makes GetProperty
        ' return Nothing, and the GetValue call then throws.
        Return Frm.GetType().GetProperty(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(Frm)
    End Function

    ''' <summary>The printouts the CUPS PDF printer has written so far.</summary>
    Friend Shared Function Printouts() As Integer
        ' The folder sits under the user profile. A missing folder counts as 0, so the first print
        ' in a fresh environment still shows as an increase.
        Dim Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Return If(IO.Directory.Exists(Folder), IO.Directory.GetFiles(Folder, "*.pdf").Length, 0)
    End Function

    ''' <summary>An order of 2 Tea for 236 (200 and 36 of tax) on Day, as the mobile service's save writes it, listed in 3022's
    ''' pending orders for its day (F5): the order's row of the report, Frm the report's form.</summary>
    Private Shared Function List_Tea_Order(ByVal Ord As Long, ByVal Day As Date, ByVal Note As String, ByVal Cust As Integer, ByRef Frm As Form) As DataRow
        ' The amounts agree with each other: 2 × 100 = 200 basic, 18 % of 200 = 36 tax, and 200 +
        ' 36 = 236 net. The time is built from Day at 10:00, so the order falls inside that day's
        ' report range.
        Dim Order As New Cls_Tran_SalesOrder With {.SalesOrd_Head_No = Ord, .SalesOrd_Head_RefNo = Ord, .SalesOrd_Head_Date = Day, .SalesOrd_Head_Net_Amt = 236, .SalesOrd_Head_Basic_Amt = 200,
            .SalesOrd_Head_Vat_Amt = 36, .SalesOrd_Head_Total_Qty = 2, .SalesOrd_Head_Paym_Type = "", .SalesOrd_Head_Time = Day.ToString("yyyy-MM-dd") & " 10:00:00", .SalesOrd_Head_Note = Note, .SalesOrd_Head_Cust_Code = Cust,
            .SalesOrd_Head_Status = 1, .SalesOrd_Head_User_ID = "admin", .SalesOrd_Head_Ctr_Code = "Serve", .SalesOrd_Dtl_No = Ord, .SalesOrd_Dtl_Sno = 1, .SalesOrd_Dtl_Item_Code = 1,
            .SalesOrd_Dtl_Qty = 2, .SalesOrd_Dtl_Selling = 100, .SalesOrd_Dtl_BasicAmt = 200, .SalesOrd_Dtl_Vat_Perc = 18, .SalesOrd_Dtl_Vat_Amt = 36, .SalesOrd_Dtl_Net_Amt = 236, .SalesOrd_Dtl_Cust_Offer = ""}
        ' Both insert results are joined and compared with "", so the test fails and shows
        ' whatever text either call returned.
        Assert.Equal("", Order.Insert_SalesOrd_Header(Con) & Order.Insert_SalesOrd_Detail(Con))
        Frm = Back_Office.Open_Menu(3022)
        ' Both pickers are set to the same Day, so the report covers that single date.
        For Each Dtp As String In {"DtpFromDt", "DtpToDt"}
            CType(Field(Frm, Dtp), DateTimePicker).Value = Day
        Next
        Back_Office.Type_Key(Frm, Nothing, Keys.F5)
        Dim Tree As TreeView = Field(Frm, "Tv_RepBar")
        ' Find searches the whole tree because its second argument is True. Index 0 throws if the
        ' node is absent. Selecting the node is what switches the report to pending-order details.
        Tree.SelectedNode = Tree.Nodes.Find("SoPendingDtl", True)(0)
        ' The filter quotes the order number as text. Single throws on zero rows and also on more
        ' than one, so leftover rows with the same number would fail the test; that is why each
        ' order test deletes its rows in Finally.
        Return CType(Frm, FrmRep_Sales).Report.Report_View.Table.Select("SalOrd_No = '" & Ord & "'").Single
    End Function

    ''' <summary>Enter on the row of 3022's report: the order is printed.</summary>
    Private Shared Sub Enter_On_Row(ByVal Frm As Form, ByVal Row As DataRow)
        Dim Rep As ZendeNo.Bp_Report = CType(Frm, FrmRep_Sales).Report
        ' The grid row is matched by reference, through the DataRowView in its Tag, to the DataRow
        ' that List_Tea_Order returned. The first visible cell is used because a DataGridView
        ' refuses a hidden cell as CurrentCell.
        Rep.Dgv_Body.CurrentCell = Rep.Dgv_Body.Rows.Cast(Of DataGridViewRow).First(Function(R) CType(R.Tag, DataRowView).Row Is Row).Cells.Cast(Of DataGridViewCell).First(Function(C) C.Visible)
        ' Enter is sent to the grid itself, not to the form, because Enter on the current row is
        ' what prints the order.
        Back_Office.Type_Key(Rep.Dgv_Body, Nothing, Keys.Enter)
    End Sub

    Private Shared Sub Remove_Rows()
        ' Deletes run children first: delivery, then detail, then head, and the delivery boy last.
        Con.Execute_Params("Delete from Tran_Delivery where Deliv_Bill_No = @P0", Bill)
        Con.Execute_Params("Delete from Tran_Sales_Dtl where Bill_No = @P0", Bill)
        Con.Execute_Params("Delete from Tran_Sales_Head where Bill_No = @P0", Bill)
        Con.Execute_Params("Delete from Mast_Delivery_Boy where DelBoy_Code = @P0", Code)
    End Sub

    ''' <summary>Selects the test bill in the list of stage Stage and presses F2 (save).</summary>
    Private Shared Sub Move_On(ByVal Frm As Form, ByVal Stage As Integer, Optional ByVal Boy As String = Nothing)
        Dim Cmb As ComboBox = Field(Frm, "CmbType"), Dgv As DataGridView = Field(Frm, "Dgv_Deliv")
        ' The index selects which stage's bills the list shows. The delivery test goes 0, 1, 2 as
        ' the bill moves on.
        Cmb.SelectedIndex = Stage
        ' Appending "" turns Nothing or DBNull into "" before the comparison. First throws if the
        ' bill is not listed at this stage.
        Dim Row As Integer = Dgv.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("FlexHd_Bill_No").Value & "" = CStr(Bill)).Index
        ' In a single-line If, both colon-separated assignments belong to the If, so the remark is
        ' typed only when a boy is given.
        If Boy IsNot Nothing Then Dgv.Item("FlexHd_Deliv_Boy_Name", Row).Value = Boy : Dgv.Item("FlexHd_Deliv_Remarks", Row).Value = "Ring twice"
        Dgv.CurrentCell = Dgv.Item("FlexHd_Bill_No", Row)
        Back_Office.Type_Key(Frm, Nothing, Keys.F2)
    End Sub

    Private Shared Function Status() As Integer
        ' Val of "" is 0, so a missing delivery row reads as status 0 rather than throwing.
        Return Val(Con.GetValue_Params("Select Deliv_Status from Tran_Delivery where Deliv_Bill_No = @P0", Bill) & "")
    End Function

    ''' <summary>The delivery boy and the test's delivery bill, as the till leaves it (at its first stage).</summary>
    Private Shared Sub Add_Bill()
        ' Clearing first lets the inserts succeed even after an interrupted run left rows behind.
        Remove_Rows()
        Con.Execute_Params("Insert into Mast_Delivery_Boy (DelBoy_Code, DelBoy_Id, DelBoy_Name, DelBoy_Status) values (@P0, 'DB987681', 'Test delivery boy', 1)", Code)
        Con.Execute_Params("Insert into Tran_Sales_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Time, Bill_Book_Type, Bill_Net_Amt, Bill_Total_Qty, Bill_Cust_Code, Ctr_Code, User_Id) values (@P0, @P0, getdate(), getdate(), 1, 45, 3, 0, 'Serve', 'admin')", Bill)
        ' The detail matches the head: 3 × 15 = 45, the head's Bill_Net_Amt and Bill_Total_Qty.
        Con.Execute_Params("Insert into Tran_Sales_Dtl (Bill_No, Bill_Sno, Bill_Item_Code, Bill_Item_Name, Bill_Qty, Bill_Selling, Bill_Net_Amt) values (@P0, 1, @P0, 'Test delivered tea', 3, 15, 45)", Bill)
        ' Deliv_Status 1 is the stage the test later asserts the bill stays in when saving fails.
        Con.Execute_Params("Insert into Tran_Delivery (Deliv_Bill_No, Deliv_Status, Ctr_Code, User_Id, TS) values (@P0, 1, 'Serve', 'admin', getdate())", Bill)
    End Sub

    <Fact>
    Public Sub Home_Delivery_Bill_Gets_Its_Delivery_Boy_And_Slip_Then_Is_Delivered()
        Add_Bill()
        ' Frm starts as Nothing so Finally can tell whether the screen was ever opened.
        Dim Closer As New Modal_Closer, Frm As Form = Nothing
        Try
            Frm = Back_Office.Open_Menu(3004)
            ' No delivery boy typed: the mistake the save checks; the bill stays new.
            Move_On(Frm, 0)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Delivery boy cannot be empty"))
            Assert.Equal(1, Status())
            ' His id and a remark typed: F2 sends the bill on with its slip printed.
            Dim Prints As Integer = Printouts()
            Move_On(Frm, 0, "DB987681")
            Assert.Equal(2, Status())
            ' The loop polls for up to 20 seconds. DoEvents keeps the form's message queue moving
            ' while it waits, and the loop ends as soon as the count changes or the deadline
            ' passes.
            Dim Until As Date = Now.AddSeconds(20)
            Do While Printouts() = Prints And Now < Until
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.True(Printouts() > Prints, "No delivery slip printout")
            ' Pending, then in transit: delivered, with the boy and remark kept.
            Move_On(Frm, 1)
            Assert.Equal(3, Status())
            Move_On(Frm, 2)
            ' Deliv_By is expected to hold the boy's code (Code), although his id "DB987681" was
            ' typed, so the save resolves the typed id to the code.
            Assert.Equal("5 " & Code & " Ring twice", Status() & " " & Con.GetValue_Params("Select Deliv_By from Tran_Delivery where Deliv_Bill_No = @P0", Bill) & " " &
                         Con.GetValue_Params("Select Deliv_Remarks from Tran_Delivery where Deliv_Bill_No = @P0", Bill))
            ' "rror" matches both "Error" and "error" in any message shown.
            Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("rror"))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Rows are removed even when an assertion fails, after the form is disposed.
            Remove_Rows()
        End Try
    End Sub

    <Fact>
    Public Sub Home_Delivery_Bill_Picked_In_The_List_Is_Moved_On_By_The_Update_Button()
        Add_Bill()
        Dim Closer As New Modal_Closer, Frm As FrmHomeDelivery = Nothing
        Try
            Frm = Back_Office.Open_Menu(3004)
            ' The bill picked in the list, its delivery boy typed.
            Dim Dgv As DataGridView = Field(Frm, "Dgv_Deliv")
            Dim Row As Integer = Dgv.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("FlexHd_Bill_No").Value & "" = CStr(Bill)).Index
            Dgv.Item("FlexHd_Deliv_Boy_Name", Row).Value = "DB987681"
            Dgv.CurrentCell = Dgv.Item("FlexHd_Bill_No", Row)
            ' A click on Update: the list loses the focus to the button, then the button is clicked.
            GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Dgv, {EventArgs.Empty})
            Frm.Btn_Update.PerformClick()
            ' The absence of "Select the bills" shows the picked row was still seen as selected
            ' after the grid lost focus.
            Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("Select the bills"))
            Assert.Equal(2, Status())
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Rows()
        End Try
    End Sub

    Private Shared Sub Remove_Cheques()
        ' Leaves and deposit rows go before payments, and vouchers go before the two ledgers they
        ' point at.
        Con.Execute_Params("Delete from Tran_ChqBook_Dtl where Chq_Ledger = @P0", Code + 3)
        Con.Execute_Params("Delete from Tran_ChqDeposit_dtl where Tran_No = @P0", Code + 1)
        Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No = @P0", Code + 1)
        Con.Execute_Params("Delete from Acc_Voucher where Vouch_Ledger_Code in (@P0, @P1)", Code + 2, Code + 3)
        Con.Execute_Params("Delete from Tran_Voucher where Vouch_Ledger_Code in (@P0, @P1)", Code + 2, Code + 3)
        Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code in (@P0, @P1)", Code + 2, Code + 3)
    End Sub

    <Fact>
    Public Sub Cheque_Book_Is_Issued_And_A_Received_Cheque_Deposited_Into_The_Bank()
        Remove_Cheques()
        ' A cheque received in payment (tender type 2) on the cheques-in-hand ledger, and the bank.
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent) values (@P0, 'Test cheques 987683', 1, 1, '.-15.'), (@P1, 'Test bank 987684', 1, 1, '.-15.')", Code + 2, Code + 3)
        ' The 750 cheque is booked on the cheques ledger (Code+2) under number Code+1 with
        ' reference CHQ987682, which the deposit grid is later searched by.
        Con.Execute_Params("Insert into Tran_Paym_Dtl (Bill_Paym_No, Bill_Paym_Tran_No, Bill_Paym_Tran_Type, Bill_Paym_TenderType, Bill_Paym_Amount, Bill_Paym_Ledger, Bill_Paym_Ref_Number, Bill_Paym_Ref_Date, Bill_Paym_Ref_Name)" &
                           " values (@P0, @P0, 9, 2, 750, @P1, 'CHQ987682', getdate(), 'Test bank')", Code + 1, Code + 2)
        Dim Closer As New Modal_Closer, Book As FrmHomeDelivery = Nothing, Deposit As FrmHomeDelivery = Nothing
        Try
            ' 11024: a book of five leaves from 000101 for the bank typed; a leaf already in a book is refused.
            Book = CType(Back_Office.Open_Menu(11024), FrmHomeDelivery)
            ' F2 is pressed before any bank is typed, to trigger the empty-bank check.
            Back_Office.Type_Key(Book, Nothing, Keys.F2)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Bank cannot be empty"))
            Back_Office.Type_Key(Book.TxtDistName, "Test bank 987684")
            Book.Txt_Chq_StartNo.Text = "000101" : Book.Txt_Chq_Count.Text = "5"
            Back_Office.Type_Key(Book, Nothing, Keys.F2)
            ' Expects book 1 to run from 000101 to 000105, with five leaves still unused
            ' (Chq_Status 0). String.Join turns the three database values into text.
            Assert.Equal("000101 000105 5", String.Join(" ", Con.GetValue_Params("Select min(Chq_No) from Tran_ChqBook_Dtl where Chq_Ledger = @P0 and Chq_Book_No = 1", Code + 3),
                                                     Con.GetValue_Params("Select max(Chq_No) from Tran_ChqBook_Dtl where Chq_Ledger = @P0 and Chq_Book_No = 1", Code + 3),
                                                     Con.GetValue_Params("Select count(*) from Tran_ChqBook_Dtl where Chq_Ledger = @P0 and Chq_Status = 0", Code + 3)))
            Back_Office.Type_Key(Book.TxtDistName, "Test bank 987684")
            ' 000103 to 000107 overlaps leaves 103 to 105 of the first book, so this save must be
            ' refused.
            Book.Txt_Chq_StartNo.Text = "000103" : Book.Txt_Chq_Count.Text = "5"
            Back_Office.Type_Key(Book, Nothing, Keys.F2)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("already in a cheque book"))
            ' 11031: the cheque ticked and deposited into the bank, posted bank debit against cheques in hand.
            Deposit = CType(Back_Office.Open_Menu(11031), FrmHomeDelivery)
            Dim Dgv As DataGridView = Field(Deposit, "Dgv_Deliv")
            Dim Row As Integer = Dgv.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("FlexChq_Deposit_ChqNo").Value & "" = "CHQ987682").Index
            ' "1" ticks the cheque's select column.
            Dgv.Item("FlexChq_Deposit_Select", Row).Value = "1"
            Back_Office.Type_Key(Deposit.TxtDistName, "Test bank 987684")
            Back_Office.Type_Key(Deposit, Nothing, Keys.F2)
            Assert.Equal(1, CInt(Con.GetValue_Params("Select count(*) from Tran_ChqDeposit_dtl where Tran_No = @P0", Code + 1)))
            ' The bank (Code+3) is expected at +750 and the cheques ledger (Code+2) at −750. The
            ' text shows three decimals because that is how the column's value prints.
            Assert.Equal("750.000 -750.000", String.Join(" ", Con.GetValue_Params("Select Vouch_Amt from Acc_Voucher where Vouch_Tran_Type = 117 and Vouch_Ledger_Code = @P0", Code + 3),
                                                        Con.GetValue_Params("Select Vouch_Amt from Acc_Voucher where Vouch_Tran_Type = 117 and Vouch_Ledger_Code = @P0", Code + 2)))
        Finally
            Closer.Dispose()
            If Book IsNot Nothing Then Book.Dispose()
            If Deposit IsNot Nothing Then Deposit.Dispose()
            Remove_Cheques()
        End Try
    End Sub

    Private Shared Sub Remove_Damage()
        ' The head delete must run before the detail delete, since its subquery finds the heads
        ' through the detail rows.
        Con.Execute_Params("Delete from Tran_Damage_Head where DmgEnt_No in (Select DmgEnt_No from Tran_Damage_Dtl where DmgEnt_Item_Code = @P0)", Code + 5)
        Con.Execute_Params("Delete from Tran_Damage_Dtl where DmgEnt_Item_Code = @P0", Code + 5)
        Con.Execute_Params("Delete from Mast_Dist_Item_Dtl where DistItem_Dist_Code = @P0", Code + 4)
        Con.Execute_Params("Delete from Mast_Item_Batch where Batch_Item_Code = @P0", Code + 5)
        Con.Execute_Params("Delete from Mast_Item where Item_Code = @P0", Code + 5)
        Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Code + 4)
    End Sub

    <Fact>
    Public Sub Purchase_Damage_Request_Takes_The_Distributors_Damaged_Stock()
        Remove_Damage()
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status, Dist_Area) values (@P0, 'D987685', 'Test dist 987685', 1, 1)", Code + 4)
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Selling, Item_Mrp) values (@P0, 'P987686', 'Test damaged 987686', 1, 1, 20, 25)", Code + 5)
        ' The batch holds 10 in stock and 4 as damaged stock; the request is expected to take
        ' those 4.
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp, Batch_Cur_Stock, Batch_Damage_Stock) values (@P0, @P0, 20, 25, 10, 4)", Code + 5)
        Con.Execute_Params("Insert into Mast_Dist_Item_Dtl (DistItem_Dist_Code, DistItem_Item_Code) values (@P0, @P1)", Code + 4, Code + 5)
        Dim Closer As New Modal_Closer, Frm As FrmHomeDelivery = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(2031), FrmHomeDelivery)
            ' Next with no distributor: the mistake the screen checks.
            CType(Field(Frm, "ButNext"), Button).PerformClick()
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Distributor cannot be empty"))
            Back_Office.Type_Key(Frm.TxtDistName, "D987685")
            CType(Field(Frm, "ButNext"), Button).PerformClick()
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' Expects quantity 4 and net 80. That is 4 × the selling price of 20, not the MRP of
            ' 25.
            Assert.Equal("4.000 80.000", String.Join(" ", Con.GetValue_Params("Select DmgEnt_qty from Tran_Damage_Dtl where DmgEnt_Item_Code = @P0", Code + 5),
                                                    Con.GetValue_Params("Select DmgEnt_Net_Amt from Tran_Damage_Dtl where DmgEnt_Item_Code = @P0", Code + 5)))
            Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("rror") Or T.Contains("Master settings"))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Damage()
        End Try
    End Sub

    <Fact>
    Public Sub Purchase_Acknowledgement_Of_An_Invoice_Is_Saved_Printed_And_Pending()
        Remove_Damage()
        ' Old acknowledgements go first. Remove_Damage has already cleared the distributor, so the
        ' insert below cannot clash.
        Con.Execute_Params("Delete from Tran_PurAck_Dtl where PurAck_Dist_Code = @P0", Code + 4)
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status, Dist_Area) values (@P0, 'D987685', 'Test dist 987685', 1, 1)", Code + 4)
        Dim Closer As New Modal_Closer, Frm As FrmHomeDelivery = Nothing
        Try
            ' 2016: an invoice with no distributor is refused; with the distributor typed it is saved and printed.
            Frm = CType(Back_Office.Open_Menu(2016), FrmHomeDelivery)
            Dim Dgv As DataGridView = Field(Frm, "Dgv_Deliv")
            ' The date is typed day first, and the assert below reads it back as 2026-12-10.
            Dgv.Item("FlexPa_Inv_Date", 0).Value = "10/12/2026" : Dgv.Item("FlexPa_Inv_No", 0).Value = "INV-987685" : Dgv.Item("FlexPa_Inv_Amt", 0).Value = "1250.50"
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Distributor cannot be empty"))
            Back_Office.Type_Key(Frm.TxtDistName, "Test dist 987685")
            ' A text (DOS mode) profile to the raw printer: Mono's print documents have no printable area for the layout's page.
            PurchaseAck_Print_Ini.Dos_Mode = True : PurchaseAck_Print_Ini.RawPrint = True : PurchaseAck_Print_Ini.Document_Width = 40
            ' The old output is deleted so ReadAllText below reads only this save's text.
            ' File.Delete does not throw when the file is missing.
            IO.File.Delete(IO.Path.Combine(MyappPath, "PurcAckPrint.txt"))
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Assert.Equal("INV-987685 1250.500 2026-12-10", String.Join(" ", Con.GetValue_Params("Select PurAck_Inv_No from Tran_PurAck_Dtl where PurAck_Dist_Code = @P0", Code + 4),
                                                                   Con.GetValue_Params("Select PurAck_Inv_Amt from Tran_PurAck_Dtl where PurAck_Dist_Code = @P0", Code + 4),
                                                                   Format(Con.GetValue_Params("Select PurAck_Inv_Date from Tran_PurAck_Dtl where PurAck_Dist_Code = @P0", Code + 4), "yyyy-MM-dd")))
            ' [\s\S]* lets the amount appear on a later line than the invoice number.
            Assert.Matches("INV-987685[\s\S]*1250.50", IO.File.ReadAllText(IO.Path.Combine(MyappPath, "PurcAckPrint.txt")))
            ' The cleared screen lists it among the acknowledgements waiting for their purchase.
            Dim Pending As DataGridView = Field(Frm, "Dgv_AckDtl")
            ' After the save the screen is cleared, and its pending list must now show the
            ' invoice.
            Assert.Contains(Pending.Rows.Cast(Of DataGridViewRow), Function(R) R.Cells("FlexAck_InvNo").Value & "" = "INV-987685")
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Resets the three fields this test changed, so later prints are unaffected.
            PurchaseAck_Print_Ini.Dos_Mode = False : PurchaseAck_Print_Ini.RawPrint = False : PurchaseAck_Print_Ini.Document_Width = 0
            Con.Execute_Params("Delete from Tran_PurAck_Dtl where PurAck_Dist_Code = @P0", Code + 4)
            Remove_Damage()
        End Try
    End Sub

    Private Shared Sub Remove_Batches()
        Con.Execute_Params("Delete from Mast_Item_Eancode where Item_Code = @P0", Code + 6)
        Con.Execute_Params("Delete from Mast_Item_Batch where Batch_Item_Code = @P0", Code + 6)
        Con.Execute_Params("Delete from Mast_Item where Item_Code = @P0", Code + 6)
    End Sub

    <Fact>
    Public Sub Batch_Is_Held_By_Its_Status_And_Given_Its_Eancode()
        Remove_Batches()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Selling, Item_Mrp) values (@P0, 'P987687', 'Test batched 987687', 1, 1, 20, 25)", Code + 6)
        ' Two active batches of one item: B1 (Code+7, selling 20, stock 10) and B2 (Code+8,
        ' selling 22, stock 5).
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Batch_No, Batch_Selling, Batch_Mrp, Batch_Cur_Stock, Batch_Status) values (@P1, @P0, 'B1', 20, 25, 10, 1), (@P2, @P0, 'B2', 22, 25, 5, 1)", Code + 6, Code + 7, Code + 8)
        Con.Execute_Params("Insert into Mast_Item_Eancode (Item_Code, Item_Eancode) values (@P0, '8901987687')", Code + 6)
        Dim Closer As New Modal_Closer, Status As FrmHomeDelivery = Nothing, Ean As FrmHomeDelivery = Nothing
        Try
            ' 4014: no product, the mistake the save checks; then the second batch held (status 0).
            Status = CType(Back_Office.Open_Menu(4014), FrmHomeDelivery)
            Back_Office.Type_Key(Status, Nothing, Keys.F2)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Item name cannot be empty"))
            Back_Office.Type_Key(Status.TxtItemName, "P987687")
            Dim Dgv As DataGridView = Field(Status, "Dgv_Deliv")
            ' The grid is expected to list B1 in row 0 and B2 in row 1, which the rows 0 and 1
            ' used below rely on.
            Assert.Equal("B1 B2", Dgv.Item("FlexBs_Batch_No", 0).Value & " " & Dgv.Item("FlexBs_Batch_No", 1).Value)
            Dgv.Item("FlexBs_Status", 1).Value = "0"
            Back_Office.Type_Key(Status, Nothing, Keys.F2)
            ' "1 0" means B1 is untouched and B2 is held.
            Assert.Equal("1 0", Con.GetValue_Params("Select Batch_Status from Mast_Item_Batch where Batch_Code = @P0", Code + 7) & " " & Con.GetValue_Params("Select Batch_Status from Mast_Item_Batch where Batch_Code = @P0", Code + 8))
            ' 1102: Enter on the second batch takes it; the item's eancode typed is tied to that batch.
            Ean = CType(Back_Office.Open_Menu(1102), FrmHomeDelivery)
            Back_Office.Type_Key(Ean.TxtItemName, "Test batched 987687")
            Dgv = Field(Ean, "Dgv_Deliv")
            ' Row 1 is B2. Enter on its cell is what picks that batch for the eancode.
            Dgv.CurrentCell = Dgv.Item("FlexBE_Selling", 1)
            Back_Office.Type_Key(Dgv, Nothing, Keys.Enter)
            Ean.Txt_Eancode.Text = "8901987687"
            Ean.Btn_Update.PerformClick()
            ' The eancode row must now point at B2's batch code, Code+8.
            Assert.Equal(CStr(Code + 8), Con.GetValue_Params("Select Item_BatchCode from Mast_Item_Eancode where Item_Code = @P0", Code + 6) & "")
        Finally
            Closer.Dispose()
            If Status IsNot Nothing Then Status.Dispose()
            If Ean IsNot Nothing Then Ean.Dispose()
            Remove_Batches()
        End Try
    End Sub

    <Fact>
    Public Sub Repack_Selling_Rule_Of_An_Item_Is_Saved_And_Changed()
        Remove_Batches()
        Con.Execute_Params("Delete from Mast_Repack_AutoFix_Selling where SelFix_Item_Code = @P0", Code + 6)
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Selling, Item_Mrp) values (@P0, 'P987687', 'Test batched 987687', 1, 1, 20, 25)", Code + 6)
        Dim Closer As New Modal_Closer, Frm As FrmHomeDelivery = Nothing
        Try
            ' 1063: the item typed gets a new rule row; 10 % typed and saved, then changed to 12 %.
            For Each Perc As String In {"10", "12"}
                ' The previous pass's screen is disposed before the next one opens. Finally
                ' disposes the last one.
                If Frm IsNot Nothing Then Frm.Dispose()
                Frm = CType(Back_Office.Open_Menu(1063), FrmHomeDelivery)
                Back_Office.Type_Key(Frm.TxtItemName, "P987687")
                Dim Dgv As DataGridView = Field(Frm, "Dgv_Deliv")
                Dgv.Item("FlexFs_Perc", 0).Value = Perc
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                ' A count of 1 after the second pass shows the change replaced the rule rather
                ' than adding another row.
                Assert.Equal(Perc & ".000 1", Con.GetValue_Params("Select max(SelFix_Perc) from Mast_Repack_AutoFix_Selling where SelFix_Item_Code = @P0", Code + 6) & " " &
                             Con.GetValue_Params("Select count(*) from Mast_Repack_AutoFix_Selling where SelFix_Item_Code = @P0", Code + 6))
            Next
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Repack_AutoFix_Selling where SelFix_Item_Code = @P0", Code + 6)
            Remove_Batches()
        End Try
    End Sub

    <Fact>
    Public Sub Price_Level_Rule_Marks_Down_An_Item()
        Remove_Batches()
        ' Level details go before the level itself.
        Con.Execute_Params("Delete from Mast_Price_Level_Dtl where Pl_Code = @P0", Code + 9)
        Con.Execute_Params("Delete from Mast_Price_Level where Pl_Code = @P0", Code + 9)
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Selling, Item_Mrp) values (@P0, 'P987687', 'Test batched 987687', 1, 1, 20, 25)", Code + 6)
        Con.Execute_Params("Insert into Mast_Price_Level (Pl_Code, Pl_Name, Pl_Status, Pl_Id) values (@P0, 'Test level 987690', 1, 'L987690')", Code + 9)
        Dim Closer As New Modal_Closer, Frm As FrmHomeDelivery = Nothing
        Try
            ' 1057: Load with no price level is refused; then 5 % off the item's MRP for the level.
            Frm = CType(Back_Office.Open_Menu(1057), FrmHomeDelivery)
            ' Load with no level is pressed first, to trigger the empty-level check.
            Frm.Btn_Load.PerformClick()
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Price level cannot be empty"))
            ' Both the level and the item are typed by their ids.
            Back_Office.Type_Key(Frm.TxtDistName, "L987690")
            Back_Office.Type_Key(Frm.TxtItemName, "P987687")
            Frm.Btn_Load.PerformClick()
            Dim Dgv As DataGridView = Field(Frm, "Dgv_Deliv")
            ' The action column takes the enum's value as text.
            Dgv.Item("FlexFs_Action", 0).Value = CStr(Enum_Auto_Fix_Selling.AFS_MarkDown)
            Dgv.Item("FlexFs_Perc", 0).Value = "5"
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' Expects item 987687 (Code+6) and action 2, the value the test typed from
            ' AFS_MarkDown, with 1 for Pl_On and 5.000 per cent.
            Assert.Equal("987687 2 1 5.000", String.Join(" ", Con.GetValue_Params("Select Pl_Item_Code from Mast_Price_Level_Dtl where Pl_Code = @P0", Code + 9),
                                                        Con.GetValue_Params("Select Pl_Action from Mast_Price_Level_Dtl where Pl_Code = @P0", Code + 9),
                                                        Con.GetValue_Params("Select Pl_On from Mast_Price_Level_Dtl where Pl_Code = @P0", Code + 9),
                                                        Con.GetValue_Params("Select Pl_Perc from Mast_Price_Level_Dtl where Pl_Code = @P0", Code + 9)))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Price_Level_Dtl where Pl_Code = @P0", Code + 9)
            Con.Execute_Params("Delete from Mast_Price_Level where Pl_Code = @P0", Code + 9)
            Remove_Batches()
        End Try
    End Sub

    <Fact>
    Public Sub Sales_Order_Is_Listed_Pending_In_Its_Report_And_Printed_From_It()
        ' Offsets 50 and 51 keep the two orders apart from each other and from the delivery bill.
        Const Ord As Long = Bill + 50
        Dim Closer As New Modal_Closer, Frm As Form = Nothing
        Try
            ' The order with a note: 3022 for its day lists it pending with its amount and tax.
            Dim Row As DataRow = List_Tea_Order(Ord, New Date(2020, 1, 18), "Deliver by 6", 0, Frm)
            ' Val turns DBNull or text into a number. Net 236 and tax 36 follow the amounts set in
            ' List_Tea_Order.
            Assert.Equal({236.0, 36.0}, {Val(Row("SalOrd_Net_Amt") & ""), Val(Row("GST") & "")})
            Assert.Equal("Pending", Row("Status") & "")
            ' Enter on it prints the order on its slip.
            Dim Prints As Integer = Printouts(), Until As Date = Now.AddSeconds(20)
            Enter_On_Row(Frm, Row)
            Do While Printouts() = Prints And Now < Until
                Application.DoEvents() : Threading.Thread.Sleep(50)
            Loop
            ' Message texts are added to the failure so a blocked print shows its cause.
            Assert.True(Printouts() > Prints, "No sales order printout / " & String.Join(" / ", Closer.Texts))
            ' Any message at all, not just an error, fails the test.
            Assert.True(Closer.Texts.Count = 0, String.Join(" / ", Closer.Texts))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            ' The note table goes first and the head last; the order number is passed as text.
            For Each Table As String In {"Tran_SalesOrd_Head_Note", "Tran_SalesOrd_Dtl", "Tran_SalesOrd_Head"}
                Con.Execute_Params("Delete from " & Table & " where SalOrd_No = @P0", CStr(Ord))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Sales_Order_Of_A_Customer_With_No_Id_Prints_Its_Net_Total_Once()
        ' Cust is Code+10, kept apart from every other test key.
        Const Ord As Long = Bill + 51, Cust As Long = Code + 10
        ' A customer with a name and a mobile but no id, and his order.
        Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Cust)
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Name, Cust_Mobile, Cust_Status) values (@P0, 'Test order customer 987691', '9999999999', 1)", Cust)
        Dim Closer As New Modal_Closer, Frm As Form = Nothing
        Try
            ' Enter on it in 3022's pending orders prints its slip (CUPS PDF).
            Dim Row As DataRow = List_Tea_Order(Ord, New Date(2020, 1, 19), "", Cust, Frm)
            ' Since is taken just before Enter and handed to Printed_Text together with the
            ' customer name to look for.
            Dim Since As Date = Now
            Enter_On_Row(Frm, Row)
            Dim Text As String = Back_Office.Printed_Text(Since, "Test order customer 987691")
            ' The net total is printed in its box only; the empty id line above the name stays blank.
            Assert.True(Text.Contains("Test order customer 987691"), "No sales order printout / " & String.Join(" / ", Closer.Texts))
            ' Splitting on "236.00" gives one more piece than there are matches, so the minus one
            ' counts the occurrences; exactly one is expected.
            Assert.Equal(1, Text.Split({"236.00"}, StringSplitOptions.None).Length - 1)
            Assert.True(Closer.Texts.Count = 0, String.Join(" / ", Closer.Texts))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            For Each Table As String In {"Tran_SalesOrd_Dtl", "Tran_SalesOrd_Head"}
                Con.Execute_Params("Delete from " & Table & " where SalOrd_No = @P0", CStr(Ord))
            Next
            ' The customer is removed after its order rows.
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Cust)
        End Try
    End Sub
End Class
