' Drives FrmHomeDelivery in several of its modes, and one report screen, by setting its controls
' and pressing keys through Back_Office, then reads the saved rows back through Con to check them.
' Each test runs in the same order: remove leftover rows, insert the master rows it needs under
' codes derived from Code, open the screen, act, assert, and in Finally dispose what it opened and
' delete its rows again. A Modal_Closer is made before the screen is used, and its Texts are
' searched for the messages each step must or must not produce. Shared helpers read controls by
' reflection, count PDF printouts and pick the test's purchase or untagged screens.
Imports Xunit
Imports Mibevan

''' <summary>
''' More of FrmHomeDelivery's modes as FrmMain opens them, against the SQL Server stand-in, on what is
''' typed into the screen. The rows a test adds are removed again.
''' </summary>
Public Class Order_Modes_Tests

    ''' <summary>
    ''' Base key for every row the tests add. Each test uses its own offset so they cannot collide:
    ''' +1 and +2 the Lr distributor and transport, +3 the Lr number itself (987784), +4 the mail
    ''' distributor, +5 the gift voucher, +6 to +8 the priced item, batch detail and purchase, +9
    ''' the terms-of-trade distributor, and +10 an Lr number that is never inserted.
    ''' </summary>
    Private Const Code As Long = 987781

    ''' <summary>
    ''' A shared constructor runs once, before the class is first used, so Main_Form is reached
    ''' before any test opens a menu through it.
    ''' </summary>
    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    ''' <summary>A control of a screen by its (WithEvents) name.</summary>
    Private Shared Function Field(ByVal Frm As Form, ByVal Name As String) As Object
        ' VB exposes WithEvents fields as properties, which is why GetProperty is used and not
        ' GetField. If the name is wrong, GetProperty returns Nothing and GetValue throws, so a
        ' misspelt control name fails the test at once.
        Return Frm.GetType().GetProperty(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(Frm)
    End Function

    ''' <summary>
    ''' Removes everything the allocation tests create, keyed on Code.
    ''' </summary>
    Private Shared Sub Remove_Allocation()
        ' Each head is found through its detail rows, so the heads are deleted before their
        ' details. In the other order the subquery would find no details, and the heads would be
        ' left behind.
        Con.Execute_Params("Delete from Tran_Stock_Allocation_Head where StkAlo_No in (Select StkAlo_No from Tran_Stock_Allocation_Dtl where StkAlo_Item_Code = @P0)", Code)
        Con.Execute_Params("Delete from Tran_Stock_Allocation_Dtl where StkAlo_Item_Code = @P0", Code)
        ' The same head-before-detail order is used for the pick list.
        Con.Execute_Params("Delete from Tran_Picklist_Head where Pl_No in (Select Pl_No from Tran_PickList_Dtl where Pl_Item_Code = @P0)", Code)
        Con.Execute_Params("Delete from Tran_PickList_Dtl where Pl_Item_Code = @P0", Code)
        Con.Execute_Params("Delete from Mast_Item_Batch where Batch_Item_Code = @P0", Code)
        Con.Execute_Params("Delete from Mast_Item where Item_Code = @P0", Code)
        Con.Execute_Params("Delete from Mast_Branch where Branch_Code = @P0", Code)
    End Sub

    <Fact>
    Public Sub Stock_Is_Allocated_To_A_Branch_With_Its_Pick_List()
        ' Cleanup also runs at the start, so rows left by an earlier run that stopped midway do
        ' not change what this run sees.
        Remove_Allocation()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Selling, Item_Mrp) values (@P0, 'P987781', 'Test allocated 987781', 1, 1, 20, 25)", Code)
        ' The batch holds 10 in stock. This is the limit the over-allocation check below is
        ' expected to quote.
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp, Batch_Cur_Stock, Batch_Status) values (@P0, @P0, 20, 25, 10, 1)", Code)
        Con.Execute_Params("Insert into Mast_Branch (Branch_Code, Branch_Id, Branch_Name, Branch_Status) values (@P0, 'B987781', 'Test branch 987781', 1)", Code)
        ' Frm starts as Nothing, so Finally can tell whether Open_Menu got as far as returning a
        ' screen.
        Dim Closer As New Modal_Closer, Frm As FrmHomeDelivery = Nothing
        Try
            ' 8024: the test branch ticked, the stock loaded; more than the 10 in stock is refused, 4 are allocated.
            Frm = CType(Back_Office.Open_Menu(8024), FrmHomeDelivery)
            Dim Branches As CheckedListBox = Field(Frm, "Clb_Branch"), Dgv As DataGridView = Field(Frm, "Dgv_Deliv")
            ' FindIndex returns -1 when the test branch is not in the list. SetItemChecked then
            ' throws, so a missing branch fails here and not at the later grid lookup.
            Branches.SetItemChecked(Branches.Items.Cast(Of ItemData).ToList.FindIndex(Function(B) B.ItemData_Id = CStr(Code)), True)
            ' F5 loads the stock, after the branch has been ticked.
            Back_Office.Type_Key(Frm, Nothing, Keys.F5)
            ' Appending "" turns a Nothing cell value into an empty string before it is compared.
            ' First throws if the item's row was not loaded.
            Dim Row As Integer = Dgv.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("FlexSa_Id").Value & "" = "P987781").Index
            ' The quantity column is found by "Branch_" plus the branch code, here
            ' "Branch_987781".
            Dgv.Item("Branch_" & Code, Row).Value = "12"
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' 12 is more than the 10 in the batch, so the save must refuse with this message.
            Assert.Contains(Closer.Texts, Function(T) T.Contains("cannot be greater than available quantity 10"))
            Dgv.Item("Branch_" & Code, Row).Value = "4"
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' The three values are joined with spaces: the allocation head's branch code, the
            ' allocated quantity and the pick list quantity, e.g. "987781 4.000 4.000". This
            ' checks that one save wrote both the allocation and its pick list.
            Assert.Equal(Code & " 4.000 4.000", String.Join(" ", Con.GetValue_Params("Select h.StkAlo_Branch_Code from Tran_Stock_Allocation_Head h inner join Tran_Stock_Allocation_Dtl d on d.StkAlo_No = h.StkAlo_No where d.StkAlo_Item_Code = @P0", Code),
                                                     Con.GetValue_Params("Select StkAlo_Qty from Tran_Stock_Allocation_Dtl where StkAlo_Item_Code = @P0", Code),
                                                     Con.GetValue_Params("Select Pl_Qty from Tran_PickList_Dtl where Pl_Item_Code = @P0", Code)))
            ' "rror" matches both "Error" and "error".
            Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("rror") Or T.Contains("Master settings"))
        Finally
            Closer.Dispose()
            ' Disposed only if Open_Menu returned a screen. If it threw, Frm is still Nothing.
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Allocation()
        End Try
    End Sub

    <Fact>
    Public Sub Part_Of_A_Unit_Is_Allocated_On_A_Machine_With_A_Decimal_Comma()
        Remove_Allocation()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Selling, Item_Mrp) values (@P0, 'P987781', 'Test allocated 987781', 1, 1, 20, 25)", Code)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp, Batch_Cur_Stock, Batch_Status) values (@P0, @P0, 20, 25, 10, 1)", Code)
        Con.Execute_Params("Insert into Mast_Branch (Branch_Code, Branch_Id, Branch_Name, Branch_Status) values (@P0, 'B987781', 'Test branch 987781', 1)", Code)
        ' The regional setting of a comma-decimal machine once the login has set its dates to MM/dd/yyyy.
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE supplies a comma as its decimal separator. Only the date pattern and separator are
        ' then changed, to match a login that sets dates to MM/dd/yyyy.
        Dim Comma As Globalization.CultureInfo = CType(New Globalization.CultureInfo("de-DE").Clone, Globalization.CultureInfo)
        Comma.DateTimeFormat.ShortDatePattern = "MM/dd/yyyy" : Comma.DateTimeFormat.DateSeparator = "/"
        Dim Closer As New Modal_Closer, Frm As FrmHomeDelivery = Nothing
        Try
            ' The culture is switched before the screen opens, so the screen loads and parses
            ' under the comma culture.
            Threading.Thread.CurrentThread.CurrentCulture = Comma
            ' 8024: 2.5 of the 10 in stock allocated to the test branch.
            Frm = CType(Back_Office.Open_Menu(8024), FrmHomeDelivery)
            Dim Branches As CheckedListBox = Field(Frm, "Clb_Branch"), Dgv As DataGridView = Field(Frm, "Dgv_Deliv")
            Branches.SetItemChecked(Branches.Items.Cast(Of ItemData).ToList.FindIndex(Function(B) B.ItemData_Id = CStr(Code)), True)
            Back_Office.Type_Key(Frm, Nothing, Keys.F5)
            Dim Row As Integer = Dgv.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("FlexSa_Id").Value & "" = "P987781").Index
            ' "2.5" is typed with a point while the thread uses a comma culture. The assertion
            ' expects it saved as 2.5 units, not 25.
            Dgv.Item("Branch_" & Code, Row).Value = "2.5"
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' The original culture is restored before the values are read back, so the text
            ' compared uses the same culture the expected strings are written in.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            ' Both the allocation and its pick list must keep the fraction: "2.500 2.500".
            Assert.Equal("2.500 2.500", Con.GetValue_Params("Select StkAlo_Qty from Tran_Stock_Allocation_Dtl where StkAlo_Item_Code = @P0", Code) & " " &
                                        Con.GetValue_Params("Select Pl_Qty from Tran_PickList_Dtl where Pl_Item_Code = @P0", Code))
        Finally
            ' Restored again here, because an exception before the restore above would otherwise
            ' leave the comma culture on the thread for later tests.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Allocation()
        End Try
    End Sub

    ''' <summary>
    ''' Counts the PDF files in the PDF folder under the user profile, or returns 0 when that folder
    ''' does not exist yet. Tests compare this count before and after a print.
    ''' </summary>
    Private Shared Function Printouts() As Integer
        Dim Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Return If(IO.Directory.Exists(Folder), IO.Directory.GetFiles(Folder, "*.pdf").Length, 0)
    End Function

    ''' <summary>
    ''' Removes the Lr rows, the transport and the distributor.
    ''' </summary>
    Private Shared Sub Remove_Lr()
        ' Details are found through the head's Lr number, so they are deleted before the head.
        Con.Execute_Params("Delete from Tran_Lr_Dtl where Lr_Seq_No in (Select Lr_Seq_No from Tran_Lr_Head where Lr_Lr_No = @P0)", Code + 3)
        Con.Execute_Params("Delete from Tran_Lr_Head where Lr_Lr_No = @P0", Code + 3)
        Con.Execute_Params("Delete from Mast_Transport where Transport_Code = @P0", Code + 2)
        Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Code + 1)
    End Sub

    Private Shared Function Lr_Value(ByVal Column As String) As String
        ' The column name is concatenated into the SQL, so only column names written in this class
        ' go through it. Appending "" turns a missing value into an empty string.
        Return Con.GetValue_Params("Select " & Column & " from Tran_Lr_Head h inner join Tran_Lr_Dtl d on d.Lr_Seq_No = h.Lr_Seq_No where h.Lr_Lr_No = @P0", Code + 3) & ""
    End Function

    <Fact>
    Public Sub Lr_Is_Entered_With_Its_Memo_Then_Picked_Up_And_Received()
        ' Cleanup at the start, as in the other tests.
        Remove_Lr()
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status, Dist_Area) values (@P0, 'D987782', 'Test dist 987782', 1, 1)", Code + 1)
        Con.Execute_Params("Insert into Mast_Transport (Transport_Code, Transport_Id, Transport_Name, Transport_Mobile, Transport_Status) values (@P0, 'T987783', 'Test transport 987783', '9800098000', 1)", Code + 2)
        Dim Closer As New Modal_Closer, Forms As New List(Of FrmHomeDelivery)
        Try
            ' 2026: no distributor, the mistake the save checks; then the consignment typed and saved, its memo printed.
            Dim Entry As FrmHomeDelivery = Back_Office.Open_Menu(2026) : Forms.Add(Entry)
            ' F2 is pressed with no distributor chosen, to trigger the save's first check.
            Back_Office.Type_Key(Entry, Nothing, Keys.F2)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Distributor cannot be empty"))
            ' The distributor and transport are typed by their Ids, as inserted above, through
            ' Type_Key. The code fields read back below show that these Ids were resolved to
            ' codes.
            Back_Office.Type_Key(Entry.TxtDistName, "D987782")
            Back_Office.Type_Key(Entry.Txt_Trnspt, "T987783")
            ' The Lr number is Code+3, 987784.
            Entry.Txt_LrNo.Text = CStr(Code + 3) : Entry.Txt_No_of_Packages.Text = "3" : Entry.Txt_FreightAmt.Text = "150"
            Dim Dgv As DataGridView = Field(Entry, "Dgv_Deliv")
            ' The invoice date is typed day first. The assertion below expects the stored date
            ' with its first field as the day.
            Dgv.Item("FlexLr_Inv_No", 0).Value = "INV-987782" : Dgv.Item("FlexLr_Inv_Amt", 0).Value = "1200.50" : Dgv.Item("FlexLr_Inv_Date", 0).Value = "10/12/2026"
            ' The count is taken before the save, so a printout made by this save can be told
            ' apart from older files.
            Dim Prints As Integer = Printouts()
            Back_Office.Type_Key(Entry, Nothing, Keys.F2)
            ' Expected values are: status 0 for a new entry, Lr_Comp 1, 3 packages, freight
            ' 150.000, the transport's code 987783, then the invoice number, amount and date of
            ' the first grid row.
            Assert.Equal("0 1 3 150.000 " & (Code + 2) & " INV-987782 1200.500 2026-12-10", String.Join(" ", Lr_Value("h.Lr_Status"), Lr_Value("h.Lr_Comp"), Lr_Value("h.Lr_No_Of_Packages"), Lr_Value("h.Lr_Freight_Amt"),
                         Lr_Value("h.Lr_Trnspt_Code"), Lr_Value("d.Lr_Inv_No"), Lr_Value("d.Lr_Inv_Amt"), Format(CDate(Lr_Value("d.Lr_Inv_Date")), "yyyy-MM-dd")))
            ' The printout may appear after the save returns. The loop pumps messages and rechecks
            ' every 50 ms for up to 20 seconds, and stops as soon as the count rises.
            Dim Until As Date = Now.AddSeconds(20)
            Do While Printouts() = Prints And Now < Until
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.True(Printouts() > Prints, "No Lr memo printout")
            ' 2027: an Lr number not entered is refused; the one entered is picked up by whom is typed.
            Dim Pickup As FrmHomeDelivery = Back_Office.Open_Menu(2027) : Forms.Add(Pickup)
            ' Code+10 is never inserted, so this number must be refused.
            Pickup.Txt_LrNo.Text = CStr(Code + 10)
            Back_Office.Type_Key(Pickup, Nothing, Keys.F2)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Lr number not found"))
            Pickup.Txt_LrNo.Text = CStr(Code + 3) : Pickup.Txt_Trnspt.Text = "Test bearer"
            Back_Office.Type_Key(Pickup, Nothing, Keys.F2)
            ' Picking up moves the status from 0 to 1 and stores the bearer typed into Txt_Trnspt.
            Assert.Equal("1 Test bearer", Lr_Value("h.Lr_Status") & " " & Lr_Value("h.Lr_PickedBy"))
            ' 2028: received.
            Dim Receiving As FrmHomeDelivery = Back_Office.Open_Menu(2028) : Forms.Add(Receiving)
            Receiving.Txt_LrNo.Text = CStr(Code + 3)
            Back_Office.Type_Key(Receiving, Nothing, Keys.F2)
            ' Receiving moves the status on to 2.
            Assert.Equal("2", Lr_Value("h.Lr_Status"))
            Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("rror") Or T.Contains("Master settings"))
        Finally
            Closer.Dispose()
            ' Every screen opened in this test is disposed, including ones opened before a
            ' failure.
            Forms.ForEach(Sub(F) F.Dispose())
            Remove_Lr()
        End Try
    End Sub

    ''' <summary>
    ''' The head is deleted only where both the screen code 28 and the host typed by this test
    ''' match, so other mail heads of screen 28 are kept.
    ''' </summary>
    Private Shared Sub Remove_Email()
        Con.Execute_Params("Delete from Mast_Email_Head where Email_Screen_Code = 28 and Email_Smtp_Host = '127.0.0.1'")
        Con.Execute_Params("Delete from Mast_Email_Dtl where Email_Screen_Code = 28 and Email_Ledger_Code = @P0", Code + 4)
        Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Code + 4)
    End Sub

    <Fact>
    Public Sub Email_Settings_Of_A_Screen_Are_Saved_And_A_Distributor_Set_To_Get_Its_Mail()
        Remove_Email()
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status, Dist_Area) values (@P0, 'D987785', 'Test dist 987785', 1, 1)", Code + 4)
        Dim Closer As New Modal_Closer, Frm As FrmHomeDelivery = Nothing
        Try
            ' 1060: the purchase return's mail account typed and saved with the distributor.
            Frm = CType(Back_Office.Open_Menu(1060), FrmHomeDelivery)
            ' Index 1 of CmbType and F5 load the screen's mail settings.
            Frm.CmbType.SelectedIndex = 1
            Back_Office.Type_Key(Frm, Nothing, Keys.F5)
            ' In this mode these text boxes carry the mail account. The assertions show that
            ' TxtItemName is saved as Email_Id, Txt_Inv_Dt as Email_Smtp_Port and Txt_Grn_Dt as
            ' the host.
            Frm.TxtItemName.Text = "shop@example.test" : Frm.Txt_Grn_Dt.Text = "127.0.0.1" : Frm.Txt_Inv_Dt.Text = "2525" : Frm.Txt_Inv_No.Text = "shop" : Frm.Txt_Inv_Amt.Text = "secret"
            Back_Office.Type_Key(Frm.TxtDistName, "D987785")
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' The expected text is the mail id, port 2525, and exactly one detail row for the
            ' distributor.
            Assert.Equal("shop@example.test 2525 1", String.Join(" ", Con.GetValue_Params("Select Email_Id from Mast_Email_Head where Email_Screen_Code = 28"),
                Con.GetValue_Params("Select Email_Smtp_Port from Mast_Email_Head where Email_Screen_Code = 28"),
                Con.GetValue_Params("Select count(*) from Mast_Email_Dtl where Email_Screen_Code = 28 and Email_Ledger_Code = @P0", Code + 4)))
            ' Loaded again: mail to him with no address is refused, then his address kept.
            Frm.CmbType.SelectedIndex = 1
            ' Loading again must show the host saved above, which proves the head was stored and
            ' read back.
            Back_Office.Type_Key(Frm, Nothing, Keys.F5)
            Assert.Equal("127.0.0.1", Frm.Txt_Grn_Dt.Text)
            Back_Office.Type_Key(Frm.TxtDistName, "D987785")
            ' With CmbAction at index 1, saving for the distributor requires an address.
            Frm.CmbAction.SelectedIndex = 1
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Email ID cannot be empty"))
            ' Txt_Grn_Amt holds the distributor's address. It is typed in mixed case, and the
            ' assertion expects it stored in lower case with status 1.
            Frm.Txt_Grn_Amt.Text = "Dist@Example.test"
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Assert.Equal("dist@example.test 1", Con.GetValue_Params("Select Email_Id from Mast_Email_Dtl where Email_Screen_Code = 28 and Email_Ledger_Code = @P0", Code + 4) & " " &
                         Con.GetValue_Params("Select Email_Status from Mast_Email_Dtl where Email_Screen_Code = 28 and Email_Ledger_Code = @P0", Code + 4))
            Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("rror"))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Email()
        End Try
    End Sub

    ''' <summary>The gift voucher screens, which FrmMain opens without their menu id in Tag.</summary>
    Private Shared Function Open_Untagged(ByVal Menu_Id As Integer, ByVal Mode As ClsTransaction.Transaction) As FrmHomeDelivery
        ' FrmMain does not put these screens' menu id in Tag, so the screen is found afterwards
        ' among the MDI children by its Transaction_Type. The last match in MdiChildren is taken,
        ' and Last throws if none opened.
        Back_Office.Main_Form().Call_Menu(Menu_Id)
        Return Back_Office.Main_Form().MdiChildren.OfType(Of FrmHomeDelivery).Last(Function(F) F.Transaction_Type = Mode)
    End Function

    ''' <summary>
    ''' Deletes from transactions down to masters. The transaction head is reached through details,
    ''' and details through serials, so each level is removed before the rows its subquery reads.
    ''' </summary>
    Private Shared Sub Remove_Gift()
        Con.Execute_Params("Delete from Tran_Gift_Voucher_Head where Gvh_Tran_Code in (Select Gvd_Tran_Code from Tran_Gift_Voucher_Dtl where Gvd_Gvs_Code in (Select Gvs_Code from Mast_Gift_Voucher_Serial where Gvs_Gv_Code = @P0))", Code + 5)
        Con.Execute_Params("Delete from Tran_Gift_Voucher_Dtl where Gvd_Gvs_Code in (Select Gvs_Code from Mast_Gift_Voucher_Serial where Gvs_Gv_Code = @P0)", Code + 5)
        Con.Execute_Params("Delete from Mast_Gift_Voucher_Serial where Gvs_Gv_Code = @P0", Code + 5)
        Con.Execute_Params("Delete from Mast_Gift_Voucher_Head where Gvh_Gv_code = @P0", Code + 5)
        Con.Execute_Params("Delete from Mast_Gift_Voucher where Gv_Code = @P0", Code + 5)
    End Sub

    Private Shared Function Serials() As String
        ' The table from an earlier call is removed from the shared Con_DataSet before refilling,
        ' so the result holds only the current serials.
        Con.Remove_DataTable("Test_Serials", False)
        Con.Fill_DataSet_Params("Select Gvs_Serial_no, Gvs_Status, Gvs_Value from Mast_Gift_Voucher_Serial where Gvs_Gv_Code = @P0 order by Gvs_Serial_no", "Test_Serials", Code + 5)
        ' Each serial becomes "serial:status:value", in serial order, e.g. "GV001:0:500.000".
        Return String.Join(" ", Con_DataSet.Tables("Test_Serials").Rows.Cast(Of DataRow).Select(Function(R) R(0) & ":" & R(1) & ":" & R(2)))
    End Function

    <Fact>
    Public Sub Gift_Vouchers_Are_Created_As_A_Book_Of_Serials_Then_Issued()
        Remove_Gift()
        Con.Execute_Params("Insert into Mast_Gift_Voucher (Gv_Code, Gv_Name, Gv_Status, Gv_Serialno_type) values (@P0, 'Test voucher 987786', 1, 1)", Code + 5)
        Dim Closer As New Modal_Closer, Forms As New List(Of FrmHomeDelivery)
        Try
            ' 1098: no voucher typed, the mistake the save checks; then three serials GV001.. of 500, valid 30 days.
            Dim Creation As FrmHomeDelivery = Open_Untagged(1098, ClsTransaction.Transaction.Nt_Gift_Voucher_Creation) : Forms.Add(Creation)
            ' F2 is pressed with no voucher typed, to trigger the save's first check.
            Back_Office.Type_Key(Creation, Nothing, Keys.F2)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Gift voucher cannot be empty"))
            Back_Office.Type_Key(Creation.TxtDistName, "Test voucher 987786")
            ' Prefix "GV", start 1, count 3, total length 5. The two-letter prefix leaves three
            ' digits, which gives GV001, GV002 and GV003.
            Creation.Txt_Prefix.Text = "GV" : Creation.Txt_Chq_StartNo.Text = "1" : Creation.Txt_Chq_Count.Text = "3" : Creation.Txt_totlen.Text = "5"
            Creation.Txt_GiftValue.Text = "500" : Creation.CmbValid.SelectedIndex = 0 : Creation.Txt_Days.Text = "30"
            Back_Office.Type_Key(Creation, Nothing, Keys.F2)
            ' New serials start with status 0 and the value 500 typed above.
            Assert.Equal("GV001:0:500.000 GV002:0:500.000 GV003:0:500.000", Serials())
            ' 1099: the voucher typed lists its three serials; the first two issued.
            Dim Issue As FrmHomeDelivery = Open_Untagged(1099, ClsTransaction.Transaction.Nt_Gift_voucher_Issue) : Forms.Add(Issue)
            Back_Office.Type_Key(Issue.TxtDistName, "Test voucher 987786")
            Dim Dgv As DataGridView = Field(Issue, "Dgv_Deliv")
            ' Typing the voucher lists all three unissued serials.
            Assert.Equal(3, Dgv.RowCount)
            ' Dropping the third row leaves only GV001 and GV002 to be issued.
            Dgv.Rows.RemoveAt(2)
            Back_Office.Type_Key(Issue, Nothing, Keys.F2)
            ' Only the issued serials change to status 1. GV003 stays at 0.
            Assert.Equal("GV001:1:500.000 GV002:1:500.000 GV003:0:500.000", Serials())
            ' The issue's amount is the sum of the issued serials: 2 × 500 = 1000.
            Assert.Equal("1000.000", Con.GetValue_Params("Select Gvh_Amount from Tran_Gift_Voucher_Head where Gvh_Tran_Code in (Select Gvd_Tran_Code from Tran_Gift_Voucher_Dtl where Gvd_Gvs_Code in (Select Gvs_Code from Mast_Gift_Voucher_Serial where Gvs_Gv_Code = @P0))", Code + 5) & "")
            Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("rror"))
        Finally
            Closer.Dispose()
            Forms.ForEach(Sub(F) F.Dispose())
            Remove_Gift()
        End Try
    End Sub

    Private Shared Sub Remove_Price_Confirm()
        ' Removes the rows in the order audit, purchase detail, purchase head, batch detail,
        ' batch, then item.
        Con.Execute_Params("Delete from Audit_Price_Confirm where Pc_Tran_No = @P0", Code + 8)
        Con.Execute_Params("Delete from Tran_Purc_Dtl where Purc_No = @P0", Code + 8)
        Con.Execute_Params("Delete from Tran_Purc_Head where Purc_No = @P0", Code + 8)
        Con.Execute_Params("Delete from Mast_Item_Batch_Dtl where BatchDtl_Code = @P0", Code + 7)
        Con.Execute_Params("Delete from Mast_Item_Batch where Batch_Code = @P0", Code + 6)
        Con.Execute_Params("Delete from Mast_Item where Item_Code = @P0", Code + 6)
    End Sub

    ''' <summary>Loads the list of CmbType's Index, picks the test purchase and shows its lines.</summary>
    Private Shared Sub Pick_Purchase(ByVal Frm As FrmHomeDelivery, ByVal Index As Integer)
        ' Index 0 lists purchases awaiting price approval and index 1 those awaiting accounts, as
        ' the test uses them. F5 loads the chosen list.
        Frm.CmbType.SelectedIndex = Index
        Back_Office.Type_Key(Frm, Nothing, Keys.F5)
        Dim Pending As DataGridView = Field(Frm, "Dgv_Pending")
        ' The pending row is found by its purchase number, Code+8 = 987789. First throws if that
        ' purchase is not listed.
        Pending.CurrentCell = Pending.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("FlexPch_Purc_No").Value & "" = CStr(Code + 8)).Cells("FlexPch_Purc_No")
        ' Enter on the pending grid opens the chosen purchase's lines in Dgv_Deliv.
        Back_Office.Type_Key(Pending, Nothing, Keys.Enter)
    End Sub

    <Fact>
    Public Sub Price_Change_Of_A_Purchase_Is_Approved_Then_Its_Accounts()
        Remove_Price_Confirm()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Selling, Item_Mrp) values (@P0, 'P987787', 'Test priced 987787', 1, 1, 20, 25)", Code + 6)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp, Batch_Cur_Stock, Batch_Status) values (@P0, @P0, 20, 25, 10, 1)", Code + 6)
        ' The batch detail (Code+7) links the batch and item (both Code+6). The purchase line
        ' refers to it.
        Con.Execute_Params("Insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code) values (@P0, @P1, @P1)", Code + 7, Code + 6)
        Con.Execute_Params("Insert into Tran_Purc_Head (Purc_No, Purc_Ref_No, Purc_Date, Purc_Book_Type, Purc_Dist_Code, Purc_Net_Amt) values (@P0, @P0, getdate(), 1, 0, 150)", Code + 8)
        ' The purchase line carries selling 20, the same as the batch, so the 22 typed below is
        ' the change being approved.
        Con.Execute_Params("Insert into Tran_Purc_Dtl (Purc_No, Purc_Sno, Purc_Item_Code, Purc_BatchDtl_Code, Purc_Recd_Qty, Purc_Selling, Purc_Mrp) values (@P0, 1, @P1, @P2, 10, 20, 25)", Code + 8, Code + 6, Code + 7)
        Dim Closer As New Modal_Closer, Frm As FrmHomeDelivery = Nothing
        Try
            ' 4018: nothing picked, the mistake the save checks; then the purchase's new selling 22 approved.
            Frm = CType(Back_Office.Open_Menu(4018), FrmHomeDelivery)
            ' F2 is pressed before any purchase is picked, to trigger the first check.
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Select the purchase to approve"))
            Pick_Purchase(Frm, 0)
            Dim Lines As DataGridView = Field(Frm, "Dgv_Deliv")
            Lines.Item("FlexPcd_NewSelling", 0).Value = "22"
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' The first approval writes the new selling price to the batch and sets Pc_Stock_Conf
            ' to 1, while Pc_Out_Conf is still 0: "22.000 1 0".
            Assert.Equal("22.000 1 0", Con.GetValue_Params("Select Batch_Selling from Mast_Item_Batch where Batch_Code = @P0", Code + 6) & " " &
                         Con.GetValue_Params("Select Pc_Stock_Conf from Audit_Price_Confirm where Pc_Tran_No = @P0", Code + 8) & " " & Con.GetValue_Params("Select Pc_Out_Conf from Audit_Price_Confirm where Pc_Tran_No = @P0", Code + 8))
            ' Then it waits for accounts, who approve it in turn.
            Pick_Purchase(Frm, 1)
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' After the second approval, exactly one audit row for the purchase has Pc_Out_Conf
            ' set.
            Assert.Equal(1, CInt(Con.GetValue_Params("Select count(*) from Audit_Price_Confirm where Pc_Tran_No = @P0 and Pc_Out_Conf = 1", Code + 8)))
            Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("rror"))
            ' The approved price change report (4019) lists the purchase, confirmed by both.
            Dim Report As FrmRep_Stock = CType(Back_Office.Open_Menu(4019), FrmRep_Stock)
            Back_Office.Type_Key(Report, Nothing, Keys.F5)
            ' Nodes.Find searches all levels for the report's node key. Indexing (0) throws if the
            ' node is absent.
            Report.Tv_RepBar.SelectedNode = Report.Tv_RepBar.Nodes.Find("PriceConfirmDtl", True)(0)
            Dim Seen As New List(Of String)
            ' Only report rows of the test purchase are kept. Each gives "price|out" confirmation
            ' text.
            For Each Row As DataRow In Report.Report.Report_View.Table.Select("Purc_No = " & (Code + 8))
                Seen.Add(CStr(Row.Item("Price_Confirmed")) & "|" & CStr(Row.Item("Out_Confirmed")))
            Next
            Report.Dispose()
            ' The pairs seen are passed as the failure message, so a wrong state shows what the
            ' report held.
            Assert.True(Seen.Contains("Yes|Yes"), String.Join(" / ", Seen))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Price_Confirm()
        End Try
    End Sub


    <Fact>
    Public Sub Terms_Of_Trade_Of_A_Distributor_Are_Filled_From_Him_And_Printed()
        ' Any distributor left by an earlier run is deleted before the insert.
        Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Code + 9)
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status, Dist_Area, Dist_Address_1, Dist_Credit_Days) values (@P0, 'D987790', 'Test dist 987790', 1, 1, 'Test street 987790', 30)", Code + 9)
        ' Closer starts as Nothing because it is made inside the timer handler, once the dialog is
        ' up. Seen carries what the handler read out to the assertions.
        Dim Closer As Modal_Closer = Nothing, Seen As String = "", Prints As Integer = Printouts()
        ' A Windows Forms timer ticks on the UI thread's message loop, so it still fires while the
        ' modal dialog runs its own loop.
        Dim Drive As New Timer With {.Interval = 50}
        ' 1062 is a dialog: driven from a timer while it is shown. Print with no distributor is refused.
        AddHandler Drive.Tick, Sub()
                                   ' Ticks before the dialog has opened find no form and return,
                                   ' so the timer keeps trying.
                                   Dim Frm As FrmHomeDelivery = Application.OpenForms.OfType(Of FrmHomeDelivery).FirstOrDefault(Function(F) F.Transaction_Type = ClsTransaction.Transaction.Nt_TOT)
                                   If Frm Is Nothing Then Exit Sub
                                   ' The timer is stopped first, so the handler drives the dialog
                                   ' only once.
                                   Drive.Stop()
                                   Closer = New Modal_Closer
                                   ' Print before a distributor is chosen must be refused.
                                   Frm.Btn_Print.PerformClick()
                                   Back_Office.Type_Key(Frm.TxtDistName, "D987790")
                                   ' The address and credit days are filled from the distributor
                                   ' master when he is typed: "Test street 987790 30".
                                   Seen = Frm.Txt_Tot_Addr1.Text & " " & Frm.Txt_Tot_CreditDays.Text
                                   Frm.Btn_Print.PerformClick()
                                   ' Closing the dialog ends its modal loop, so Call_Menu below
                                   ' returns.
                                   Frm.Close()
                               End Sub
        Try
            Drive.Start()
            ' Call_Menu blocks while the dialog is shown, and the timer handler drives it during
            ' that time.
            Back_Office.Main_Form().Call_Menu(1062)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Select the distributor to print"))
            Assert.Equal("Test street 987790 30", Seen)
            Dim Until As Date = Now.AddSeconds(20)
            ' The same 20-second poll as in the Lr test, waiting for a new PDF after the second
            ' print.
            Do While Printouts() = Prints And Now < Until
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.True(Printouts() > Prints, "No terms of trade printout")
        Finally
            Drive.Dispose()
            ' Closer exists only if the handler ran, so it is disposed only when set.
            If Closer IsNot Nothing Then Closer.Dispose()
            Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Code + 9)
        End Try
    End Sub

End Class
