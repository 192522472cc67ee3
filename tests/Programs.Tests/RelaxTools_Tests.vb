' Tests of the tools program's maintenance runs, such as purges, sequence fixes, exports, imports,
' layout resets and accounts posting, each checked against the rows it leaves in the database.
' Most tests seed rows under a number taken from the clock, run one tool through Run_Tool, assert
' on the messages and the table contents, and delete their rows in Finally. Run_Tool drives the
' real FrmTools form with a Modal_Closer that answers prompts and collects dialog texts. Post
' calls Cls_Accounts directly on ModCommon.Con for one transaction, skipping the form.
Imports Relax_Tools
Imports Xunit

''' <summary>007: the tools of FrmTools' combo, run with its button.</summary>
Public Class RelaxTools_Tests

    ''' <summary>
    ''' Runs a tool of the combo: Password answers its runtime password prompt, Day (to To_Day) is
    ''' its date range, Screen the layout it resets; gives the dialogs' texts and the status line.
    ''' </summary>
    Private Function Run_Tool(ByVal Tool As String, Optional ByVal Password As String = Nothing, Optional ByVal Day As Date = Nothing, Optional ByVal To_Day As Date = Nothing, Optional ByVal Screen As Long = 0) As List(Of String)
        ' The form reads its connection from the tools program's settings, so the string must be
        ' set before FrmTools is created. It points at the Bpartner catalog on the same server the
        ' seeding Run_Sql uses.
        Relax_Tools.My.MySettings.Default("ServerConnection") = "Data Source=" & Data_Source & ";Initial Catalog=Bpartner;User ID=sa;Password=" & Sa_Password
        ' Modal_Closer answers any password prompt with Password and records each dialog's text.
        ' Its list is the one Run_Tool returns.
        Using Closer As New Modal_Closer With {.Answer = Password}, Frm As New FrmTools
            ' Show is called so the form's load code runs and fills the combos before a tool is
            ' picked.
            Frm.Show()
            ' Controls are looked up by name on the form itself, so these names must stay direct
            ' children of FrmTools.
            Dim Tools As ComboBox = Frm.Controls("Cmb_Tools")
            ' FindStringExact gives -1 when the tool's text is not in the combo, which leaves
            ' nothing selected. The caller's text must match an item exactly.
            Tools.SelectedIndex = Tools.FindStringExact(Tool)
            ' A Date left at Nothing is its default value, so the pickers are only touched when
            ' the caller passes a day.
            If Day <> Nothing Then
                CType(Frm.Controls("DtpFromDt"), DateTimePicker).Value = Day
                ' With no To_Day the range is the single day, so From and To both get Day.
                CType(Frm.Controls("DtpToDt"), DateTimePicker).Value = If(To_Day = Nothing, Day, To_Day)
            End If
            ' The screen combo is bound by value, so the layout is chosen by its screen code, not
            ' by its text.
            If Screen <> 0 Then CType(Frm.Controls("Cmb_Box"), ComboBox).SelectedValue = Screen
            ' The tool runs synchronously inside the click, and any dialogs it raises are answered
            ' and recorded by the closer before this returns.
            CType(Frm.Controls("Btn_Ok"), Button).PerformClick()
            ' Accounts Posting puts its status line on the form.
            Closer.Texts.AddRange(Frm.Controls.OfType(Of Label).Select(Function(L) L.Text))
            ' The returned list is the closer's own Texts and still holds the dialog and label
            ' texts after the Using block disposes the closer.
            Return Closer.Texts
        End Using
    End Function

    ''' <summary>
    ''' Posts one transaction as FrmTools' Accounts Posting does, in a transaction of the program's
    ''' connection that a failed posting rolls back; gives the posting's message ("" when posted).
    ''' </summary>
    Private Function Post(ByVal Tran_No As Long, ByVal Tran_Type As ClsTransaction.Transaction) As String
        ' Posting uses the shared ModCommon connection, not the form's settings. Without this the
        ' posting classes would have no server to talk to.
        ModCommon.Con.ServerConnection = "Data Source=" & Data_Source & ";Initial Catalog=Bpartner;User ID=sa;Password=" & Sa_Password
        ModCommon.Con.Open()
        ' Con_DataSet is copied into the module field because the posting code reads its data set
        ' from there.
        ModCommon.Con_DataSet = ModCommon.Con.Con_DataSet
        ' The transaction opened here covers every voucher row Accounts_Execute writes, so a
        ' failed posting leaves no partial vouchers.
        ModCommon.Con.BeginTransaction()
        ' Accounts_Execute(True) posts only the one transaction named by number and type. Its
        ' return value is the whole result: "" on success, otherwise the error text.
        Dim Message As String = New Cls_Accounts With {.Accounts_Tran_No = Tran_No, .Accounts_Tran_Type = Tran_Type}.Accounts_Execute(True)
        ' The outcome decides the commit. With "" the vouchers are committed, and with any message
        ' they are rolled back and the message goes to the test.
        If Message = "" Then ModCommon.Con.CommitTransaction() Else ModCommon.Con.RollBack()
        Return Message
    End Function

    ''' <summary>
    ''' Two open sessions (status 1): yesterday's is closed to status 2 and today's stays at 1.
    ''' </summary>
    <Fact>
    Public Sub Closes_The_Sessions_Of_Earlier_Days()
        ' The clock ticks modulo 100000000 plus 900000000 give a number from 900000000 to
        ' 999999999, e.g. ticks ending in 12345678 give 912345678. This keeps the seeded rows
        ' apart from real data and from earlier runs.
        Dim Code As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Run_Sql("insert into Tran_Session_Head (Sess_Code, Sess_Date, Sess_Status) values (@p0, @p1, 1), (@p2, @p3, 1)", Code, Date.Today.AddDays(-1), Code + 1, Date.Today)
        Try
            ' EndsWith is used because the recorded texts may carry a caption before the message
            ' itself.
            Assert.Contains(Run_Tool("Close Previous Session"), Function(T) T.EndsWith("Previous date session settlements closed"))
            Assert.Equal(2, CInt(Run_Sql("select Sess_Status from Tran_Session_Head where Sess_Code = @p0", Code)))
            ' Today's session is checked too, to show the tool only closes days before today.
            Assert.Equal(1, CInt(Run_Sql("select Sess_Status from Tran_Session_Head where Sess_Code = @p0", Code + 1)))
        Finally
            Run_Sql("delete from Tran_Session_Head where Sess_Code in (@p0, @p1)", Code, Code + 1)
        End Try
    End Sub

    ''' <summary>
    ''' Round trip through Excel: export the item master, put a GST rate in the sheet, import it,
    ''' and the item's sale and purchase tax codes become the code of the tax with that rate.
    ''' </summary>
    <Fact>
    Public Sub Exports_The_Item_Master_And_Imports_Its_Gst_Rates()
        Dim Code As Long = 900000000 + Date.Now.Ticks Mod 100000000
        ' The item starts with tax codes 0, so a later value equal to Code can only come from the
        ' import.
        Run_Sql("insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Gst_HSN, Item_Sal_TaxCode, Item_Pur_TaxCode) values (@p0, @p1, 'Test Item', '1234', 0, 0)", Code, "T" & Code)
        Run_Sql("insert into Mast_Distributor (Dist_Code, Dist_Name, Dist_Status) values (@p0, 'Test Distributor', 1)", Code)
        ' The tax has rate 77, the value written into the sheet, so the import can match the rate
        ' and return this tax's Code.
        Run_Sql("insert into Mast_Tax (Tax_Code, Tax_Status, Tax_Type, Tax_Perc, Tax_Name) values (@p0, 1, 3, 77, 'GST 77%')", Code)
        Try
            ' Export writes Item_Master.xls to the test host's base directory, which is the path
            ' opened below.
            Assert.Equal({"RelaxTools: Data Exported Successfully"}, Run_Tool("Export Master"))
            ' The GST rate is filled into the exported sheet, as a user does in Excel.
            Dim Exported As String = AppDomain.CurrentDomain.BaseDirectory & "Item_Master.xls"
            ' The workbook is opened through the Excel interop library, so this test needs Excel
            ' on the machine.
            Dim Book = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(Exported)
            Dim Sheet As Microsoft.Office.Interop.Excel.Worksheet = Book.Worksheets(1)
            ' Row 1 is the header, so rows 2 to UsedRange's count are searched for the one whose
            ' first column is Code. Single fails the test if the item is missing or listed twice.
            Dim Row As Integer = Enumerable.Range(2, Sheet.UsedRange.Rows.Count - 1).Single(Function(R) Sheet.Cells(R, 1).Value & "" = CStr(Code))
            ' Column 3 holds the name, which confirms the row found is the seeded item.
            Assert.Equal("Test Item", Sheet.Cells(Row, 3).Value & "")
            ' Column 8 is the cell the import reads the GST rate from.
            Sheet.Cells(Row, 8) = "77"
            ' Import reads it beside the program (the test host's BaseDirectory lacks the last "/").
            Book.SaveAs(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(FrmTools).Assembly.Location), "Item_Master.xls"))
            ' The workbook is closed before the file is deleted and before the import opens its
            ' own copy.
            Book.Close()
            ' The host-directory copy is removed so a later export cannot be confused with this
            ' one.
            IO.File.Delete(Exported)
            ' The import reads the saved copy beside the FrmTools assembly, and its success text
            ' is checked word for word.
            Assert.Equal({"Data Importing: Data Imported Sucessfully"}, Run_Tool("Import Master"))
            ' Both tax codes taking Code shows the rate of 77 was matched to the seeded tax for
            ' sales and purchases alike.
            Assert.Equal(Code, CLng(Run_Sql("select Item_Sal_TaxCode from Mast_Item where Item_Code = @p0", Code)))
            Assert.Equal(Code, CLng(Run_Sql("select Item_Pur_TaxCode from Mast_Item where Item_Code = @p0", Code)))
        Finally
            ' The item, tax and distributor rows are removed whether the export, the import or an
            ' assert failed.
            Run_Sql("delete from Mast_Item where Item_Code = @p0", Code)
            Run_Sql("delete from Mast_Tax where Tax_Code = @p0", Code)
            Run_Sql("delete from Mast_Distributor where Dist_Code = @p0", Code)
        End Try
    End Sub

    ''' <summary>
    ''' The three bills cover the purge's filters: the date range picks the day, the tool picks book
    ''' 2 or all books, and the runtime password is checked first.
    ''' </summary>
    <Fact>
    Public Sub Purges_The_Sales_Of_The_Chosen_Days_After_The_Runtime_Password()
        ' Bill: book 1 on Day; Bill + 1: book 1 the day after; Bill + 2: book 2 on Day.
        Dim Bill As Long = 900000000 + Date.Now.Ticks Mod 100000000
        ' Day lies far in the past, so the purges below reach no real bills.
        Dim Day As New Date(2002, 2, 2)
        ' The count covers only the three seeded bill numbers, so other rows in the table do not
        ' affect it.
        Dim Bills = Function() CInt(Run_Sql("select count(*) from Tran_Sales_Head where Bill_No between @p0 and @p1", Bill, Bill + 2))
        ' The @p1 parameter is used twice, so the first and third bills share Day while the second
        ' is dated the day after.
        Run_Sql("insert into Tran_Sales_Head (Bill_No, Bill_Date, Bill_Book_Type, Bill_Status) values (@p0, @p1, 1, 1), (@p2, @p3, 1, 1), (@p4, @p1, 2, 1)", Bill, Day, Bill + 1, Day.AddDays(1), Bill + 2)
        ' Each bill gets one detail row and one payment row of type 15, so the purge can be seen
        ' to remove a bill's dependent rows with its head.
        Run_Sql("insert into Tran_Sales_Dtl (Bill_No) values (@p0), (@p1), (@p2)", Bill, Bill + 1, Bill + 2)
        Run_Sql("insert into Tran_Paym_Dtl (Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Bill_Paym_Amount) values (15, @p0, 10), (15, @p1, 10), (15, @p2, 10)", Bill, Bill + 1, Bill + 2)
        ' A session and its denomination row on Day, which any purge of that day is expected to
        ' remove.
        Run_Sql("insert into Tran_Session_Head (Sess_Code, Sess_Date) values (@p0, @p1)", Bill, Day)
        Run_Sql("insert into Tran_Sess_Denom_Dtl (SesDen_Sess_Code, SesDen_Amount) values (@p0, 100)", Bill)
        Try
            ' From is Day + 1 and To is Day, so the range is reversed and the tool refuses before
            ' deleting anything. The password given is today's date as yyyyMMdd, the one the later
            ' successful runs use.
            Assert.Contains(Run_Tool("Purge_Sales_All_Data", Format(Date.Today, "yyyyMMdd"), Day.AddDays(1), Day), Function(T) T.EndsWith("From date cannot be greater than to date, Please check the date and proceed"))
            ' A wrong password stops the purge, and the count of 3 below confirms no bill was
            ' removed by either failed run.
            Assert.Contains(Run_Tool("Purge_Sales_All_Data", "wrong", Day), Function(T) T.EndsWith("Wrong Password, Purge cannot be done."))
            Assert.Equal(3, Bills())
            ' Book 2 on Day matches only Bill + 2, so 3 bills become 2.
            Assert.Contains(Run_Tool("Purge_Sales_Book_2_Data", Format(Date.Today, "yyyyMMdd"), Day), Function(T) T.EndsWith("Purge data completed"))
            Assert.Equal(2, Bills())
            ' Bill + 2's detail row goes with its head.
            Assert.Equal(0, CInt(Run_Sql("select count(*) from Tran_Sales_Dtl where Bill_No = @p0", Bill + 2)))
            ' The day's sessions go with any purge.
            Assert.Equal(0, CInt(Run_Sql("select count(*) from Tran_Session_Head where Sess_Code = @p0", Bill)))
            ' Session removal happens even on a book 2 purge; the book 1 bill of that day is still
            ' present here.
            Assert.Equal(0, CInt(Run_Sql("select count(*) from Tran_Sess_Denom_Dtl where SesDen_Sess_Code = @p0", Bill)))
            ' The all-books purge of Day now removes Bill, the book 1 bill on Day. Bill + 1, dated
            ' the day after, is outside the range.
            Assert.Contains(Run_Tool("Purge_Sales_All_Data", Format(Date.Today, "yyyyMMdd"), Day), Function(T) T.EndsWith("Purge data completed"))
            ' Only one of the three numbers remains, and the scalar read gives Bill + 1.
            Assert.Equal(Bill + 1, CLng(Run_Sql("select Bill_No from Tran_Sales_Head where Bill_No between @p0 and @p1", Bill, Bill + 2)))
            Assert.Equal(1, CInt(Run_Sql("select count(*) from Tran_Sales_Dtl where Bill_No between @p0 and @p1", Bill, Bill + 2)))
            ' One payment row of type 15 remains: Bill + 1's, the only bill left.
            Assert.Equal(1, CInt(Run_Sql("select count(*) from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No between @p0 and @p1", Bill, Bill + 2)))
        Finally
            ' Dependent rows are deleted before their heads, so the cleanup also works where the
            ' tables are linked.
            Run_Sql("delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No between @p0 and @p1", Bill, Bill + 2)
            Run_Sql("delete from Tran_Sales_Dtl where Bill_No between @p0 and @p1", Bill, Bill + 2)
            Run_Sql("delete from Tran_Sales_Head where Bill_No between @p0 and @p1", Bill, Bill + 2)
            Run_Sql("delete from Tran_Sess_Denom_Dtl where SesDen_Sess_Code = @p0", Bill)
            Run_Sql("delete from Tran_Session_Head where Sess_Code = @p0", Bill)
        End Try
    End Sub

    ''' <summary>
    ''' The purge must read the chosen day correctly when the thread's culture writes dates day
    ''' first.
    ''' </summary>
    <Fact>
    Public Sub Purges_The_Chosen_Day_On_A_Machine_That_Writes_Dates_Day_First()
        ' Bill: 3 February 2002, the chosen day, written 03/02/2002 there; Bill + 1: 2 March 2002.
        Dim Bill As Long = 900000000 + Date.Now.Ticks Mod 100000000
        ' 3 February: under en-GB it is written 03/02/2002. Read month first, that text would be 2
        ' March, the date of Bill + 1.
        Dim Day As New Date(2002, 2, 3)
        ' The current culture is kept so it can be restored even if the tool throws.
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Bill + 1 is dated 2 March, so a purge that mixed up day and month would delete it
        ' instead of Bill.
        Run_Sql("insert into Tran_Sales_Head (Bill_No, Bill_Date, Bill_Book_Type, Bill_Status) values (@p0, @p1, 1, 1), (@p2, @p3, 1, 1)", Bill, Day, Bill + 1, New Date(2002, 3, 2))
        Try
            ' Only the tool run happens under en-GB; seeding and checks use the original culture.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
            Assert.Contains(Run_Tool("Purge_Sales_All_Data", Format(Date.Today, "yyyyMMdd"), Day), Function(T) T.EndsWith("Purge data completed"))
            ' Restored before the check, so Run_Sql's parameters and the result are handled as in
            ' the other tests.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            ' Bill + 1 surviving and Bill gone shows 3 February was purged and 2 March left alone.
            Assert.Equal(Bill + 1, CLng(Run_Sql("select Bill_No from Tran_Sales_Head where Bill_No between @p0 and @p1", Bill, Bill + 1)))
        Finally
            ' Restored again in case an assert above failed while en-GB was still set.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            Run_Sql("delete from Tran_Sales_Head where Bill_No between @p0 and @p1", Bill, Bill + 1)
        End Try
    End Sub

    ''' <summary>
    ''' A one-bill day is exported to Settlement.csv, and whole lines of the sheet are compared.
    ''' </summary>
    <Fact>
    Public Sub Exports_The_Settlement_Of_The_Chosen_Days()
        Dim Bill As Long = 900000000 + Date.Now.Ticks Mod 100000000
        ' Day 3 March 2003 is written 03/03/2003, which reads the same day first or month first.
        Dim Day As New Date(2003, 3, 3)
        Run_Sql("insert into Tran_Sales_Head (Bill_No, Bill_Date, Bill_Book_Type, Bill_Status) values (@p0, @p1, 1, 1)", Bill, Day)
        ' The bill is paid 250.50 with tender type 1, which becomes the day's Total Sales line.
        Run_Sql("insert into Tran_Paym_Dtl (Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Bill_Paym_TenderType, Bill_Paym_Amount) values (15, @p0, 1, 250.5)", Bill)
        ' Counter 7's session: 100 opening cash; 250.50 due in cash, 240 counted, 10.50 short.
        Run_Sql("insert into Tran_Session_Head (Sess_Code, Sess_Date, Sess_Ctr_Code, Sess_Status) values (@p0, @p1, '7', 2)", Bill, Day)
        ' The denomination row of 100 is the counter's opening cash and appears as "Opening Cash -
        ' 7".
        Run_Sql("insert into Tran_Sess_Denom_Dtl (SesDen_Sess_Code, SesDen_Tender_Code, SesDen_Amount) values (@p0, 9001, 100)", Bill)
        ' The session detail stores the expected 250.50, the counted 240 and their difference of
        ' 240 - 250.50 = -10.50.
        Run_Sql("insert into Tran_Session_Dtl (Sess_Code, Sess_Tender_Type, Sess_Amount, Sess_Collection_Amount, Sess_Dif_Amount) values (@p0, 1, 250.5, 240, -10.5)", Bill)
        Try
            ' The sheet is written to the working directory under this name, so an old file is
            ' removed first to keep a stale sheet from passing.
            IO.File.Delete("Settlement.csv")
            ' Only Day is given, so the range is that single day.
            Assert.Equal({"RelaxTools: Data exported sucessfully"}, Run_Tool("Export Settlement Sheet", Day:=Day))
            Dim Sheet As String() = IO.File.ReadAllLines("Settlement.csv")
            ' Amounts are printed with two decimals, so 250.5 appears as 250.50.
            Assert.Contains("03/03/2003,,Total Sales,250.50,", Sheet)
            Assert.Contains("03/03/2003,,Opening Cash - 7,100.00,", Sheet)
            ' The total line adds sales and opening cash: 250.50 + 100 = 350.50, with 0.00 in the
            ' other column.
            Assert.Contains(",,,350.50,0.00", Sheet)
            ' The shortage line carries the counter, the expected, counted and difference amounts
            ' taken from the session detail.
            Assert.Contains("03/03/2003,7,Short,,,250.50,240.00,-10.50", Sheet)
        Finally
            ' Session detail and denomination rows are deleted before their session head, and the
            ' payment before its bill.
            Run_Sql("delete from Tran_Session_Dtl where Sess_Code = @p0", Bill)
            Run_Sql("delete from Tran_Sess_Denom_Dtl where SesDen_Sess_Code = @p0", Bill)
            Run_Sql("delete from Tran_Session_Head where Sess_Code = @p0", Bill)
            Run_Sql("delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = @p0", Bill)
            Run_Sql("delete from Tran_Sales_Head where Bill_No = @p0", Bill)
        End Try
    End Sub

    ''' <summary>
    ''' Each fix sets a counter in Ref_Number to the highest number found in its table, so a bill,
    ''' payment, item, batch and audit row are seeded above every existing number.
    ''' </summary>
    <Fact>
    Public Sub Fixes_The_Bill_Item_Batch_And_Audit_Counters_To_The_Highest_Numbers()
        ' This gives 990000000 to 990999999. The asserts that the counters equal Bill hold only if
        ' no existing row in these tables has a higher number.
        Dim Bill As Long = 990000000 + Date.Now.Ticks Mod 1000000
        ' The five counters are read before the tools run and written back in Finally, as the
        ' fixes change them for the whole database.
        Dim Counters = {"Sales transaction", "tender receipt", "item master", "Batch Dtl", "Audit"}.ToDictionary(Function(T) T, Function(T) Run_Sql("select Ref_Number from Ref_Number where Ref_Type = @p0", T))
        Run_Sql("insert into Tran_Sales_Head (Bill_No, Bill_Date, Bill_Status) values (@p0, @p1, 1)", Bill, Date.Today)
        ' The payment row's own number is Bill, which is what the tender receipt counter is set
        ' from.
        Run_Sql("insert into Tran_Paym_Dtl (Bill_Paym_No, Bill_Paym_Tran_Type, Bill_Paym_Tran_No) values (@p0, 15, @p0)", Bill)
        ' The item's code is Bill while its id is Bill + 1 as text, so the item counter's value
        ' shows which of the two was counted.
        Run_Sql("insert into Mast_Item (Item_Code, Item_Id, Item_Name) values (@p0, @p1, 'Test Item')", Bill, CStr(Bill + 1))
        Run_Sql("insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Item_Code) values (@p0, @p0)", Bill)
        ' The audit table sits in the separate Bpartner_Audit database, reached with the
        ' database..table form.
        Run_Sql("insert into Bpartner_Audit..Aud_Master (Aud_No, Aud_Tran_Name) values (@p0, 'Test audit')", Bill)
        Try
            ' The batch and audit fixes run first and are checked before the sales and item fixes.
            Assert.Contains(Run_Tool("Fix_Purchase_Batch_dtl"), Function(T) T.EndsWith("Purchase Batch dtl Seq Fixed Successfully"))
            Assert.Contains(Run_Tool("Fix_Audit_Mismatch"), Function(T) T.EndsWith("Audit Seq Fixed Successfully"))
            Assert.Equal(Bill, CLng(Run_Sql("select Ref_Number from Ref_Number where Ref_Type = 'Batch Dtl'")))
            Assert.Equal(Bill, CLng(Run_Sql("select Ref_Number from Ref_Number where Ref_Type = 'Audit'")))
            Assert.Contains(Run_Tool("Fix Sales Seq Mismatch"), Function(T) T.EndsWith("Sales seq mismatch fixed sucessfully"))
            Assert.Contains(Run_Tool("Fix Item Code Mismatch"), Function(T) T.EndsWith("Item Master seq mismatch fixed sucessfully"))
            ' The sales counter reaches Bill from the sales head row.
            Assert.Equal(Bill, CLng(Run_Sql("select Ref_Number from Ref_Number where Ref_Type = 'Sales transaction'")))
            ' The tender receipt counter reaches Bill from the payment row's number.
            Assert.Equal(Bill, CLng(Run_Sql("select Ref_Number from Ref_Number where Ref_Type = 'tender receipt'")))
            ' The numeric item id counts too.
            Assert.Equal(Bill + 1, CLng(Run_Sql("select Ref_Number from Ref_Number where Ref_Type = 'item master'")))
        Finally
            Run_Sql("delete from Mast_Item where Item_Code = @p0", Bill)
            Run_Sql("delete from Mast_Item_Batch_Dtl where BatchDtl_Code = @p0", Bill)
            Run_Sql("delete from Bpartner_Audit..Aud_Master where Aud_No = @p0", Bill)
            Run_Sql("delete from Tran_Paym_Dtl where Bill_Paym_No = @p0", Bill)
            Run_Sql("delete from Tran_Sales_Head where Bill_No = @p0", Bill)
            ' Each counter is restored to the value read before the test, including the ones the
            ' tools did not touch.
            For Each Counter In Counters
                Run_Sql("update Ref_Number set Ref_Number = @p1 where Ref_Type = @p0", Counter.Key, Counter.Value)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Two settings tools: one hides the tender of type 5, the other sets the sales screen's print
    ''' confirmation to 1.
    ''' </summary>
    <Fact>
    Public Sub Hides_The_Coupon_Tender_And_Asks_To_Confirm_The_Bill_Print()
        ' The current Hide value is kept so it can be written back whatever the tool leaves
        ' behind.
        Dim Hidden = Run_Sql("select Hide from Mast_Tender where TenderType = 5")
        ' The sales screen's confirmation to print (15/1), as the seed ships it.
        Dim Confirm = Run_Sql("select Cfg_value from Mast_Config where Cfg_Screen_Code = 15 and Cfg_KeyValue = 1")
        Try
            ' The tool's only message ends with "Completed", which the two settings tools share,
            ' so the table values are what tell the tools apart.
            Assert.Contains(Run_Tool("Tender Hide Coupon"), Function(T) T.EndsWith("Completed"))
            Assert.Equal(1, CInt(Run_Sql("select Hide from Mast_Tender where TenderType = 5")))
            Assert.Contains(Run_Tool("Confirm Bill Print"), Function(T) T.EndsWith("Completed"))
            Assert.Equal("1", Run_Sql("select Cfg_value from Mast_Config where Cfg_Screen_Code = 15 and Cfg_KeyValue = 1"))
        Finally
            ' Both settings are restored from the saved values, even when an assert failed.
            Run_Sql("update Mast_Config set Cfg_value = @p0 where Cfg_Screen_Code = 15 and Cfg_KeyValue = 1", Confirm)
            Run_Sql("update Mast_Tender set Hide = @p0 where TenderType = 5", Hidden)
        End Try
    End Sub

    ''' <summary>
    ''' Posted through Post, not the form, so only this one purchase is posted.
    ''' </summary>
    <Fact>
    Public Sub Posts_A_Purchase_To_Its_Gst_Ledgers()
        ' A purchase of 1000 + 18% GST (SGST 90, CGST 90) from distributor 501; the ledgers are
        ' found by the names the posting builds; charges post negative, the supplier's net positive.
        Dim Purc As Long = 900000000 + Date.Now.Ticks Mod 100000000
        ' The head's net is 1180 = 1000 + 180 with no round-off, and AccVouc_No 0 marks it as not
        ' yet posted.
        Run_Sql("insert into Tran_Purc_Head (Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_No, Purc_Inv_Dt, Purc_Dist_Code, Purc_Type, Purc_Book_Type, Purc_Comp, Purc_Loca, Purc_Net_Amt, Purc_Round_Off_Amt, Purc_AccVouc_No, Purc_Status, User_Id, Ctr_Code) values (@p0, @p1, 1, 1, @p1, 501, 1, 1, 1, 1, 1180, 0, 0, 1, 'admin', '1')", Purc, Date.Today)
        ' The detail splits the 180 GST into SGST 90 and CGST 90, half of 18% each, which is why
        ' the ledgers are named 9%.
        Run_Sql("insert into Tran_Purc_Dtl (Purc_No, Purc_Net_Amt, Purc_Vat_Perc, Purc_Vat_Amt, Purc_Sgst_Amt, Purc_Cgst_Amt) values (@p0, 1180, 18, 180, 90, 90)", Purc)
        ' Three ledgers numbered from Purc, named as the posting looks them up: the purchase at
        ' 18% and each half tax at 9%.
        Run_Sql("insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Parent_Code, Ledger_Status) values (@p0, 'Purchase - 18%', -14, 1), (@p1, 'SGST - 9%', -30, 1), (@p2, 'CGST - 9%', -30, 1)", Purc, Purc + 1, Purc + 2)
        Try
            ' An empty message means the posting committed.
            Assert.Equal("", Post(Purc, ClsTransaction.Transaction.Nt_Purchase))
            ' The purchase ledger takes the 1000 before tax, posted negative like the other
            ' charges.
            Assert.Equal(-1000D, CDec(Run_Sql("select sum(Vouch_Amt) from Acc_Voucher where Vouch_Tran_No = @p0 and Vouch_Ledger_Code = @p1", Purc, Purc)))
            ' SGST's 90 is checked on its own ledger; CGST's matching 90 goes to Purc + 2.
            Assert.Equal(-90D, CDec(Run_Sql("select sum(Vouch_Amt) from Acc_Voucher where Vouch_Tran_No = @p0 and Vouch_Ledger_Code = @p1", Purc, Purc + 1)))
        Finally
            Run_Sql("delete from Acc_Voucher where Vouch_Tran_No = @p0", Purc)
            Run_Sql("delete from Mast_Acc_Ledger where Ledger_Code between @p0 and @p1", Purc, Purc + 2)
            Run_Sql("delete from Tran_Purc_Dtl where Purc_No = @p0", Purc)
            Run_Sql("delete from Tran_Purc_Head where Purc_No = @p0", Purc)
        End Try
    End Sub

    ''' <summary>
    ''' The voucher has only IGST, so its whole 180 goes to the one IGST ledger rather than being
    ''' split.
    ''' </summary>
    <Fact>
    Public Sub Posts_An_Expense_With_Igst_To_Its_Igst_Ledger()
        ' An expense of 1000 + 18% IGST (180) paid in cash from ledger 2001: its tax voucher takes
        ' the IGST to the ledger named as the other tax ledgers are, "IGST - 18%".
        Dim Vouch As Long = 900000000 + Date.Now.Ticks Mod 100000000
        ' The expense voucher of 1180 names its own number as its ledger, which is the "Test
        ' expense" ledger seeded below.
        Run_Sql("insert into Tran_Voucher (Vouch_No, Vouch_Ledger_Code, Vouch_Tran_Type, Vouch_Date, Vouch_Ref_No, Vouch_Amt, Vouch_Remarks, Vouch_Paym_Ref_No, Vouch_Book_Type, Vouch_Comp, Vouch_Loca, Vouch_AccVouc_No, User_Id, Ctr_Code) values (@p0, @p0, 18, @p1, '1', 1180, 'Test expense', @p0, 1, '1', '1', 0, 'admin', '1')", Vouch, Date.Today)
        ' The cash payment of 1180 comes from ledger 2001 with an empty reference number.
        Run_Sql("insert into Tran_Paym_Dtl (Bill_Paym_No, Bill_Paym_Tran_No, Bill_Paym_Tran_Type, Bill_Paym_Ledger, Bill_Paym_TenderType, Bill_Paym_Amount, Bill_Paym_Ref_Number) values (@p0, @p0, 18, 2001, 1, 1180, '')", Vouch)
        ' The GST row has SGST and CGST at 0 and IGST at 180, the full 18% of 1000.
        Run_Sql("insert into Tran_Voucher_Gst_Dtl (Ledger_Code, Voucher_No, Voucher_Date, Voucher_Amt, Ledger_Gst_Perc, Ledger_Sgst_Amt, Ledger_Cgst_Amt, Ledger_Igst_Amt) values (@p0, @p0, @p1, 1180, 18, 0, 0, 180)", Vouch, Date.Today)
        ' The IGST ledger's name uses the whole rate, "IGST - 18%", as no split halves it.
        Run_Sql("insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Parent_Code, Ledger_Status) values (@p0, 'Test expense', -5, 1), (@p1, 'Expenses - 18%', -5, 1), (@p2, 'IGST - 18%', -30, 1)", Vouch, Vouch + 1, Vouch + 2)
        Try
            Assert.Equal("", Post(Vouch, ClsTransaction.Transaction.Nt_Expenses))
            ' Only the IGST ledger is checked: -180, posted negative like the purchase charges.
            Assert.Equal(-180D, CDec(Run_Sql("select sum(Vouch_Amt) from Acc_Voucher where Vouch_Tran_No = @p0 and Vouch_Ledger_Code = @p1", Vouch, Vouch + 2)))
        Finally
            Run_Sql("delete from Acc_Voucher where Vouch_Tran_No = @p0", Vouch)
            Run_Sql("delete from Mast_Acc_Ledger where Ledger_Code between @p0 and @p1", Vouch, Vouch + 2)
            Run_Sql("delete from Tran_Voucher_Gst_Dtl where Voucher_No = @p0", Vouch)
            Run_Sql("delete from Tran_Paym_Dtl where Bill_Paym_No = @p0", Vouch)
            Run_Sql("delete from Tran_Voucher where Vouch_No = @p0", Vouch)
        End Try
    End Sub

    ''' <summary>
    ''' The tender has an empty reference number and no reference date, the case this posting must
    ''' accept.
    ''' </summary>
    <Fact>
    Public Sub Posts_A_Sales_Order_Advance_Paid_In_Cash()
        ' A sales order's 500 advance paid in cash, whose tender has no reference date: the customer's
        ' voucher and the move of the advance to the "Advance from Customers" ledger are posted.
        Dim Ord As Long = 900000000 + Date.Now.Ticks Mod 100000000
        ' The order number is written and read as text each time, so the head row is keyed by
        ' CStr(Ord).
        Run_Sql("insert into Tran_SalesOrd_Head (SalOrd_No, SalOrd_Ref_No, SalOrd_Date, SalOrd_Cust_Code, SalOrd_Advance_Amt, SalOrd_Net_Amt, SalOrd_AccVouc_No, SalOrd_Status, SalOrd_Comp, SalOrd_Loca, User_Id, Ctr_Code) values (@p0, 1, @p1, 601, 500, 500, 0, 1, 1, 1, 'admin', '1')", CStr(Ord), Date.Today)
        ' The advance payment row is type 130, a cash tender of 500 from ledger 2001.
        Run_Sql("insert into Tran_Paym_Dtl (Bill_Paym_No, Bill_Paym_Tran_No, Bill_Paym_Tran_Type, Bill_Paym_Ledger, Bill_Paym_TenderType, Bill_Paym_Amount, Bill_Paym_Ref_Number) values (@p0, @p0, 130, 2001, 1, 500, '')", Ord)
        Try
            Assert.Equal("", Post(Ord, ClsTransaction.Transaction.Nt_Sales_Order))
            ' A nonzero AccVouc_No shows the posting stored its voucher number back on the order.
            Assert.NotEqual(0L, CLng(Run_Sql("select SalOrd_AccVouc_No from Tran_SalesOrd_Head where SalOrd_No = @p0", CStr(Ord))))
            ' The moved advance appears as +500 on ledger 10000019.
            Assert.Equal(500D, CDec(Run_Sql("select sum(Vouch_Amt) from Acc_Voucher where Vouch_Tran_No = @p0 and Vouch_Ledger_Code = 10000019", Ord)))
        Finally
            Run_Sql("delete from Acc_Voucher where Vouch_Tran_No = @p0", Ord)
            Run_Sql("delete from Tran_Paym_Dtl where Bill_Paym_Tran_No = @p0 and Bill_Paym_Tran_Type = 130", Ord)
            Run_Sql("delete from Tran_SalesOrd_Head where SalOrd_No = @p0", CStr(Ord))
        End Try
    End Sub

    ''' <summary>
    ''' The bounce is posted from the customer's outstanding row, and the cheque is found by its
    ''' number in the cheque book.
    ''' </summary>
    <Fact>
    Public Sub Posts_A_Cheque_Bounce_Whose_Cheque_Has_No_Deposit_Date()
        ' Customer 601's cheque 456789 of 1000 bounced with a charge of 50, its cheque book row
        ' without a deposit date: the customer is debited 1050 against the cheque's ledger 2001.
        Dim Out_No As Long = 900000000 + Date.Now.Ticks Mod 100000000
        ' The outstanding row's amount, 1050, already includes the charge: 1000 + 50. Out_Ref_No
        ' holds the cheque number used for the lookup.
        Run_Sql("insert into Out_Customer (Out_No, Out_Cust_Code, Out_Amt, Out_Tran_Type, Out_Date, Out_Ref_No) values (@p0, 601, 1050, 50, @p1, '456789')", Out_No, Date.Today)
        ' The cheque book row is inserted without a deposit date, and it ties cheque 456789 to
        ' ledger 2001.
        Run_Sql("insert into Tran_ChqBook_Dtl (Chq_No, Chq_Party_code, Chq_Ledger, Chq_Amt, Chq_Bounce_Amt, Chq_Status, Chq_Book_No) values ('456789', 601, 2001, 1000, 50, 3, 1)")
        Try
            Assert.Equal("", Post(Out_No, ClsTransaction.Transaction.Nt_Cheque_Bounce))
            ' The customer's ledger 601 gets -1050.
            Assert.Equal(-1050D, CDec(Run_Sql("select sum(Vouch_Amt) from Acc_Voucher where Vouch_Tran_No = @p0 and Vouch_Tran_Type = 50 and Vouch_Ledger_Code = 601", Out_No)))
            ' Ledger 2001 gets +1050, so the two vouchers balance.
            Assert.Equal(1050D, CDec(Run_Sql("select sum(Vouch_Amt) from Acc_Voucher where Vouch_Tran_No = @p0 and Vouch_Tran_Type = 50 and Vouch_Ledger_Code = 2001", Out_No)))
        Finally
            Run_Sql("delete from Acc_Voucher where Vouch_Tran_No = @p0 and Vouch_Tran_Type = 50", Out_No)
            ' The cheque row is removed by number and party, as it carries no test number of its
            ' own.
            Run_Sql("delete from Tran_ChqBook_Dtl where Chq_No = '456789' and Chq_Party_code = 601")
            Run_Sql("delete from Out_Customer where Out_No = @p0", Out_No)
        End Try
    End Sub

    ''' <summary>
    ''' A wrong runtime password must leave the sequence flag alone; today's yyyyMMdd answer lets
    ''' the tool change it from Y to D.
    ''' </summary>
    <Fact>
    Public Sub Sets_The_Daily_Bill_Sequence_After_The_Runtime_Password()
        ' The row is found by its description in every query, as it has no number taken from the
        ' clock.
        Run_Sql("insert into Tran_Ref_Master (Tran_Ref_Tran_Id, Tran_Ref_Screen_Code, Tran_Ref_Book_Type, Tran_Ref_Gen_Seq, Tran_Ref_Desc) values (3, 3, 1, 'Y', 'Test daily sequence')")
        Try
            ' The wrong run's messages are not checked; only the unchanged flag is.
            Run_Tool("Bill_Daily_Sequence", "wrong")
            Assert.Equal("Y", Run_Sql("select Tran_Ref_Gen_Seq from Tran_Ref_Master where Tran_Ref_Desc = 'Test daily sequence'"))
            Assert.Contains(Run_Tool("Bill_Daily_Sequence", Format(Date.Today, "yyyyMMdd")), Function(T) T.EndsWith("Bill Daily sequence changed"))
            Assert.Equal("D", Run_Sql("select Tran_Ref_Gen_Seq from Tran_Ref_Master where Tran_Ref_Desc = 'Test daily sequence'"))
        Finally
            Run_Sql("delete from Tran_Ref_Master where Tran_Ref_Desc = 'Test daily sequence'")
        End Try
    End Sub

    ''' <summary>
    ''' A made-up screen with six layout columns shows the reset's ordering rule.
    ''' </summary>
    <Fact>
    Public Sub Resets_The_Grid_Layout_Of_The_Chosen_Screen()
        ' Sno, Code (hidden), UD_Id and Name go first; the other columns follow in their old order.
        Dim Screen As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Run_Sql("insert into Mast_Screen (Screen_Code, Screen_Name) values (@p0, 'Test Layout Screen')", Screen)
        ' Old positions: Qty 0, Amount 1, Name 2, Code 3, Sno 4, UD_Id 5.
        Run_Sql("insert into Mast_Transaction_Layout (Layout_Screen_Code, Layout_Column_Name, Layout_Column_Position, Layout_Column_Width) values (@p0, 'Amount', 1, 80), (@p0, 'Name', 2, 200), (@p0, 'Code', 3, 60), (@p0, 'Qty', 0, 50), (@p0, 'Sno', 4, 30), (@p0, 'UD_Id', 5, 90)", Screen)
        Try
            ' The screen is picked by code through the Screen argument, after the runtime
            ' password.
            Assert.Contains(Run_Tool("Screen Layout_Reset", Format(Date.Today, "yyyyMMdd"), Screen:=Screen), Function(T) T.EndsWith("Screen Layout changed"))
            Dim Position = Function(Column As String) CInt(Run_Sql("select Layout_Column_Position from Mast_Transaction_Layout where Layout_Screen_Code = @p0 and Layout_Column_Name = @p1", Screen, Column))
            ' The reset puts Sno, Code, UD_Id and Name at 0 to 3, then the rest keep their old
            ' order: Qty (old 0) at 4, Amount (old 1) at 5.
            Assert.Equal({0, 1, 2, 3, 4, 5}, {"Sno", "Code", "UD_Id", "Name", "Qty", "Amount"}.Select(Position))
            ' Code's width becomes 0, which hides it.
            Assert.Equal(0D, CDec(Run_Sql("select Layout_Column_Width from Mast_Transaction_Layout where Layout_Screen_Code = @p0 and Layout_Column_Name = 'Code'", Screen)))
        Finally
            Run_Sql("delete from Mast_Transaction_Layout where Layout_Screen_Code = @p0", Screen)
            ' Layout rows are deleted before their screen.
            Run_Sql("delete from Mast_Screen where Screen_Code = @p0", Screen)
        End Try
    End Sub

    ''' <summary>
    ''' Yesterday's hold is removed from both hold tables, while today's stays.
    ''' </summary>
    <Fact>
    Public Sub Deletes_The_Hold_Bills_Of_Earlier_Days()
        Dim Hold As Long = 900000000 + Date.Now.Ticks Mod 100000000
        ' Hold is dated yesterday and Hold + 1 now; both belong to screen 15.
        Run_Sql("insert into Tmp_Hs_15 (Hold_Screen_Code, Hold_No, Hold_Dt, Hold_Amount) values (15, @p0, @p1, 10), (15, @p2, @p3, 20)", Hold, Date.Today.AddDays(-1), Hold + 1, Date.Now)
        ' Each hold gets one detail row, so the detail table can be checked as well as the
        ' summary.
        Run_Sql("insert into Tmp_Hd_15 (Hold_Screen_Code, Hold_No, Hold_Sno) values (15, @p0, 1), (15, @p1, 1)", Hold, Hold + 1)
        Try
            Assert.Contains(Run_Tool("Delete Hold Bill"), Function(T) T.EndsWith("Previous date Hold Bills deleted"))
            ' The scalar read gives Hold + 1, so Hold's summary row is gone.
            Assert.Equal(Hold + 1, CLng(Run_Sql("select Hold_No from Tmp_Hs_15 where Hold_No in (@p0, @p1)", Hold, Hold + 1)))
            ' The detail table loses only Hold's row too.
            Assert.Equal(Hold + 1, CLng(Run_Sql("select Hold_No from Tmp_Hd_15 where Hold_No in (@p0, @p1)", Hold, Hold + 1)))
        Finally
            ' Detail rows go before summary rows.
            Run_Sql("delete from Tmp_Hd_15 where Hold_No in (@p0, @p1)", Hold, Hold + 1)
            Run_Sql("delete from Tmp_Hs_15 where Hold_No in (@p0, @p1)", Hold, Hold + 1)
        End Try
    End Sub

    ''' <summary>
    ''' The expected rows depend on the installation's licence, read below, so the test passes both
    ''' with and without integrated accounts.
    ''' </summary>
    <Fact>
    Public Sub Accounts_Posting_Posts_The_Unposted_Payments_As_The_Licence_Integrates_Accounts()
        ' Every category runs; a payment is posted when the installation's licence integrates
        ' the accounts (a licensed company with the module or a higher edition), else it stays at 0.
        Dim Out_No As Long = 900000000 + Date.Now.Ticks Mod 100000000
        ' A distributor payment of 1500, not yet posted (AccVouc_No 0).
        Run_Sql("insert into Out_Distributor (Out_No, Out_Dist_Code, Out_Date, Out_Ref_No, Out_Ref_Amt, Out_Dis_Amt, Out_Tran_Type, Out_Book_Type, Out_Comp, Out_Loca, Out_AccVouc_No, User_Id, Ctr_Code, Out_Paym_Ref_Name, Out_Paym_Ref_No) values (@p0, 501, @p1, 1, 1500, 0, 10, 1, '1', '1', 0, 'admin', '1', 'Test payment', @p0)", Out_No, Date.Today)
        ' The payment row carries -1500 from ledger 2001 with today's reference date.
        Run_Sql("insert into Tran_Paym_Dtl (Bill_Paym_No, Bill_Paym_Tran_No, Bill_Paym_Tran_Type, Bill_Paym_Ledger, Bill_Paym_Amount, Bill_Paym_Ref_Number, Bill_Paym_Ref_Date) values (@p0, @p0, 10, 2001, -1500, '', @p1)", Out_No, Date.Today)
        Try
            ' The whole run must produce the one completion message and no error dialogs.
            Assert.Equal({"Posting Accounts Completed !!!"}, Run_Tool("Accounts Posting"))
            ' The licence is read over the program's shared connection, with an empty file path.
            Dim Lic As New ZendeNo.Cls_License With {.License_File_Path = "", .License_Connection = ModCommon.Con}
            ' Accounts are integrated when the licence names a company and either carries the
            ' module or its edition type is above 1.
            Dim Integrated As Boolean = Lic.License_Comp_Name <> "" AndAlso (Lic.License_Module_Integrated_Accounts Or Lic.License_Edition_Type > 1)
            ' AccVouc_No stays 0 when nothing was posted.
            Dim Voucher As Long = CLng(Run_Sql("select Out_AccVouc_No from Out_Distributor where Out_No = @p0", Out_No))
            Assert.Equal(Integrated, Voucher <> 0)
            ' When integrated there are two voucher lines for the payment, its debit and its
            ' credit. Otherwise the count is taken against voucher 0 and must be 0.
            Assert.Equal(If(Integrated, 2, 0), CInt(Run_Sql("select count(*) from Acc_Voucher where Vouch_No = @p0 and Vouch_Tran_No = @p1 and Vouch_Tran_Type = 10", Voucher, Out_No)))
            ' The lines of one voucher sum to 0, as each debit is matched by a credit; an empty
            ' set counts as 0 through isnull.
            Assert.Equal(0D, CDec(Run_Sql("select isnull(sum(Vouch_Amt), 0) from Acc_Voucher where Vouch_No = @p0", Voucher)))
        Finally
            ' Voucher rows are removed by transaction number and type, as the voucher number is
            ' only known after posting.
            Run_Sql("delete from Acc_Voucher where Vouch_Tran_No = @p0 and Vouch_Tran_Type = 10", Out_No)
            Run_Sql("delete from Tran_Paym_Dtl where Bill_Paym_Tran_No = @p0", Out_No)
            Run_Sql("delete from Out_Distributor where Out_No = @p0", Out_No)
        End Try
    End Sub

    ''' <summary>
    ''' Both tools work on the whole database and are checked only by their completion messages.
    ''' </summary>
    <Fact>
    Public Sub Repairs_And_Shrinks_The_Database()
        Assert.Contains(Run_Tool("Repair Database"), Function(T) T.EndsWith("Repair Database Completed"))
        Assert.Contains(Run_Tool("Shrink Database"), Function(T) T.EndsWith("Shrink Database Completed"))
    End Sub
End Class
